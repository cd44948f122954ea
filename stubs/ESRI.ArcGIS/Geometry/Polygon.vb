' Stands in for the host's Polygon coclass (Geometry): rings, clockwise exterior rings each followed by their holes.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class Polygon
        Inherits PolyBase
        Implements IPolygon, IArea, IGeometryCollection, ISegmentCollection

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPolygon
            End Get
        End Property

        Public Overrides Function ToNts() As NG.Geometry
            Dim polys As New List(Of NG.Polygon)
            Dim shell As NG.LinearRing = Nothing
            Dim holes As New List(Of NG.LinearRing)
            For Each part In m_parts
                Dim c = Coords(part, True)
                If c.Length < 4 Then Continue For
                Dim ring = Factory.CreateLinearRing(c)
                If shell IsNot Nothing AndAlso NetTopologySuite.Algorithm.Orientation.IsCCW(c) Then
                    holes.Add(ring)
                Else
                    If shell IsNot Nothing Then polys.Add(Factory.CreatePolygon(shell, holes.ToArray()))
                    shell = ring : holes.Clear()
                End If
            Next
            If shell IsNot Nothing Then polys.Add(Factory.CreatePolygon(shell, holes.ToArray()))
            If polys.Count = 1 Then Return polys(0)
            Return Factory.CreateMultiPolygon(polys.ToArray())
        End Function

        Public Overloads Sub Close() Implements IPolygon.Close
            MyBase.Close()
        End Sub

        Public ReadOnly Property ExteriorRingCount As Integer Implements IPolygon.ExteriorRingCount
            Get
                Dim g = ToNts()
                Return If(g.IsEmpty, 0, g.NumGeometries)
            End Get
        End Property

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

        Public ReadOnly Property GeometryCount As Integer Implements IGeometryCollection.GeometryCount
            Get
                Return m_parts.Count
            End Get
        End Property

        Public ReadOnly Property Geometry(index As Integer) As IGeometry Implements IGeometryCollection.Geometry
            Get
                ' The ring is a new copy without the polygon's spatial reference, so changing it
                ' leaves the polygon as it was, unlike ArcObjects, where this returns the part
                ' itself.
                Dim r As New Ring()
                r.AddPart(Coords(m_parts(index), False), Nothing)
                Return r
            End Get
        End Property

        ''' <summary>Makes the polygon the envelope's rectangle (one clockwise ring).</summary>
        Public Sub SetRectangle(inEnvelope As IEnvelope) Implements ISegmentCollection.SetRectangle
            m_parts.Clear()
            If inEnvelope Is Nothing OrElse inEnvelope.IsEmpty Then Return
            m_parts.Add(New List(Of Double()) From {
                New Double() {inEnvelope.XMin, inEnvelope.YMin}, New Double() {inEnvelope.XMin, inEnvelope.YMax},
                New Double() {inEnvelope.XMax, inEnvelope.YMax}, New Double() {inEnvelope.XMax, inEnvelope.YMin},
                New Double() {inEnvelope.XMin, inEnvelope.YMin}})
        End Sub

        ''' <summary>Adds the rings of a ring, polygon or envelope.</summary>
        Public Sub AddGeometry(inGeometry As IGeometry, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IGeometryCollection.AddGeometry
            ' before and after are ignored and the rings always go after the existing parts, where
            ' ArcObjects inserts them at the given index.
            If TypeOf inGeometry Is PolyBase Then
                AddPartFrom(CType(inGeometry, PolyBase))
            ElseIf TypeOf inGeometry Is Envelope Then
                Dim p = CType(FromNts(CType(inGeometry, Envelope).ToNts()), PolyBase)
                AddPartFrom(p)
            End If
        End Sub
    End Class

    <Serializable>
    Public Class PolygonClass
        Inherits Polygon
    End Class

End Namespace
