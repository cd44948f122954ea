' Stands in for the host's status-bar progress animation (esriSystem IAnimationProgressor): it keeps whether it is
' shown and playing, and its animation.
Namespace ESRI.ArcGIS.esriSystem

    Public Class AnimationProgressor
        Implements IAnimationProgressor

        Private m_animation As esriAnimations

        Public ReadOnly Property Visible As Boolean
        Public ReadOnly Property Playing As Boolean

        Public Property Animation As esriAnimations Implements IAnimationProgressor.Animation
            Get
                Return m_animation
            End Get
            Set(value As esriAnimations)
                m_animation = value
            End Set
        End Property

        Public Sub Show() Implements IProgressor.Show
            _Visible = True
        End Sub

        Public Sub Hide() Implements IProgressor.Hide
            _Visible = False
        End Sub

        Public Sub Play(Optional delay As Integer = 0, Optional firstFrame As Integer = -1, Optional lastFrame As Integer = -1) Implements IAnimationProgressor.Play
            _Playing = True
        End Sub

        Public Sub [Stop]() Implements IAnimationProgressor.Stop
            _Playing = False
        End Sub
    End Class

End Namespace
