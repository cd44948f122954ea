' Stands in for the host's ESRI.ArcGIS.Carto element interfaces.
Namespace ESRI.ArcGIS.Carto

    Public Enum esriExtentTypeEnum
        esriExtentDefault = 0
        esriExtentScale = 1
        esriExtentBounds = 2
    End Enum

    Public Interface IElement
        Property Geometry As IGeometry
        Property Locked As Boolean
        ''' <summary>
        ''' The cancel tracker is typed Object in this stub, where ArcObjects declares it as
        ''' ITrackCancel.
        ''' </summary>
        Sub Draw(Display As IDisplay, trackCancel As Object)
        Sub QueryBounds(Display As IDisplay, Bounds As IEnvelope)
        Function HitTest(x As Double, y As Double, Tolerance As Double) As Boolean
    End Interface

    Public Interface IElementProperties
        Property Name As String
        Property Type As String
        Property CustomProperty As Object
        Property AutoTransform As Boolean
    End Interface

    Public Interface IBoundsProperties
        Property FixedAspectRatio As Boolean
        ReadOnly Property FixedSize As Boolean
    End Interface

    Public Interface IFrameElement
        ReadOnly Property [Object] As Object
        Property DraftMode As Boolean
        ''' <summary>
        ''' Border and Background are plain Object in this stub, where ArcObjects types them as
        ''' IBorder and IBackground.
        ''' </summary>
        Property Border As Object
        Property Background As Object
    End Interface

    Public Interface IMapFrame
        Inherits IFrameElement
        Property Map As IMap
        ReadOnly Property MapBounds As IEnvelope
        Property ExtentType As esriExtentTypeEnum
        Property MapScale As Double
    End Interface

    Public Interface IMapSurroundFrame
        Inherits IFrameElement
        Property MapSurround As IMapSurround
        Property MapFrame As IMapFrame
    End Interface

    Public Interface ITextElement
        Property Text As String
        Property Symbol As ITextSymbol
        Property ScaleText As Boolean
    End Interface

    Public Interface IGroupElement
        Sub AddElement(Element As IElement)
        ReadOnly Property ElementCount As Integer
        ReadOnly Property Element(index As Integer) As IElement
        ReadOnly Property Elements As IEnumElement
        Sub DeleteElement(Element As IElement)
        Sub DeleteAllElements()
        Sub ClearElements()
    End Interface

    Public Interface IFillShapeElement
        Property Symbol As IFillSymbol
    End Interface

    Public Interface ILineElement
        Property Symbol As ILineSymbol
    End Interface

    Public Interface IMarkerElement
        Property Symbol As IMarkerSymbol
    End Interface

End Namespace
