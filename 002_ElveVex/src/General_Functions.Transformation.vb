Option Strict Off
Option Explicit On

Partial Module General_Functions

    ''' <summary>
    ''' A display transformation that maps a width by height pixel rectangle of the device context onto
    ''' itself, at the context's resolution, for drawing a symbol swatch (see ImageFromSymbol).
    ''' </summary>
    Public Function CreateTransFromDC(ByVal hDC As Integer, ByVal lWidth As Integer, ByVal lHeight As Integer) As ITransformation
        Dim pEnv As IEnvelope = New Envelope
        Dim deviceRect As tagRECT
        Dim pDispTrans As IDisplayTransformation = New DisplayTransformation

        pEnv.PutCoords(0, 0, lWidth, lHeight)
        deviceRect.left = 0
        deviceRect.top = 0
        deviceRect.right = lWidth
        deviceRect.bottom = lHeight

        pDispTrans.VisibleBounds = pEnv
        pDispTrans.Bounds = pEnv
        pDispTrans.DeviceFrame = deviceRect
        pDispTrans.Resolution = GetDeviceCaps(hDC, 88) 'LOGPIXELSX

        CreateTransFromDC = pDispTrans
    End Function

End Module
