' Stands in for the host's Map coclass (Carto): a data frame's layers, extent, scale, bookmarks, surrounds and graphics.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class Map
        Inherits ViewBase
        Implements IMap, IMapLayers, IMapBookmarks

        Private m_name As String = "Layers"
        Private m_description As String = ""
        Private ReadOnly m_layers As New List(Of ILayer)
        Private ReadOnly m_surrounds As New List(Of IMapSurround)
        Private ReadOnly m_bookmarks As New List(Of ISpatialBookmark)
        Private m_mapUnits As esriUnits = esriUnits.esriUnknownUnits
        Private m_distanceUnits As esriUnits = esriUnits.esriUnknownUnits
        Private m_spatialReference As ISpatialReference
        Private m_referenceScale As Double
        Private m_fullExtent As IEnvelope
        Private m_frameWidthInches As Double
        <NonSerialized> Private m_delayDrawing As Boolean

        Public Property Name As String Implements IMap.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Property Description As String Implements IMap.Description
            Get
                Return m_description
            End Get
            Set(value As String)
                m_description = value
            End Set
        End Property

#Region "Layers"
        Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
            Get
                Return m_layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(index As Integer) As ILayer Implements IMap.Layer
            Get
                Return m_layers(index)
            End Get
        End Property

        ''' <summary>All layers (into group layers when recursive), or those with an interface whose GUID is the UID's value.</summary>
        Public ReadOnly Property Layers(Optional uid As UID = Nothing, Optional recursive As Boolean = False) As IEnumLayer Implements IMap.Layers
            Get
                Dim all As New List(Of ILayer)
                Collect(m_layers, recursive, all)
                If uid IsNot Nothing AndAlso CStr(uid.Value) <> "" Then
                    Dim g As Guid
                    If Guid.TryParse(CStr(uid.Value), g) Then all = all.Where(Function(l) l.GetType().GetInterfaces().Any(Function(i) i.GUID = g)).ToList()
                End If
                Return New EnumLayer(all)
            End Get
        End Property

        Private Shared Sub Collect(layers As IEnumerable(Of ILayer), recursive As Boolean, into As List(Of ILayer))
            For Each l In layers
                into.Add(l)
                Dim c = TryCast(l, ICompositeLayer)
                If recursive AndAlso c IsNot Nothing Then
                    Collect(Enumerable.Range(0, c.Count).Select(Function(i) c.Layer(i)), True, into)
                End If
            Next
        End Sub

        ''' <summary>Adds the layer on top; the first layer with data sets an empty extent to its own.</summary>
        Public Sub AddLayer(Layer As ILayer) Implements IMap.AddLayer
            ' Neither this method nor InsertLayer sets the map's spatial reference or map units
            ' from the layer. The host's AddLayer takes the layer's coordinate system when the map
            ' has none yet, so here MapUnits stays esriUnknownUnits unless it is set by hand.
            InsertLayer(Layer, True, 0)
        End Sub

        Public Sub InsertLayer(Layer As ILayer, autoArrange As Boolean, index As Integer) Implements IMapLayers.InsertLayer
            m_layers.Insert(Math.Max(0, Math.Min(index, m_layers.Count)), Layer)
            If Transformation.VisibleBounds.IsEmpty Then
                Dim aoi = Layer.AreaOfInterest
                If aoi IsNot Nothing AndAlso Not aoi.IsEmpty Then
                    aoi.Expand(1.05, 1.05, True)
                    Transformation.VisibleBounds = aoi
                End If
            End If
        End Sub

        Public Sub InsertLayerInGroup(pGroupLayer As IGroupLayer, Layer As ILayer, autoArrange As Boolean, index As Integer) Implements IMapLayers.InsertLayerInGroup
            Dim g = TryCast(pGroupLayer, GroupLayer)
            If g Is Nothing Then pGroupLayer.Add(Layer) Else g.InsertAt(index, Layer)
        End Sub

        Public Sub DeleteLayer(Layer As ILayer) Implements IMap.DeleteLayer
            m_layers.Remove(Layer)
        End Sub

        Public Sub MoveLayer(Layer As ILayer, toIndex As Integer) Implements IMap.MoveLayer
            If Not m_layers.Remove(Layer) Then Return
            m_layers.Insert(Math.Max(0, Math.Min(toIndex, m_layers.Count)), Layer)
        End Sub

        Public Sub ClearLayers() Implements IMap.ClearLayers
            m_layers.Clear()
        End Sub
#End Region

