' The host's dockable windows (IDockableWindowManager, IDockableWindow): each class registered in MxDockableWindows
' is created at start, given the application (OnCreate), docked in the main window's DockArea and shown.
Partial Public Class MxApplication
    Implements IDockableWindowManager

    Private ReadOnly m_dockableWindows As New List(Of DockableWindow)

    Private Sub StartDockableWindows()
        For Each t In Components.InCategory("MxDockableWindows")
            Try
                Dim def = TryCast(Activator.CreateInstance(t), IDockableWindowDef)
                If def Is Nothing Then Continue For
                def.OnCreate(Me)
                Dim window As New DockableWindow(def, t, m_form.DockArea)
                m_dockableWindows.Add(window)
                window.Show(True)
            Catch ex As Exception
                Trace.WriteLine("Dockable window " & t.FullName & " failed to start: " & ex.Message)
            End Try
        Next
    End Sub

    Private Sub StopDockableWindows()
        For Each window In m_dockableWindows
            window.Definition.OnDestroy()
        Next
        m_dockableWindows.Clear()
    End Sub

    ''' <summary>The window of the class whose "{guid}" or ProgID the UID holds; Nothing when there is none.</summary>
    Public Function GetDockableWindow(dockWindowID As UID) As IDockableWindow Implements IDockableWindowManager.GetDockableWindow
        Dim t = Components.FindType(CStr(dockWindowID.Value))
        Return m_dockableWindows.FirstOrDefault(Function(w) w.DefinitionType Is t)
    End Function
End Class

''' <summary>A dockable window: its definition's control (UserData, else the control of ChildHWND) in the dock area,
''' which is as wide as the control while it is shown and closed while no window is shown.</summary>
Public Class DockableWindow
    Implements IDockableWindow

    Private ReadOnly m_def As IDockableWindowDef
    Private ReadOnly m_type As Type
    Private ReadOnly m_control As Control
    Private ReadOnly m_dockArea As Panel
    Private m_caption As String
    Private m_visible As Boolean

    Public Sub New(def As IDockableWindowDef, type As Type, dockArea As Panel)
        m_def = def : m_type = type : m_dockArea = dockArea
        m_caption = def.Caption
        m_control = TryCast(def.UserData, Control)
        If m_control Is Nothing Then m_control = Control.FromHandle(New IntPtr(def.ChildHWND))
        m_control.Dock = DockStyle.Fill
        m_control.Visible = False
        dockArea.Controls.Add(m_control)
    End Sub

    Public ReadOnly Property Definition As IDockableWindowDef
        Get
            Return m_def
        End Get
    End Property

    Public ReadOnly Property DefinitionType As Type
        Get
            Return m_type
        End Get
    End Property

    Public Sub Show(Show As Boolean) Implements IDockableWindow.Show
        m_visible = Show
        m_control.Visible = Show
        m_dockArea.Width = If(Show, Math.Max(m_control.Width, 250), 0)
    End Sub

    Public Function IsVisible() As Boolean Implements IDockableWindow.IsVisible
        Return m_visible
    End Function

    Public Property Caption As String Implements IDockableWindow.Caption
        Get
            Return m_caption
        End Get
        Set(value As String)
            m_caption = value
        End Set
    End Property

    Public ReadOnly Property Name As String Implements IDockableWindow.Name
        Get
            Return m_def.Name
        End Get
    End Property

    Public ReadOnly Property ID As UID Implements IDockableWindow.ID
        Get
            Return New UID() With {.Value = m_type.GUID.ToString("B").ToUpperInvariant()}
        End Get
    End Property

    Public ReadOnly Property UserData As Object Implements IDockableWindow.UserData
        Get
            Return m_def.UserData
        End Get
    End Property
End Class
