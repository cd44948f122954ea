Option Strict Off
Option Explicit On

Partial Module General_Functions

    ' A transformation for drawing into a device context of lWidth by lHeight pixels in pixel
    ' units: one unit is one pixel, y grows upwards from the bottom edge.
    Public Function CreateTransFromDC(ByVal hDC As System.IntPtr, ByVal lWidth As Integer, ByVal lHeight As Integer) As ITransformation
        Dim pEnvelope As IEnvelope
        Dim pDeviceFrame As ESRI.ArcGIS.esriSystem.tagRECT
        Dim pDisplayTransformation As IDisplayTransformation

        pEnvelope = New EnvelopeClass
        pEnvelope.PutCoords(0, 0, lWidth, lHeight)
        pDeviceFrame.left = 0
        pDeviceFrame.top = 0
        pDeviceFrame.right = lWidth
        pDeviceFrame.bottom = lHeight

        pDisplayTransformation = New DisplayTransformation
        pDisplayTransformation.VisibleBounds = pEnvelope
        pDisplayTransformation.Bounds = pEnvelope
        pDisplayTransformation.DeviceFrame = pDeviceFrame
        CreateTransFromDC = pDisplayTransformation
    End Function

End Module
