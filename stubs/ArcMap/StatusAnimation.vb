' The status bar's progress animation of the host stand-in (IStatusBar.ProgressAnimation, IAnimationProgressor): a
' marquee bar in the main window's status strip, shown while the product says it plays; it keeps its animation.
Partial Public Class MxApplication

    Private m_animation As StatusAnimation

    Public ReadOnly Property ProgressAnimation As IAnimationProgressor Implements IStatusBar.ProgressAnimation
        Get
            If m_animation Is Nothing Then m_animation = New StatusAnimation(m_form.StatusProgress)
            Return m_animation
        End Get
    End Property

End Class

Public Class StatusAnimation
    Implements IAnimationProgressor

    Private ReadOnly m_bar As ToolStripProgressBar
    Private m_animation As esriAnimations

    Public Sub New(bar As ToolStripProgressBar)
        m_bar = bar
    End Sub

    Public Property Animation As esriAnimations Implements IAnimationProgressor.Animation
        Get
            Return m_animation
        End Get
        Set(value As esriAnimations)
            m_animation = value
        End Set
    End Property

    Public Sub Show() Implements IProgressor.Show
        m_bar.Visible = True
    End Sub

    Public Sub Hide() Implements IProgressor.Hide
        m_bar.Visible = False
    End Sub

    Public Sub Play(startFrame As Integer, endFrame As Integer, repeatCount As Integer) Implements IAnimationProgressor.Play
        m_bar.Style = ProgressBarStyle.Marquee
    End Sub

    Public Sub [Stop]() Implements IAnimationProgressor.Stop
        m_bar.Style = ProgressBarStyle.Blocks
    End Sub
End Class
