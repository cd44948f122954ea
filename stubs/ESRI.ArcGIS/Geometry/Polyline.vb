' Stands in for the host's Polyline coclass (Geometry): paths of points.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class Polyline
        Inherits PolyBase
        Implements IPolyline, IGeometryCollection

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolyline
            End Get
        End Property

        Public Overrides Function ToNts() As NG.Geometry
            Dim lines = m_parts.Where(Function(p) p.Count > 1).Select(Function(p) Factory.CreateLineString(Coords(p, False))).ToArray()
            If lines.Length = 1 Then Return lines(0)
            Return Factory.CreateMultiLineString(lines)
        End Function

        Public ReadOnly Property GeometryCount As Integer Implements IGeometryCollection.GeometryCount
            Get
                Return m_parts.Count
            End Get
        End Property

        Public ReadOnly Property Geometry(index As Integer) As IGeometry Implements IGeometryCollection.Geometry
            Get
                Dim p As New Path()
                p.AddPart(Coords(m_parts(index), False), Nothing)
                Return p
            End Get
        End Property

        ''' <summary>Adds the paths of a path or polyline.</summary>
        Public Sub AddGeometry(inGeometry As IGeometry, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IGeometryCollection.AddGeometry
            ' before and after are ignored here, so each added part goes at the end, unlike
            ' ArcObjects, which puts it before or after the index given.
            AddPartFrom(CType(inGeometry, PolyBase))
        End Sub
    End Class

    <Serializable>
    Public Class PolylineClass
        Inherits Polyline
    End Class

End Namespace
