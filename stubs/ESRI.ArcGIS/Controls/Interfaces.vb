' Stands in for the host's ESRI.ArcGIS.Controls event arguments and enums of the map control.
Namespace ESRI.ArcGIS.Controls

    Public Enum esriControlsMousePointer
        esriPointerDefault = 0
        esriPointerZoom = 17
        esriPointerPan = 19
    End Enum

    ''' <summary>A mouse event on the map control: the button (1 left, 2 right, 4 middle), the shift keys (1 Shift,
    ''' 2 Ctrl, 4 Alt), the pixel position and the position in map units.</summary>
    Public Class IMapControlEvents2_OnMouseDownEvent
        Public button As Integer
        Public shift As Integer
        Public x As Integer
        Public y As Integer
        Public mapX As Double
        Public mapY As Double

        Public Sub New(button As Integer, shift As Integer, x As Integer, y As Integer, mapX As Double, mapY As Double)
            Me.button = button : Me.shift = shift : Me.x = x : Me.y = y : Me.mapX = mapX : Me.mapY = mapY
        End Sub
    End Class

    Public Class IMapControlEvents2_OnDoubleClickEvent
        Inherits IMapControlEvents2_OnMouseDownEvent

        Public Sub New(button As Integer, shift As Integer, x As Integer, y As Integer, mapX As Double, mapY As Double)
            MyBase.New(button, shift, x, y, mapX, mapY)
        End Sub
    End Class

    ''' <summary>The map control's extent changed.</summary>
    Public Class IMapControlEvents2_OnExtentUpdatedEvent
    End Class

End Namespace