#Region "Units, extent and scale"
        Public Property MapUnits As esriUnits Implements IMap.MapUnits
            Get
                Return m_mapUnits
            End Get
            Set(value As esriUnits)
                m_mapUnits = value
            End Set
        End Property

        Public Property DistanceUnits As esriUnits Implements IMap.DistanceUnits
            Get
                Return m_distanceUnits
            End Get
            Set(value As esriUnits)
                m_distanceUnits = value
            End Set
        End Property

        Public Property SpatialReference As ISpatialReference Implements IMap.SpatialReference
            Get
                Return m_spatialReference
            End Get
            Set(value As ISpatialReference)
                m_spatialReference = value
            End Set
        End Property

        Public Property ReferenceScale As Double Implements IMap.ReferenceScale
            Get
                Return m_referenceScale
            End Get
            Set(value As Double)
                m_referenceScale = value
            End Set
        End Property

        ''' <summary>The union of the layers' extents unless set.</summary>
        Public Overrides Property FullExtent As IEnvelope
            Get
                If m_fullExtent IsNot Nothing Then Return CType(CType(m_fullExtent, IClone).Clone(), IEnvelope)
                Dim e As New Envelope()
                For Each l In m_layers
                    If l.Visible Then e.Union(l.AreaOfInterest)
                Next
                Return e
            End Get
            Set(value As IEnvelope)
                m_fullExtent = value
            End Set
        End Property

        ''' <summary>The size on paper of the frame that shows this map (the host's data view uses its window at 96 dpi).</summary>
        Public Sub SetFrameSize(widthInches As Double, heightInches As Double)
            m_frameWidthInches = widthInches
            Transformation.DeviceFrame = New tagRECT With {.right = CInt(widthInches * 720), .bottom = CInt(heightInches * 720)}
        End Sub

        Private ReadOnly Property FrameWidthInches As Double
            Get
                If m_frameWidthInches > 0 Then Return m_frameWidthInches
                Dim f = Transformation.DeviceFrame
                Return Math.Max(1, f.right - f.left) / 96
            End Get
        End Property

        ''' <summary>Ground distance per paper distance across the frame.</summary>
        Public Property MapScale As Double Implements IMap.MapScale
            Get
                Dim e = Extent
                If e.IsEmpty Then Return 0
                Return e.Width * UnitConverter.MetersPer(m_mapUnits) / 0.0254 / FrameWidthInches
            End Get
            Set(value As Double)
                Dim e = Extent
                If e.IsEmpty OrElse value <= 0 Then Return
                Dim f = value / MapScale
                e.Expand(f, f, True)
                Transformation.VisibleBounds = e
            End Set
        End Property
#End Region

        Public Overrides Property FocusMap As IMap
            Get
                Return Me
            End Get
            Set(value As IMap)
            End Set
        End Property

        Public Overrides Sub PrinterChanged(printer As IPrinter)
        End Sub

        ''' <summary>While True, the map's layers are not drawn.</summary>
        Public Sub DelayDrawing(delay As Boolean) Implements IMap.DelayDrawing
            m_delayDrawing = delay
        End Sub

#Region "Surrounds and bookmarks"
        Public ReadOnly Property MapSurroundCount As Integer Implements IMap.MapSurroundCount
            Get
                Return m_surrounds.Count
            End Get
        End Property

        Public ReadOnly Property MapSurround(index As Integer) As IMapSurround Implements IMap.MapSurround
            Get
                Return m_surrounds(index)
            End Get
        End Property

        Public Sub AddMapSurround(surround As IMapSurround) Implements IMap.AddMapSurround
            If Not m_surrounds.Contains(surround) Then m_surrounds.Add(surround)
            surround.Map = Me
        End Sub

        Public ReadOnly Property Bookmarks As IEnumSpatialBookmark Implements IMapBookmarks.Bookmarks
            Get
                Return New EnumSpatialBookmark(m_bookmarks)
            End Get
        End Property

        Public Sub AddBookmark(Bookmark As ISpatialBookmark) Implements IMapBookmarks.AddBookmark
            m_bookmarks.Add(Bookmark)
        End Sub

        Public Sub RemoveBookmark(Bookmark As ISpatialBookmark) Implements IMapBookmarks.RemoveBookmark
            m_bookmarks.Remove(Bookmark)
        End Sub

        Public Sub RemoveAllBookmarks() Implements IMapBookmarks.RemoveAllBookmarks
            m_bookmarks.Clear()
        End Sub
#End Region

        ''' <summary>Draws the visible layers (bottom first) and the map's graphics into a device rectangle.</summary>
        Public Sub DrawOn(g As Graphics, deviceRect As Rectangle)
            Dim t = Transformation
            t.DeviceFrame = New tagRECT With {.left = deviceRect.Left, .top = deviceRect.Top, .right = deviceRect.Right, .bottom = deviceRect.Bottom}
            DrawWith(g, t)
        End Sub

        Private Sub DrawWith(g As Graphics, t As DisplayTransformation)
            If m_delayDrawing Then Return
            For i = m_layers.Count - 1 To 0 Step -1
                Dim l = TryCast(m_layers(i), LayerBase)
                If l IsNot Nothing AndAlso l.Visible Then l.DrawOn(g, t)
            Next
            For Each e In m_elements
                TryCast(e, ElementBase)?.DrawOn(g, t)
            Next
        End Sub

        Protected Overrides Function OutputBounds() As IEnvelope
            Return Extent
        End Function

        Protected Overrides Sub DrawOutput(g As Graphics, t As DisplayTransformation)
            DrawWith(g, t)
        End Sub
    End Class

    <Serializable>
    Public Class MapClass
        Inherits Map
    End Class

End Namespace
