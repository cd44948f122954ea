' Stands in for the host's CancelTracker coclass (Display ITrackCancel): tells a long job whether to go on. Plain and
' minimal: nothing watches the keyboard or mouse here, so only Cancel stops a job.
Namespace ESRI.ArcGIS.Display

    Public Class CancelTracker
        Implements ITrackCancel

        Private m_onClick, m_onKeyPress, m_cancelled As Boolean
        Private m_progressor As IProgressor

        Public Property CancelOnClick As Boolean Implements ITrackCancel.CancelOnClick
            Get
                Return m_onClick
            End Get
            Set(value As Boolean)
                m_onClick = value
            End Set
        End Property

        Public Property CancelOnKeyPress As Boolean Implements ITrackCancel.CancelOnKeyPress
            Get
                Return m_onKeyPress
            End Get
            Set(value As Boolean)
                m_onKeyPress = value
            End Set
        End Property

        Public Property Progressor As IProgressor Implements ITrackCancel.Progressor
            Get
                Return m_progressor
            End Get
            Set(value As IProgressor)
                m_progressor = value
            End Set
        End Property

        Public Function [Continue]() As Boolean Implements ITrackCancel.Continue
            Return Not m_cancelled
        End Function

        Public Sub Cancel() Implements ITrackCancel.Cancel
            m_cancelled = True
        End Sub
    End Class

End Namespace
