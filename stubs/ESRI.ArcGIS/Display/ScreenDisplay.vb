' Stands in for the host's ScreenDisplay (Display): a view's window and its transformation.
Namespace ESRI.ArcGIS.Display

    <Serializable>
    Public Class ScreenDisplay
        Implements IScreenDisplay

        Private ReadOnly m_transformation As New DisplayTransformation()
        <NonSerialized> Private m_hWnd As Integer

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
    End Class

End Namespace
