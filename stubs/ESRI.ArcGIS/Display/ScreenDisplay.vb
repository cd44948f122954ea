' Stands in for the host's ScreenDisplay (Display): a view's window and its transformation; DrawPolygon draws straight
' onto the window with the symbol set.
Namespace ESRI.ArcGIS.Display

    <Serializable>
    Public Class ScreenDisplay
        Implements IScreenDisplay

        Private ReadOnly m_transformation As New DisplayTransformation()
        <NonSerialized> Private m_hWnd As Integer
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

        ''' <summary>The views draw on their own Graphics and text is measured without a device context, so there is
        ''' nothing to prepare or release.</summary>
        Public Sub StartDrawing(hDC As Integer, cacheID As Short) Implements IDisplay.StartDrawing
        End Sub

        Public Sub FinishDrawing() Implements IDisplay.FinishDrawing
        End Sub

        Public Sub SetSymbol(sym As ISymbol) Implements IScreenDisplay.SetSymbol
            m_symbol = sym
        End Sub

        ''' <summary>Draws the polygon with the symbol set onto the view's window, when it has one.</summary>
        Public Sub DrawPolygon(polygon As IGeometry) Implements IScreenDisplay.DrawPolygon
            Dim sym = TryCast(m_symbol, SymbolBase)
            Dim window = If(m_hWnd = 0, Nothing, Control.FromHandle(New IntPtr(m_hWnd)))
            If sym Is Nothing OrElse window Is Nothing Then Return
            Using g = window.CreateGraphics()
                sym.DrawOn(g, polygon, m_transformation)
            End Using
        End Sub
    End Class

End Namespace
