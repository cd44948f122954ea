' Stands in for the host's Ring coclass (Geometry): one closed part of a polygon.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class Ring
        Inherits PolyBase
        Implements IRing, IArea

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryRing
            End Get
        End Property

        Public Overrides Function ToNts() As NG.Geometry
            Dim c = If(m_parts.Count = 0, New NG.Coordinate() {}, Coords(m_parts(0), True))
            If c.Length < 4 Then Return Factory.CreatePolygon()
            Return Factory.CreatePolygon(c)
        End Function

        Public Overloads Sub Close() Implements IRing.Close
            MyBase.Close()
        End Sub

        ''' <summary>
        ''' This area is never negative, since an NTS polygon area has no sign; ArcObjects gives a
        ''' counterclockwise ring a negative area.
        ''' </summary>
        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return ToNts().Area
            End Get
        End Property

        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return CType(FromNts(ToNts().Centroid, esriGeometryType.esriGeometryPoint), IPoint)
            End Get
        End Property

        Public ReadOnly Property LabelPoint As IPoint Implements IArea.LabelPoint
            Get
                Return CType(FromNts(ToNts().InteriorPoint, esriGeometryType.esriGeometryPoint), IPoint)
            End Get
        End Property
    End Class

    <Serializable>
    Public Class RingClass
        Inherits Ring
    End Class

End Namespace
