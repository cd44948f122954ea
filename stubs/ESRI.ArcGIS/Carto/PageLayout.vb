' Stands in for the host's PageLayout coclass (Carto): the page and the elements on it.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class PageLayout
        Inherits ViewBase
        Implements IPageLayout

        Private ReadOnly m_page As New Page()
        Private m_focusMap As IMap

        Public Sub New()
            m_screenDisplay.DisplayTransformation.Units = esriUnits.esriInches
            ZoomToWhole()
        End Sub

        Public ReadOnly Property Page As IPage Implements IPageLayout.Page
            Get
                Return m_page
            End Get
        End Property

        Private Function PageEnvelope() As IEnvelope
            Dim w, h As Double
            m_page.QuerySize(w, h)
            Dim e As New Envelope()
            e.PutCoords(0, 0, w, h)
            Return e
        End Function

        ''' <summary>Shows the whole page with a small margin.</summary>
        Public Sub ZoomToWhole() Implements IPageLayout.ZoomToWhole
            Dim e = PageEnvelope()
            e.Expand(1.05, 1.05, True)
            Transformation.VisibleBounds = e
        End Sub

        ''' <summary>100 percent shows the page at its paper size on the screen.</summary>
        Public Sub ZoomToPercent(percent As Integer) Implements IPageLayout.ZoomToPercent
            Dim f = Transformation.DeviceFrame
            Dim perInch = Transformation.Resolution * percent / 100
            Dim c = CType(Extent, IArea).Centroid
            Dim e As New Envelope()
            e.PutCoords(0, 0, Math.Max(1, f.right - f.left) / perInch, Math.Max(1, f.bottom - f.top) / perInch)
            e.CenterAt(c)
            Transformation.VisibleBounds = e
        End Sub

        Public ReadOnly Property ZoomPercent As Double Implements IPageLayout.ZoomPercent
            Get
                Return Transformation.Scale / Transformation.Resolution * 100
            End Get
        End Property

        Public Overrides Property FullExtent As IEnvelope
            Get
                Return PageEnvelope()
            End Get
            Set(value As IEnvelope)
            End Set
        End Property

        ''' <summary>The map of the first map frame unless one is set.</summary>
        Public Overrides Property FocusMap As IMap
            Get
                If m_focusMap IsNot Nothing AndAlso m_elements.OfType(Of IMapFrame)().Any(Function(f) f.Map Is m_focusMap) Then Return m_focusMap
                Return m_elements.OfType(Of IMapFrame)().Select(Function(f) f.Map).FirstOrDefault()
            End Get
            Set(value As IMap)
                m_focusMap = value
            End Set
        End Property

        ''' <summary>A page of the printer's form takes the printer's paper size.</summary>
        Public Overrides Sub PrinterChanged(printer As IPrinter)
            m_page.PrinterChanged(printer)
        End Sub

        ''' <summary>Draws the page (white paper with a shadow) and its elements into the device rectangle.</summary>
        Public Sub DrawOn(g As Graphics, deviceRect As Rectangle)
            Dim t = Transformation
            t.DeviceFrame = New tagRECT With {.left = deviceRect.Left, .top = deviceRect.Top, .right = deviceRect.Right, .bottom = deviceRect.Bottom}
            Dim pe = PageEnvelope()
            Dim a = t.ToDevice(pe.XMin, pe.YMax), b = t.ToDevice(pe.XMax, pe.YMin)
            g.FillRectangle(Brushes.DimGray, a.X + 4, a.Y + 4, b.X - a.X, b.Y - a.Y)
            g.FillRectangle(Brushes.White, a.X, a.Y, b.X - a.X, b.Y - a.Y)
            g.DrawRectangle(Pens.Black, a.X, a.Y, b.X - a.X, b.Y - a.Y)
            For Each e In m_elements
                TryCast(e, ElementBase)?.DrawOn(g, t)
            Next
            Using pen As New Pen(Color.FromArgb(0, 200, 255), 1) With {.DashStyle = Drawing2D.DashStyle.Dash}
                For Each e In Selected
                    Dim bounds = TryCast(e, ElementBase)?.Bounds(t)
                    If bounds Is Nothing OrElse bounds.IsEmpty Then Continue For
                    Dim p = t.ToDevice(bounds.XMin, bounds.YMax), q = t.ToDevice(bounds.XMax, bounds.YMin)
                    g.DrawRectangle(pen, p.X - 2, p.Y - 2, q.X - p.X + 4, q.Y - p.Y + 4)
                Next
            End Using
        End Sub

        Protected Overrides Function OutputBounds() As IEnvelope
            Return PageEnvelope()
        End Function

        ''' <summary>The paper and the elements as the layout view draws them (no shadow, edge or selection); the maps of
        ''' the frames draw at the output's resolution, their own transformation put back afterwards.</summary>
        Protected Overrides Sub DrawOutput(g As Graphics, t As DisplayTransformation)
            Dim pe = PageEnvelope()
            Dim a = t.ToDevice(pe.XMin, pe.YMax), b = t.ToDevice(pe.XMax, pe.YMin)
            g.FillRectangle(Brushes.White, a.X, a.Y, b.X - a.X, b.Y - a.Y)
            Dim maps = MapTransformations(m_elements).Distinct().ToList()
            Dim kept = maps.Select(Function(m) (m.DeviceFrame, m.Resolution)).ToList()
            Try
                maps.ForEach(Sub(m) m.Resolution = t.Resolution)
                For Each e In m_elements
                    TryCast(e, ElementBase)?.DrawOn(g, t)
                Next
            Finally
                For i = 0 To maps.Count - 1
                    maps(i).DeviceFrame = kept(i).DeviceFrame : maps(i).Resolution = kept(i).Resolution
                Next
            End Try
        End Sub

        Private Shared Iterator Function MapTransformations(elements As IEnumerable(Of IElement)) As IEnumerable(Of DisplayTransformation)
            For Each e In elements
                Dim m = TryCast(e, IMapFrame)?.Map
                If m IsNot Nothing Then Yield CType(CType(m, IActiveView).ScreenDisplay.DisplayTransformation, DisplayTransformation)
                Dim group = TryCast(e, IGroupElement)
                If group IsNot Nothing Then
                    For Each t In MapTransformations(Enumerable.Range(0, group.ElementCount).Select(Function(i) group.Element(i)))
                        Yield t
                    Next
                End If
            Next
        End Function
    End Class

    <Serializable>
    Public Class PageLayoutClass
        Inherits PageLayout
    End Class

End Namespace
