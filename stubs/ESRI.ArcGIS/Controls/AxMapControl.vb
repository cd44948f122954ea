' Stands in for the host's map control (ESRI.ArcGIS.Controls.AxMapControl): a WinForms control that shows one map.
' Plain and minimal: it draws the map's layers, raises the mouse and extent events and keeps the layers and extent
' set on it; rubber-band zoom, panning by dragging and flashing are not done here (TrackRectangle answers the extent
' shown, Pan and FlashShape only redraw).
Imports System.ComponentModel

Namespace ESRI.ArcGIS.Controls

    Public Class AxMapControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_map As New Map()
        Private m_pointer As esriControlsMousePointer

        Public Shadows Event OnMouseDown(sender As Object, e As IMapControlEvents2_OnMouseDownEvent)
        Public Shadows Event OnDoubleClick(sender As Object, e As IMapControlEvents2_OnDoubleClickEvent)
        Public Event OnExtentUpdated(sender As Object, e As IMapControlEvents2_OnExtentUpdatedEvent)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AddHandler MouseDown, AddressOf RaiseMouseDown
            AddHandler MouseDoubleClick, AddressOf RaiseDoubleClick
        End Sub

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
                Select Case value
                    Case esriControlsMousePointer.esriPointerZoom : Cursor = Cursors.Cross
                    Case esriControlsMousePointer.esriPointerPan : Cursor = Cursors.Hand
                    Case Else : Cursor = Cursors.Default
                End Select
            End Set
        End Property

        ''' <summary>The extent now shown (no rubber band is drawn here).</summary>
        Public Function TrackRectangle() As IEnvelope
            Return m_map.Extent
        End Function

        Public Sub Pan()
            Invalidate()
        End Sub

        Public Sub FlashShape(shape As IGeometry)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            m_map.DrawOn(e.Graphics, ClientRectangle)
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
