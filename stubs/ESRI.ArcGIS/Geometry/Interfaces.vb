' Stands in for the host's ESRI.ArcGIS.Geometry interfaces and enums.
Namespace ESRI.ArcGIS.Geometry

    ''' <summary>
    ''' The values listed match those of ArcObjects, but many kinds it defines, such as
    ''' esriGeometryMultiPatch (9) and esriGeometryBag (17), are absent here.
    ''' </summary>
    Public Enum esriGeometryType
        esriGeometryNull = 0
        esriGeometryPoint = 1
        esriGeometryMultipoint = 2
        esriGeometryPolyline = 3
        esriGeometryPolygon = 4
        esriGeometryEnvelope = 5
        esriGeometryPath = 6
        esriGeometryAny = 7
        esriGeometryRing = 11
        esriGeometryLine = 13
    End Enum

    ''' <summary>
    ''' ArcObjects also defines esriGeometry25Dimension (5) and esriGeometry3Dimension (6), which
    ''' are not defined here.
    ''' </summary>
    Public Enum esriGeometryDimension
        esriGeometryNoDimension = 0
        esriGeometry0Dimension = 1
        esriGeometry1Dimension = 2
        esriGeometry2Dimension = 4
    End Enum

    Public Interface ISpatialReference
        Property Name As String
        Sub GetDomain(ByRef XMin As Double, ByRef XMax As Double, ByRef YMin As Double, ByRef YMax As Double)
    End Interface

    ''' <summary>A transformation between two coordinate spaces (IDisplayTransformation is one).</summary>
    Public Interface ITransformation
    End Interface

    Public Interface IGeometry
        ReadOnly Property GeometryType As esriGeometryType
        ReadOnly Property Envelope As IEnvelope
        ReadOnly Property IsEmpty As Boolean
        Sub SetEmpty()
        Sub QueryEnvelope(outEnvelope As IEnvelope)
        Property SpatialReference As ISpatialReference
        Sub Project(newReferenceSystem As ISpatialReference)
    End Interface

    Public Interface IPoint
        Inherits IGeometry
        Property X As Double
        Property Y As Double
        Sub PutCoords(x As Double, y As Double)
        Sub QueryCoords(ByRef x As Double, ByRef y As Double)
    End Interface

    Public Interface IEnvelope
        Inherits IGeometry
        Property XMin As Double
        Property YMin As Double
        Property XMax As Double
        Property YMax As Double
        Property Width As Double
        Property Height As Double
        Property LowerLeft As IPoint
        Property LowerRight As IPoint
        Property UpperLeft As IPoint
        Property UpperRight As IPoint
        Sub PutCoords(xMin As Double, yMin As Double, xMax As Double, yMax As Double)
        Sub QueryCoords(ByRef xMin As Double, ByRef yMin As Double, ByRef xMax As Double, ByRef yMax As Double)
        Sub Expand(dx As Double, dy As Double, asRatio As Boolean)
        Sub Union(inEnvelope As IEnvelope)
        Sub Intersect(inEnvelope As IEnvelope)
        Sub CenterAt(p As IPoint)
        Sub Offset(dx As Double, dy As Double)
    End Interface

    Public Interface IArea
        ReadOnly Property Area As Double
        ReadOnly Property Centroid As IPoint
        ReadOnly Property LabelPoint As IPoint
    End Interface

    Public Interface IPointCollection
        ReadOnly Property PointCount As Integer
        ReadOnly Property Point(i As Integer) As IPoint
        Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
        Sub UpdatePoint(i As Integer, p As IPoint)
    End Interface

    Public Interface IGeometryCollection
        ReadOnly Property GeometryCount As Integer
        ReadOnly Property Geometry(index As Integer) As IGeometry
        Sub AddGeometry(inGeometry As IGeometry, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing)
    End Interface

    Public Interface ICurve
        Inherits IGeometry
        ReadOnly Property Length As Double
        Property FromPoint As IPoint
        Property ToPoint As IPoint
        ReadOnly Property IsClosed As Boolean
    End Interface

    Public Interface IPolyline
        Inherits ICurve
    End Interface

    Public Interface IRing
        Inherits ICurve
        Sub Close()
    End Interface

    Public Interface IPolygon
        Inherits ICurve
        Sub Close()
        ReadOnly Property ExteriorRingCount As Integer
    End Interface

    ''' <summary>Set operations, handed on to NetTopologySuite.</summary>
    Public Interface ITopologicalOperator
        Function Buffer(distance As Double) As IGeometry
        Function Intersect(other As IGeometry, resultDimension As esriGeometryDimension) As IGeometry
        Function Union(other As IGeometry) As IGeometry
        Function Difference(other As IGeometry) As IGeometry
        Function ConvexHull() As IGeometry
        ReadOnly Property Boundary As IGeometry
        Sub Simplify()
        Sub Clip(clipperEnvelope As IEnvelope)
    End Interface

    ''' <summary>Spatial predicates, handed on to NetTopologySuite.</summary>
    Public Interface IRelationalOperator
        Function Contains(other As IGeometry) As Boolean
        Function Within(other As IGeometry) As Boolean
        Function Disjoint(other As IGeometry) As Boolean
        Function Touches(other As IGeometry) As Boolean
        Function Overlaps(other As IGeometry) As Boolean
        Function Crosses(other As IGeometry) As Boolean
        Shadows Function Equals(other As IGeometry) As Boolean
    End Interface

End Namespace

Namespace ESRI.ArcGIS.Geometry

    Public Interface ITransform2D
        Sub Move(dx As Double, dy As Double)
        Sub Scale(Origin As IPoint, sx As Double, sy As Double)
        Sub Rotate(Origin As IPoint, rotationAngle As Double)
    End Interface

    Public Interface ISegmentCollection
        Sub SetRectangle(inEnvelope As IEnvelope)
    End Interface

End Namespace
