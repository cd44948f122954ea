' Stands in for the host's ScreenDisplay (Display): a view's window and its transformation; StartDrawing to
' FinishDrawing draw straight onto the window with the symbol set.
Namespace ESRI.ArcGIS.Display

    <Serializable>
    Public Class ScreenDisplay
        Implements IScreenDisplay

        Private ReadOnly m_transformation As New DisplayTransformation()
        <NonSerialized> Private m_hWnd As Integer
        <NonSerialized> Private m_graphics As Graphics
        <NonSerialized> Private m_symbol As ISymbol

        Public ReadOnly Property DisplayTransformation As IDisplayTransformation Implements IDisplay.DisplayTransformation
            Get
                Return m_transformation
            End Get
        End Property

        ''' <summary>No device context is held between drawings.</summary>
        Public ReadOnly Property hDC As Integer Implements IDisplay.hDC
            Get
                Return 0
            End Get
        End Property

        Public Property hWnd As Integer Implements IScreenDisplay.hWnd
            Get
                Return m_hWnd
            End Get
            Set(value As Integer)
                m_hWnd = value
            End Set
        End Property

        ''' <summary>Draws onto the view's window (when it has one) until FinishDrawing.</summary>
        Public Sub StartDrawing(hDC As Integer, cacheID As Short) Implements IScreenDisplay.StartDrawing
            Dim window = If(m_hWnd = 0, Nothing, Control.FromHandle(New IntPtr(m_hWnd)))
            m_graphics = window?.CreateGraphics()
        End Sub

        Public Sub SetSymbol(sym As ISymbol) Implements IScreenDisplay.SetSymbol
            m_symbol = sym
        End Sub

        Public Sub DrawPolygon(polygon As IGeometry) Implements IScreenDisplay.DrawPolygon
            Dim sym = TryCast(m_symbol, SymbolBase)
            If m_graphics Is Nothing OrElse sym Is Nothing Then Return
            sym.DrawOn(m_graphics, polygon, m_transformation)
        End Sub

        Public Sub FinishDrawing() Implements IScreenDisplay.FinishDrawing
            m_graphics?.Dispose()
            m_graphics = Nothing
        End Sub
    End Class

End Namespace
