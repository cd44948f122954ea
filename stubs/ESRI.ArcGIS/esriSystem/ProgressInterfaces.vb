' Stands in for the host's ESRI.ArcGIS.esriSystem progress interfaces: the status bar's progress animation and the
' cancel tracker a long job polls.
Namespace ESRI.ArcGIS.esriSystem

    Public Enum esriAnimations
        esriAnimationDrawing = 1
    End Enum

    Public Interface IProgressor
        Sub Show()
        Sub Hide()
    End Interface

    Public Interface IAnimationProgressor
        Inherits IProgressor
        Property Animation As esriAnimations
        Sub Play(startFrame As Integer, endFrame As Integer, repeatCount As Integer)
        Sub [Stop]()
    End Interface

    Public Interface ITrackCancel
        Property CancelOnClick As Boolean
        Property CancelOnKeyPress As Boolean
        Property Progressor As IProgressor
        Function [Continue]() As Boolean
        Sub Cancel()
    End Interface

End Namespace
