' Stands in for the host's ESRI.ArcGIS.Carto map, view, page and graphics-container interfaces.
Namespace ESRI.ArcGIS.Carto

    Public Enum esriViewDrawPhase
        esriViewNone = 0
        esriViewBackground = 1
        esriViewGeography = 2
        esriViewGeoSelection = 4
        esriViewGraphics = 8
        esriViewGraphicSelection = 16
        esriViewForeground = 32
        esriViewAll = 255
    End Enum

    Public Enum esriPageFormID
        esriPageFormLetter = 0
        esriPageFormLegal = 1
        esriPageFormTabloid = 2
        esriPageFormC = 3
        esriPageFormD = 4
        esriPageFormE = 5
        esriPageFormA5 = 6
        esriPageFormA4 = 7
        esriPageFormA3 = 8
        esriPageFormA2 = 9
        esriPageFormA1 = 10
        esriPageFormA0 = 11
        esriPageFormCUSTOM = 12
        esriPageFormSameAsPrinter = 13
    End Enum

    Public Enum esriPageToPrinterMapping
        esriPageMappingCrop = 0
        esriPageMappingScale = 1
        esriPageMappingTile = 2
    End Enum

    ''' <summary>
    ''' Covers only part of ArcObjects' IMap: selection members such as ClearSelection,
    ''' SelectFeature and SelectByShape, among others, are absent here.
    ''' </summary>
    Public Interface IMap
        Property Name As String
        ReadOnly Property LayerCount As Integer
        ReadOnly Property Layer(index As Integer) As ILayer
        ReadOnly Property Layers(Optional uid As UID = Nothing, Optional recursive As Boolean = False) As IEnumLayer
        Sub AddLayer(Layer As ILayer)
        Sub DeleteLayer(Layer As ILayer)
        Sub MoveLayer(Layer As ILayer, toIndex As Integer)
        Sub ClearLayers()
        Property MapUnits As esriUnits
        Property DistanceUnits As esriUnits
        Property SpatialReference As ISpatialReference
        Property MapScale As Double
        Property ReferenceScale As Double
        ReadOnly Property MapSurroundCount As Integer
        ReadOnly Property MapSurround(index As Integer) As IMapSurround
        Sub AddMapSurround(surround As IMapSurround)
        Property Description As String
        Sub DelayDrawing(delay As Boolean)
    End Interface

    Public Interface IMapLayers
        Inherits IMap
        Sub InsertLayer(Layer As ILayer, autoArrange As Boolean, index As Integer)
        Sub InsertLayerInGroup(pGroupLayer As IGroupLayer, Layer As ILayer, autoArrange As Boolean, index As Integer)
    End Interface

    Public Interface IMaps
        ReadOnly Property Count As Integer
        ReadOnly Property Item(index As Integer) As IMap
        Sub Add(Map As IMap)
        Sub Remove(Map As IMap)
        Sub RemoveAt(index As Integer)
        Sub Reset()
        Function Create() As IMap
    End Interface

    ''' <summary>
    ''' ArcObjects' IActiveView also has members left out here, such as Selection and
    ''' ScreenCacheCount.
    ''' </summary>
    Public Interface IActiveView
        Property Extent As IEnvelope
        Property FullExtent As IEnvelope
        ReadOnly Property ScreenDisplay As IScreenDisplay
        Property FocusMap As IMap
        ReadOnly Property GraphicsContainer As IGraphicsContainer
        ReadOnly Property IsActive As Boolean
        Sub Activate(hWnd As Integer)
        Sub Deactivate()
        Sub Refresh()
        Sub PartialRefresh(phase As esriViewDrawPhase, data As Object, envelope As IEnvelope)
        Sub PrinterChanged(printer As IPrinter)
        ReadOnly Property ExportFrame As tagRECT
        Sub Output(hDC As Integer, Dpi As Integer, ByRef pixelBounds As tagRECT, visibleBounds As IEnvelope, trackCancel As ITrackCancel)
    End Interface

    Public Interface IEnumElement
        Sub Reset()
        Function [Next]() As IElement
    End Interface

    ''' <summary>
    ''' Lacks ArcObjects members such as AddElements, LocateElementsByEnvelope, BringToFront and
    ''' SendToBack.
    ''' </summary>
    Public Interface IGraphicsContainer
        Sub AddElement(Element As IElement, zorder As Integer)
        Sub DeleteElement(Element As IElement)
        Sub DeleteAllElements()
        Sub UpdateElement(Element As IElement)
        Sub Reset()
        Function [Next]() As IElement
        Function LocateElements(Point As IPoint, Tolerance As Double) As IEnumElement
        Function FindFrame(frameObject As Object) As IFrameElement
        Sub MoveElementToGroup(Element As IElement, group As IGroupElement)
        Sub MoveElementFromGroup(group As IGroupElement, Element As IElement, zorder As Integer)
    End Interface

    Public Interface IGraphicsContainerSelect
        Sub SelectElement(Element As IElement)
        Sub UnselectElement(Element As IElement)
        Sub SelectAllElements()
        Sub UnselectAllElements()
        ReadOnly Property SelectedElements As IEnumElement
        ReadOnly Property ElementSelectionCount As Integer
        ReadOnly Property SelectedElement(index As Integer) As IElement
        ReadOnly Property DominantElement As IElement
        Function ElementSelected(Element As IElement) As Boolean
    End Interface

    Public Interface IPage
        Property FormID As esriPageFormID
        Property Orientation As Short
        Property Units As esriUnits
        Property PageToPrinterMapping As esriPageToPrinterMapping
        Property StretchGraphicsWithPage As Boolean
        Sub QuerySize(ByRef Width As Double, ByRef Height As Double)
        Sub PutCustomSize(Width As Double, Height As Double)
        Sub PrinterPageCount(printer As IPrinter, overlap As Double, ByRef pageCount As Short)
        Sub GetDeviceBounds(printer As IPrinter, currentPage As Short, overlap As Double, resolution As Short, deviceBounds As IEnvelope)
        Sub GetPageBounds(printer As IPrinter, currentPage As Short, overlap As Double, pageBounds As IEnvelope)
    End Interface

    Public Interface IPageLayout
        ReadOnly Property Page As IPage
        Sub ZoomToWhole()
        Sub ZoomToPercent(percent As Integer)
        ReadOnly Property ZoomPercent As Double
    End Interface

    ''' <summary>
    ''' ArcObjects' IMapSurround also declares members such as Draw, FitToBounds and DelayEvents,
    ''' which this stub leaves out.
    ''' </summary>
    Public Interface IMapSurround
        Property Name As String
        Property Map As IMap
        Sub Refresh()
        Sub QueryBounds(Display As IDisplay, oldBounds As IEnvelope, newBounds As IEnvelope)
    End Interface

    ''' <summary>A legend surround; it refreshes and sizes itself through IMapSurround.</summary>
    Public Interface ILegend
        Inherits IMapSurround
    End Interface

    Public Interface ISpatialBookmark
        Property Name As String
        Sub ZoomTo(Map As IMap)
    End Interface

    Public Interface IAOIBookmark
        Inherits ISpatialBookmark
        Property Location As IEnvelope
    End Interface

    Public Interface IEnumSpatialBookmark
        Sub Reset()
        Function [Next]() As ISpatialBookmark
    End Interface

    Public Interface IMapBookmarks
        ReadOnly Property Bookmarks As IEnumSpatialBookmark
        Sub AddBookmark(Bookmark As ISpatialBookmark)
        Sub RemoveBookmark(Bookmark As ISpatialBookmark)
        Sub RemoveAllBookmarks()
    End Interface

End Namespace
