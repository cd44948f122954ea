' Stands in for the host's map control (ESRI.ArcGIS.Controls.AxMapControl): a WinForms control that shows one map:
' it draws the map's layers, raises the mouse and extent events and keeps the layers and extent set on it;
' TrackRectangle and Pan follow the mouse while its button stays down (a rubber band to zoom to, the map dragged
' along), FlashShape shows a shape for a moment.

Namespace ESRI.ArcGIS.Controls

    Public Class AxMapControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_map As New Map()
        Private m_pointer As esriControlsMousePointer
        Private m_band As Rectangle
        Private m_flash As IGeometry

        Public Shadows Event OnMouseDown(sender As Object, e As IMapControlEvents2_OnMouseDownEvent)
        Public Shadows Event OnDoubleClick(sender As Object, e As IMapControlEvents2_OnDoubleClickEvent)
        Public Event OnExtentUpdated(sender As Object, e As IMapControlEvents2_OnExtentUpdatedEvent)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AddHandler MouseDown, AddressOf RaiseMouseDown
            AddHandler MouseDoubleClick, AddressOf RaiseDoubleClick
        End Sub

        ''' <summary>
        ''' Empty in this stub, as is EndInit, unlike AxHost, whose initialisation calls take part
        ''' in creating the ActiveX control; here the designer's calls change nothing.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Map As IMap
            Get
                Return m_map
            End Get
        End Property

        Public Property SpatialReference As ISpatialReference
            Get
                Return m_map.SpatialReference
            End Get
            Set(value As ISpatialReference)
                m_map.SpatialReference = value
            End Set
        End Property

        Public ReadOnly Property LayerCount As Integer
            Get
                Return m_map.LayerCount
            End Get
        End Property

        Public ReadOnly Property Layer(index As Integer) As ILayer
            Get
                Return m_map.Layer(index)
            End Get
        End Property

        ''' <summary>Adds the layer at the index (0 on top).</summary>
        Public Sub AddLayer(Layer As ILayer, Optional toIndex As Integer = 0)
            m_map.InsertLayer(Layer, False, toIndex)
            Invalidate()
        End Sub

        Public Sub DeleteLayer(index As Integer)
            m_map.DeleteLayer(m_map.Layer(index))
            Invalidate()
        End Sub

        Public Sub ClearLayers()
            m_map.ClearLayers()
            Invalidate()
        End Sub

        Public Property Extent As IEnvelope
            Get
                Return m_map.Extent
            End Get
            Set(value As IEnvelope)
                m_map.Extent = value
                Invalidate()
                ' The event arguments carry nothing in this stub, unlike the host's
                ' OnExtentUpdated, which passes the new envelope, whether the size changed and the
                ' display transformation.
                RaiseEvent OnExtentUpdated(Me, New IMapControlEvents2_OnExtentUpdatedEvent())
            End Set
        End Property

        Public ReadOnly Property FullExtent As IEnvelope
            Get
                Return m_map.FullExtent
            End Get
        End Property

        Public Property MousePointer As esriControlsMousePointer
            Get
                Return m_pointer
            End Get
            Set(value As esriControlsMousePointer)
                m_pointer = value
                ' Only the zoom and pan values get a cursor of their own in this stub, zoom a
                ' cross; every other pointer shows the default arrow, where the host has a
                ' distinct cursor for each.
                Select Case value
                    Case esriControlsMousePointer.esriPointerZoom : Cursor = Cursors.Cross
                    Case esriControlsMousePointer.esriPointerPan : Cursor = Cursors.Hand
                    Case Else : Cursor = Cursors.Default
                End Select
            End Set
        End Property

        ''' <summary>Follows the mouse while a button stays down (pumping the window's messages); answers the last
        ''' position. With no button down it answers the position at once.</summary>
        Private Function Follow(onMove As Action(Of Drawing.Point)) As Drawing.Point
            Dim last = PointToClient(MousePosition)
            Capture = True
            Try
                While MouseButtons <> MouseButtons.None
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                    Dim p = PointToClient(MousePosition)
                    If p <> last Then
                        last = p
                        onMove(p)
                    End If
                End While
            Finally
                Capture = False
            End Try
            Return last
        End Function

        ''' <summary>The rectangle dragged with the mouse in map units (a rubber band is drawn while dragging); a click
        ''' without dragging answers the extent shown.</summary>
        Public Function TrackRectangle() As IEnvelope
            Dim start = PointToClient(MousePosition)
            Dim [end] = Follow(Sub(p)
                                   m_band = Rectangle.FromLTRB(Math.Min(start.X, p.X), Math.Min(start.Y, p.Y), Math.Max(start.X, p.X), Math.Max(start.Y, p.Y))
                                   Refresh()
                               End Sub)
            m_band = Rectangle.Empty
            Invalidate()
            If Math.Abs([end].X - start.X) < 3 OrElse Math.Abs([end].Y - start.Y) < 3 Then Return m_map.Extent
            Dim a = MapPoint(start.X, start.Y), b = MapPoint([end].X, [end].Y)
            Dim e As New Envelope()
            e.PutCoords(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
            Return e
        End Function

        ''' <summary>Drags the map along with the mouse while the button stays down.</summary>
        Public Sub Pan()
            Dim start = PointToClient(MousePosition)
            Dim shown = m_map.Extent
            Dim t = CType(m_map.ScreenDisplay.DisplayTransformation, DisplayTransformation)
            Dim perPixel = 1 / t.Scale
            Dim [end] = Follow(Sub(p)
                                   Dim e = CType(CType(shown, IClone).Clone(), IEnvelope)
                                   e.Offset((start.X - p.X) * perPixel, (p.Y - start.Y) * perPixel)
                                   m_map.Extent = e
                                   Refresh()
                               End Sub)
            If [end] <> start Then Extent = m_map.Extent
        End Sub

        ''' <summary>Shows the shape filled for a moment, then the map again.</summary>
        Public Sub FlashShape(shape As IGeometry)
            ' Flashes once for a fixed 250 ms; the host's FlashShape also takes a flash count, an
            ' interval and a symbol, which this stub has no parameters for.
            m_flash = shape
            Refresh()
            Threading.Thread.Sleep(250)
            m_flash = Nothing
            Refresh()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            m_map.DrawOn(e.Graphics, ClientRectangle)
            If m_flash IsNot Nothing Then
                Using path = SymbolBase.PathOf(m_flash, CType(m_map.ScreenDisplay.DisplayTransformation, DisplayTransformation)), b As New SolidBrush(Color.FromArgb(160, 0, 255, 255))
                    e.Graphics.FillPath(b, path)
                    e.Graphics.DrawPath(Pens.Black, path)
                End Using
            End If
            If Not m_band.IsEmpty Then
                Using pen As New Pen(Color.Black) With {.DashStyle = Drawing2D.DashStyle.Dash}
                    e.Graphics.DrawRectangle(pen, m_band)
                End Using
            End If
        End Sub

        Private Function MapPoint(x As Integer, y As Integer) As IPoint
            Dim t = CType(m_map.ScreenDisplay.DisplayTransformation, DisplayTransformation)
            t.DeviceFrame = New tagRECT With {.right = Math.Max(1, ClientSize.Width), .bottom = Math.Max(1, ClientSize.Height)}
            Return t.ToMapPoint(x, y)
        End Function

        Private Shared Function ButtonOf(b As MouseButtons) As Integer
            Return If(b = MouseButtons.Left, 1, If(b = MouseButtons.Right, 2, If(b = MouseButtons.Middle, 4, 0)))
        End Function

        Private Shared Function ShiftOf() As Integer
            Dim k = ModifierKeys
            Return If((k And Keys.Shift) <> 0, 1, 0) Or If((k And Keys.Control) <> 0, 2, 0) Or If((k And Keys.Alt) <> 0, 4, 0)
        End Function

        Private Sub RaiseMouseDown(sender As Object, e As MouseEventArgs)
            Dim p = MapPoint(e.X, e.Y)
            RaiseEvent OnMouseDown(Me, New IMapControlEvents2_OnMouseDownEvent(ButtonOf(e.Button), ShiftOf(), e.X, e.Y, p.X, p.Y))
        End Sub

        Private Sub RaiseDoubleClick(sender As Object, e As MouseEventArgs)
            Dim p = MapPoint(e.X, e.Y)
            RaiseEvent OnDoubleClick(Me, New IMapControlEvents2_OnDoubleClickEvent(ButtonOf(e.Button), ShiftOf(), e.X, e.Y, p.X, p.Y))
        End Sub
    End Class

End Namespace
