' Stands in for what the host's two views (Map and PageLayout) share: the active view's display, and the graphics
' container with its element selection (IActiveView, IGraphicsContainer, IGraphicsContainerSelect).
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public MustInherit Class ViewBase
        Implements IActiveView, IGraphicsContainer, IGraphicsContainerSelect

        Protected ReadOnly m_elements As New List(Of IElement)
        <NonSerialized> Private m_selected As List(Of IElement)
        <NonSerialized> Private m_cursor As Integer
        <NonSerialized> Private m_active As Boolean
        Protected ReadOnly m_screenDisplay As New ScreenDisplay()

        ''' <summary>Called with the view whenever Refresh or PartialRefresh is asked for; the host repaints its window.</summary>
        Public Shared Property RefreshHandler As Action(Of IActiveView)

        Protected ReadOnly Property Selected As List(Of IElement)
            Get
                If m_selected Is Nothing Then m_selected = New List(Of IElement)
                Return m_selected
            End Get
        End Property

        ''' <summary>The container's elements in drawing order.</summary>
        Public ReadOnly Property Elements As IList(Of IElement)
            Get
                Return m_elements.AsReadOnly()
            End Get
        End Property

        Protected ReadOnly Property Transformation As DisplayTransformation
            Get
                Return CType(m_screenDisplay.DisplayTransformation, DisplayTransformation)
            End Get
        End Property

        ''' <summary>The extent shown: the one set, grown to the shape of the frame that shows it.</summary>
        Public Property Extent As IEnvelope Implements IActiveView.Extent
            Get
                Return Transformation.FittedBounds
            End Get
            Set(value As IEnvelope)
                Transformation.VisibleBounds = value
            End Set
        End Property

        Public MustOverride Property FullExtent As IEnvelope Implements IActiveView.FullExtent
        Public MustOverride Property FocusMap As IMap Implements IActiveView.FocusMap
        Public MustOverride Sub PrinterChanged(printer As IPrinter) Implements IActiveView.PrinterChanged

        Public ReadOnly Property ScreenDisplay As IScreenDisplay Implements IActiveView.ScreenDisplay
            Get
                Return m_screenDisplay
            End Get
        End Property

        Public ReadOnly Property GraphicsContainer As IGraphicsContainer Implements IActiveView.GraphicsContainer
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property IsActive As Boolean Implements IActiveView.IsActive
            Get
                Return m_active
            End Get
        End Property

        Public Sub Activate(hWnd As Integer) Implements IActiveView.Activate
            m_active = True
            m_screenDisplay.hWnd = hWnd
        End Sub

        Public Sub Deactivate() Implements IActiveView.Deactivate
            m_active = False
        End Sub

        Public Sub Refresh() Implements IActiveView.Refresh
            RefreshHandler?.Invoke(Me)
        End Sub

        ''' <summary>
        ''' The phase, data and envelope are ignored and the whole view is repainted through the
        ''' handler, whereas ArcObjects invalidates only the given draw phase and area.
        ''' </summary>
        Public Sub PartialRefresh(phase As esriViewDrawPhase, data As Object, envelope As IEnvelope) Implements IActiveView.PartialRefresh
            RefreshHandler?.Invoke(Me)
        End Sub

        ''' <summary>The device frame the view is shown in.</summary>
        Public ReadOnly Property ExportFrame As tagRECT Implements IActiveView.ExportFrame
            Get
                Return m_screenDisplay.DisplayTransformation.DeviceFrame
            End Get
        End Property

        ''' <summary>Draws the view as its window shows it into a device context an exporter or printer handed out (see
        ''' DeviceContexts): the visible bounds (by default the whole page, or the map's extent) fitted into the pixel
        ''' bounds, at the resolution.</summary>
        Public Sub Output(hDC As Integer, Dpi As Integer, ByRef pixelBounds As tagRECT, visibleBounds As IEnvelope, trackCancel As ITrackCancel) Implements IActiveView.Output
            Dim g = DeviceContexts.GraphicsOf(hDC)
            ' Only device contexts handed out by DeviceContexts can be drawn into, and trackCancel
            ' is never consulted, whereas ArcObjects draws into any Windows device context and
            ' lets the cancel tracker stop the drawing.
            If g Is Nothing Then Throw New ArgumentException("No device context of an exporter or printer: " & hDC, NameOf(hDC))
            Dim t As New DisplayTransformation() With {.Units = m_screenDisplay.DisplayTransformation.Units, .Resolution = Dpi, .DeviceFrame = pixelBounds}
            t.VisibleBounds = If(visibleBounds, OutputBounds())
            DrawOutput(g, t)
        End Sub

        ''' <summary>What Output shows when it is given no visible bounds.</summary>
        Protected MustOverride Function OutputBounds() As IEnvelope

        ''' <summary>Draws the view for Output through the transformation.</summary>
        Protected MustOverride Sub DrawOutput(g As Graphics, t As DisplayTransformation)

#Region "IGraphicsContainer"
        ''' <summary>Adds the element on top (zorder is ignored, as by the host for 0).</summary>
        Public Sub AddElement(Element As IElement, zorder As Integer) Implements IGraphicsContainer.AddElement
            If Element Is Nothing OrElse m_elements.Contains(Element) Then Return
            m_elements.Add(Element)
            OnElementAdded(Element)
        End Sub

        Protected Overridable Sub OnElementAdded(Element As IElement)
        End Sub

        Public Sub DeleteElement(Element As IElement) Implements IGraphicsContainer.DeleteElement
            m_elements.Remove(Element)
            Selected.Remove(Element)
        End Sub

        Public Sub DeleteAllElements() Implements IGraphicsContainer.DeleteAllElements
            m_elements.Clear()
            Selected.Clear()
        End Sub

        ''' <summary>
        ''' Does nothing in this stub; in ArcObjects it tells the container that the element has
        ''' changed so that the container can raise its element-updated event.
        ''' </summary>
        Public Sub UpdateElement(Element As IElement) Implements IGraphicsContainer.UpdateElement
        End Sub

        Public Sub Reset() Implements IGraphicsContainer.Reset
            m_cursor = 0
        End Sub

        Public Function [Next]() As IElement Implements IGraphicsContainer.Next
            If m_cursor >= m_elements.Count Then Return Nothing
            m_cursor += 1
            Return m_elements(m_cursor - 1)
        End Function

        ''' <summary>The top-level elements whose bounds lie within the tolerance of the point, topmost first.</summary>
        Public Function LocateElements(Point As IPoint, Tolerance As Double) As IEnumElement Implements IGraphicsContainer.LocateElements
            Dim hits = m_elements.Where(Function(e) e.HitTest(Point.X, Point.Y, Tolerance)).Reverse().ToList()
            Return If(hits.Count = 0, Nothing, New EnumElement(hits))
        End Function

        Public Function FindFrame(frameObject As Object) As IFrameElement Implements IGraphicsContainer.FindFrame
            For Each e In m_elements
                Dim f = TryCast(e, IFrameElement)
                If f IsNot Nothing AndAlso f.Object Is frameObject Then Return f
            Next
            Return Nothing
        End Function

        Public Sub MoveElementToGroup(Element As IElement, group As IGroupElement) Implements IGraphicsContainer.MoveElementToGroup
            m_elements.Remove(Element)
            Selected.Remove(Element)
            group.AddElement(Element)
        End Sub

        Public Sub MoveElementFromGroup(group As IGroupElement, Element As IElement, zorder As Integer) Implements IGraphicsContainer.MoveElementFromGroup
            group.DeleteElement(Element)
            AddElement(Element, zorder)
        End Sub
#End Region

#Region "IGraphicsContainerSelect"
        Public Sub SelectElement(Element As IElement) Implements IGraphicsContainerSelect.SelectElement
            If Element IsNot Nothing AndAlso Not Selected.Contains(Element) Then Selected.Add(Element)
        End Sub

        Public Sub UnselectElement(Element As IElement) Implements IGraphicsContainerSelect.UnselectElement
            Selected.Remove(Element)
        End Sub

        Public Sub SelectAllElements() Implements IGraphicsContainerSelect.SelectAllElements
            For Each e In m_elements
                SelectElement(e)
            Next
        End Sub

        Public Sub UnselectAllElements() Implements IGraphicsContainerSelect.UnselectAllElements
            Selected.Clear()
        End Sub

        Public ReadOnly Property SelectedElements As IEnumElement Implements IGraphicsContainerSelect.SelectedElements
            Get
                Return New EnumElement(Selected)
            End Get
        End Property

        Public ReadOnly Property ElementSelectionCount As Integer Implements IGraphicsContainerSelect.ElementSelectionCount
            Get
                Return Selected.Count
            End Get
        End Property

        Public ReadOnly Property SelectedElement(index As Integer) As IElement Implements IGraphicsContainerSelect.SelectedElement
            Get
                Return Selected(index)
            End Get
        End Property

        ''' <summary>The element selected first.</summary>
        Public ReadOnly Property DominantElement As IElement Implements IGraphicsContainerSelect.DominantElement
            Get
                Return If(Selected.Count = 0, Nothing, Selected(0))
            End Get
        End Property

        Public Function ElementSelected(Element As IElement) As Boolean Implements IGraphicsContainerSelect.ElementSelected
            Return Selected.Contains(Element)
        End Function
#End Region

    End Class

End Namespace
