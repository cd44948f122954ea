' Stands in for the host's ESRI.ArcGIS.Display interfaces and enums (colours, symbols, display and its transformation).
Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' Declares the display enums with the host's values and the interfaces the program uses, but
    ''' each interface carries only part of the host's members: for example, IColor has no CMYK and
    ''' ISymbol has no QueryBoundary.
    ''' </summary>
    Public Enum esriSimpleFillStyle
        esriSFSSolid = 0
        esriSFSNull = 1
        esriSFSHollow = 1
        esriSFSHorizontal = 2
        esriSFSVertical = 3
        esriSFSForwardDiagonal = 4
        esriSFSBackwardDiagonal = 5
        esriSFSCross = 6
        esriSFSDiagonalCross = 7
    End Enum

    Public Enum esriSimpleLineStyle
        esriSLSSolid = 0
        esriSLSDash = 1
        esriSLSDot = 2
        esriSLSDashDot = 3
        esriSLSDashDotDot = 4
        esriSLSNull = 5
        esriSLSInsideFrame = 6
    End Enum

    Public Enum esriSimpleMarkerStyle
        esriSMSCircle = 0
        esriSMSSquare = 1
        esriSMSCross = 2
        esriSMSX = 3
        esriSMSDiamond = 4
    End Enum

    Public Enum esriTextHorizontalAlignment
        esriTHALeft = 0
        esriTHACenter = 1
        esriTHARight = 2
        esriTHAFull = 3
    End Enum

    Public Enum esriTextVerticalAlignment
        esriTVATop = 0
        esriTVACenter = 1
        esriTVABaseline = 2
        esriTVABottom = 3
    End Enum

    Public Interface IColor
        Property RGB As Integer
        Property NullColor As Boolean
        Property Transparency As Byte
    End Interface

    Public Interface IRgbColor
        Inherits IColor
        Property Red As Integer
        Property Green As Integer
        Property Blue As Integer
    End Interface

    Public Interface ISymbol
        ''' <summary>
        ''' The host types this hDC as an Integer, as GetTextSize still does here, while this stub
        ''' takes an IntPtr.
        ''' </summary>
        Sub SetupDC(hDC As IntPtr, Transformation As ITransformation)
        Sub Draw(Geometry As IGeometry)
        Sub ResetDC()
    End Interface

    Public Interface ILineSymbol
        Property Color As IColor
        Property Width As Double
    End Interface

    Public Interface ISimpleLineSymbol
        Inherits ILineSymbol
        Property Style As esriSimpleLineStyle
    End Interface

    Public Interface IFillSymbol
        Property Color As IColor
        Property Outline As ILineSymbol
    End Interface

    Public Interface ISimpleFillSymbol
        Inherits IFillSymbol
        Property Style As esriSimpleFillStyle
    End Interface

    Public Interface IMarkerSymbol
        Property Color As IColor
        Property Size As Double
        Property Angle As Double
    End Interface

    Public Interface ISimpleMarkerSymbol
        Inherits IMarkerSymbol
        Property Style As esriSimpleMarkerStyle
        Property Outline As Boolean
        Property OutlineColor As IColor
    End Interface

    Public Interface ITextSymbol
        Property Text As String
        Property Font As stdole.IFontDisp
        Property Size As Double
        Property Color As IColor
        Property Angle As Double
        Property HorizontalAlignment As esriTextHorizontalAlignment
        Property VerticalAlignment As esriTextVerticalAlignment
        Sub GetTextSize(hDC As Integer, transformation As ITransformation, text As String, ByRef xSize As Double, ByRef ySize As Double)
    End Interface

    Public Interface ISimpleTextSymbol
        Inherits ITextSymbol
    End Interface

    Public Interface ITextDrawSupport
        Sub GetDrawText(text As String, ByRef drawText As String, ByRef fontArray As Object)
    End Interface

    Public Interface IDisplayTransformation
        Inherits ITransformation
        Property VisibleBounds As IEnvelope
        Property Bounds As IEnvelope
        ReadOnly Property FittedBounds As IEnvelope
        Property DeviceFrame As tagRECT
        Property Resolution As Double
        Property Units As esriUnits
        Function ToMapPoint(x As Integer, y As Integer) As IPoint
        Sub FromMapPoint(mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer)
        Function ToPoints(mapDistance As Double) As Double
        Function FromPoints(points As Double) As Double
        Property Rotation As Double
        Sub TransformRect(mapRect As IEnvelope, ByRef deviceRect As tagRECT, flags As Integer)
    End Interface

    Public Enum esriScreenCache
        esriNoScreenCache = -1
    End Enum

    Public Interface IDisplay
        ReadOnly Property DisplayTransformation As IDisplayTransformation
        ReadOnly Property hDC As Integer
        Sub StartDrawing(hDC As Integer, cacheID As Short)
        Sub FinishDrawing()
    End Interface

    Public Interface IScreenDisplay
        Inherits IDisplay
        Property hWnd As Integer
        Sub SetSymbol(sym As ISymbol)
        Sub DrawPolygon(polygon As IGeometry)
    End Interface

    ''' <summary>The quality of raster output: 1 draws every pixel, higher ratios resample coarser.</summary>
    Public Interface IOutputRasterSettings
        Property ResampleRatio As Integer
    End Interface

End Namespace
