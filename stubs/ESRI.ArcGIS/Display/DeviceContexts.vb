' Stands in for the device contexts (hDC) of the host's output devices: an exporter or printer hands out a handle
' number, mapped here to the System.Drawing Graphics of its page bitmap, and IActiveView.Output draws into it.
' (Graphics.FromHdc is not used: under 64-bit Mono it crashes on a handle passed around as an Integer.)
Namespace ESRI.ArcGIS.Display

    Public NotInheritable Class DeviceContexts

        Private Shared ReadOnly s_open As New Dictionary(Of Integer, Graphics)
        Private Shared s_last As Integer = &H10000

        Private Sub New()
        End Sub

        ''' <summary>A new handle for the Graphics.</summary>
        Public Shared Function Open(g As Graphics) As Integer
            SyncLock s_open
                s_last += 1
                s_open(s_last) = g
                Return s_last
            End SyncLock
        End Function

        ''' <summary>The Graphics of an open handle, or Nothing.</summary>
        Public Shared Function GraphicsOf(hDC As Integer) As Graphics
            SyncLock s_open
                Dim g As Graphics = Nothing
                s_open.TryGetValue(hDC, g)
                Return g
            End SyncLock
        End Function

        ''' <summary>Releases the handle and disposes its Graphics.</summary>
        Public Shared Sub Close(hDC As Integer)
            SyncLock s_open
                Dim g As Graphics = Nothing
                If s_open.TryGetValue(hDC, g) Then
                    s_open.Remove(hDC)
                    g.Dispose()
                End If
            End SyncLock
        End Sub
    End Class

    ''' <summary>A page bitmap at a resolution, white, with its device context open.</summary>
    Public NotInheritable Class PageBitmap
        Implements IDisposable

        Public ReadOnly Property Bitmap As Bitmap
        Public ReadOnly Property hDC As Integer

        ''' <summary>The bitmap has the envelope's size in pixels (at least one).</summary>
        Public Sub New(pixelBounds As IEnvelope, dpi As Double)
            If pixelBounds Is Nothing OrElse pixelBounds.IsEmpty Then Throw New ArgumentException("The device has no pixel bounds.")
            _Bitmap = New Bitmap(Math.Max(1, CInt(Math.Round(pixelBounds.Width))), Math.Max(1, CInt(Math.Round(pixelBounds.Height))), Imaging.PixelFormat.Format24bppRgb)
            _Bitmap.SetResolution(CSng(dpi), CSng(dpi))
            Dim g = Graphics.FromImage(_Bitmap)
            g.Clear(Color.White)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            _hDC = DeviceContexts.Open(g)
        End Sub

        ''' <summary>Ends the drawing: the handle is released, the bitmap stays.</summary>
        Public Sub EndDrawing()
            DeviceContexts.Close(_hDC)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            DeviceContexts.Close(_hDC)
            _Bitmap.Dispose()
        End Sub
    End Class

End Namespace
