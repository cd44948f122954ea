' Stands in for the behaviour shared by the host's geometry coclasses (IGeometry, IClone, IRelationalOperator,
' ITopologicalOperator); predicates and set operations are handed on to NetTopologySuite.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public MustInherit Class GeometryBase
        Implements IGeometry, IClone, IRelationalOperator, ITopologicalOperator, ITransform2D

        Private m_spatialReference As ISpatialReference

        Friend Shared ReadOnly Factory As New NG.GeometryFactory()

        ''' <summary>This geometry as a NetTopologySuite geometry.</summary>
        Public MustOverride Function ToNts() As NG.Geometry
        ''' <summary>Takes over the content of another geometry of the same kind.</summary>
        Protected MustOverride Sub CopyFrom(src As GeometryBase)
        Public MustOverride ReadOnly Property GeometryType As esriGeometryType Implements IGeometry.GeometryType
        Public MustOverride ReadOnly Property IsEmpty As Boolean Implements IGeometry.IsEmpty
        Public MustOverride Sub SetEmpty() Implements IGeometry.SetEmpty
        ''' <summary>Maps every coordinate through f (moves and scales).</summary>
        Protected MustOverride Sub MapCoords(f As Func(Of Double(), Double()))

        Public Sub Move(dx As Double, dy As Double) Implements ITransform2D.Move
            MapCoords(Function(c) New Double() {c(0) + dx, c(1) + dy})
        End Sub

        Public Sub Scale(Origin As IPoint, sx As Double, sy As Double) Implements ITransform2D.Scale
            MapCoords(Function(c) New Double() {Origin.X + (c(0) - Origin.X) * sx, Origin.Y + (c(1) - Origin.Y) * sy})
        End Sub

        ''' <summary>Turns the geometry counter-clockwise by the angle (radians) about the origin.</summary>
        Public Sub Rotate(Origin As IPoint, rotationAngle As Double) Implements ITransform2D.Rotate
            Dim c = Math.Cos(rotationAngle), s = Math.Sin(rotationAngle)
            MapCoords(Function(p) New Double() {Origin.X + (p(0) - Origin.X) * c - (p(1) - Origin.Y) * s, Origin.Y + (p(0) - Origin.X) * s + (p(1) - Origin.Y) * c})
        End Sub

        ''' <summary>There is no projection engine here: the coordinates stay and the geometry takes the new
        ''' spatial reference (right when both are the same system or the geometry had none).</summary>
        Public Sub Project(newReferenceSystem As ISpatialReference) Implements IGeometry.Project
            m_spatialReference = newReferenceSystem
        End Sub

        Public Overridable ReadOnly Property Envelope As IEnvelope Implements IGeometry.Envelope
            Get
                Dim e As New Envelope()
                If Not IsEmpty Then
                    Dim ne = ToNts().EnvelopeInternal
                    e.PutCoords(ne.MinX, ne.MinY, ne.MaxX, ne.MaxY)
                End If
                e.SpatialReference = m_spatialReference
                Return e
            End Get
        End Property

        Public Sub QueryEnvelope(outEnvelope As IEnvelope) Implements IGeometry.QueryEnvelope
            Dim e = Envelope
            If e.IsEmpty Then outEnvelope.SetEmpty() Else outEnvelope.PutCoords(e.XMin, e.YMin, e.XMax, e.YMax)
        End Sub

        Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
            Get
                Return m_spatialReference
            End Get
            Set(value As ISpatialReference)
                m_spatialReference = value
            End Set
        End Property

        ''' <summary>Makes a stand-in geometry from a NetTopologySuite geometry; an empty result takes the kind given.</summary>
        Public Shared Function FromNts(g As NG.Geometry, Optional emptyKind As esriGeometryType = esriGeometryType.esriGeometryPolygon) As IGeometry
            If g Is Nothing OrElse g.IsEmpty Then
                Select Case emptyKind
                    Case esriGeometryType.esriGeometryPoint : Return New Point()
                    Case esriGeometryType.esriGeometryPolyline : Return New Polyline()
                    Case Else : Return New Polygon()
                End Select
            End If
            If TypeOf g Is NG.Point Then
                Dim p As New Point()
                p.PutCoords(g.Coordinate.X, g.Coordinate.Y)
                Return p
            End If
            Select Case g.Dimension
                Case NG.Dimension.Surface
                    Dim poly As New Polygon()
                    For i = 0 To g.NumGeometries - 1
                        Dim pg = TryCast(g.GetGeometryN(i), NG.Polygon)
                        If pg Is Nothing Then Continue For
                        poly.AddPart(pg.Shell.Coordinates, True)
                        For Each hole In pg.Holes
                            poly.AddPart(hole.Coordinates, False)
                        Next
                    Next
                    Return poly
                Case NG.Dimension.Curve
                    Dim line As New Polyline()
                    For i = 0 To g.NumGeometries - 1
                        Dim ls = TryCast(g.GetGeometryN(i), NG.LineString)
                        If ls IsNot Nothing Then line.AddPart(ls.Coordinates, Nothing)
                    Next
                    Return line
                ' A multipoint, or a collection whose highest dimension is 0, comes back here as
                ' one Point at its first coordinate. So Intersect with esriGeometry0Dimension
                ' gives a single point, where ArcObjects gives a Multipoint holding every point.
                Case Else
                    Dim p As New Point()
                    p.PutCoords(g.Coordinate.X, g.Coordinate.Y)
                    Return p
            End Select
        End Function

        Friend Shared Function Nts(g As IGeometry) As NG.Geometry
            Dim b = TryCast(g, GeometryBase)
            If b Is Nothing Then Throw New ArgumentException("Not a geometry of this host")
            Return b.ToNts()
        End Function

        Private Function Result(g As NG.Geometry) As IGeometry
            Dim r = FromNts(g, If(GeometryType = esriGeometryType.esriGeometryEnvelope OrElse GeometryType = esriGeometryType.esriGeometryRing, esriGeometryType.esriGeometryPolygon, GeometryType))
            r.SpatialReference = m_spatialReference
            Return r
        End Function

#Region "IClone"
        Public Function Clone() As IClone Implements IClone.Clone
            Return esriSystem.ObjectCopy.DeepCopy(Me)
        End Function

        Public Sub Assign(src As IClone) Implements IClone.Assign
            CopyFrom(CType(src, GeometryBase))
            m_spatialReference = CType(src, GeometryBase).m_spatialReference
        End Sub

        Public Function IsEqual(other As IClone) As Boolean Implements IClone.IsEqual
            Dim o = TryCast(other, GeometryBase)
            Return o IsNot Nothing AndAlso o.GeometryType = GeometryType AndAlso o.ToNts().EqualsExact(ToNts())
        End Function

        Public Function IsIdentical(other As IClone) As Boolean Implements IClone.IsIdentical
            Return other Is Me
        End Function
#End Region

#Region "IRelationalOperator"
        Public Function Contains(other As IGeometry) As Boolean Implements IRelationalOperator.Contains
            Return ToNts().Covers(Nts(other))
        End Function

        Public Function Within(other As IGeometry) As Boolean Implements IRelationalOperator.Within
            Return ToNts().CoveredBy(Nts(other))
        End Function

        Public Function Disjoint(other As IGeometry) As Boolean Implements IRelationalOperator.Disjoint
            Return ToNts().Disjoint(Nts(other))
        End Function

        Public Function Touches(other As IGeometry) As Boolean Implements IRelationalOperator.Touches
            Return ToNts().Touches(Nts(other))
        End Function

        Public Function Overlaps(other As IGeometry) As Boolean Implements IRelationalOperator.Overlaps
            Return ToNts().Overlaps(Nts(other))
        End Function

        Public Function Crosses(other As IGeometry) As Boolean Implements IRelationalOperator.Crosses
            Return ToNts().Crosses(Nts(other))
        End Function

        Public Function SpatiallyEquals(other As IGeometry) As Boolean Implements IRelationalOperator.Equals
            Return ToNts().EqualsTopologically(Nts(other))
        End Function
#End Region

#Region "ITopologicalOperator"
        ''' <summary>
        ''' Results built straight by FromNts (Buffer, ConvexHull, Boundary, and Intersect with a
        ''' chosen dimension) carry no spatial reference. Only results made through Result get one,
        ''' whereas ArcObjects topological results take the input's spatial reference.
        ''' </summary>
        Public Function Buffer(distance As Double) As IGeometry Implements ITopologicalOperator.Buffer
            Return FromNts(ToNts().Buffer(distance))
        End Function

        Public Function Intersect(other As IGeometry, resultDimension As esriGeometryDimension) As IGeometry Implements ITopologicalOperator.Intersect
            Dim r = ToNts().Intersection(Nts(other))
            Select Case resultDimension
                Case esriGeometryDimension.esriGeometry0Dimension : Return FromNts(r, esriGeometryType.esriGeometryPoint)
                Case esriGeometryDimension.esriGeometry1Dimension : Return FromNts(r, esriGeometryType.esriGeometryPolyline)
                Case esriGeometryDimension.esriGeometry2Dimension : Return FromNts(r, esriGeometryType.esriGeometryPolygon)
            End Select
            Return Result(r)
        End Function

        Public Function Union(other As IGeometry) As IGeometry Implements ITopologicalOperator.Union
            Return Result(ToNts().Union(Nts(other)))
        End Function

        Public Function Difference(other As IGeometry) As IGeometry Implements ITopologicalOperator.Difference
            Return Result(ToNts().Difference(Nts(other)))
        End Function

        Public Function ConvexHull() As IGeometry Implements ITopologicalOperator.ConvexHull
            Return FromNts(ToNts().ConvexHull())
        End Function

        Public ReadOnly Property Boundary As IGeometry Implements ITopologicalOperator.Boundary
            Get
                ' The boundary of a polyline comes back as a single Point at its first end point,
                ' where ArcObjects returns a Multipoint of its end points.
                Return FromNts(ToNts().Boundary, esriGeometryType.esriGeometryPolyline)
            End Get
        End Property

        Public Sub Simplify() Implements ITopologicalOperator.Simplify
            If TypeOf Me Is Polygon OrElse TypeOf Me Is Polyline Then
                CopyFrom(CType(Result(NetTopologySuite.Geometries.Utilities.GeometryFixer.Fix(ToNts())), GeometryBase))
            End If
        End Sub

        Public Sub Clip(clipperEnvelope As IEnvelope) Implements ITopologicalOperator.Clip
            CopyFrom(CType(Result(ToNts().Intersection(Nts(clipperEnvelope))), GeometryBase))
        End Sub
#End Region

    End Class

End Namespace
