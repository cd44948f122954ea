' Stands in for the host's Path coclass (Geometry): one part of a polyline.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class Path
        Inherits PolyBase

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPath
            End Get
        End Property

        Public Overrides Function ToNts() As NG.Geometry
            If m_parts.Count = 0 OrElse m_parts(0).Count < 2 Then Return Factory.CreateLineString()
            Return Factory.CreateLineString(Coords(m_parts(0), False))
        End Function
    End Class

End Namespace
