Option Strict Off
Option Explicit On


''' <summary>
''' View menu: shows the Layouts table of contents, or hides it when it is shown (Checked while shown).
''' </summary>
<ComClass(TOCCommand.ClassId, TOCCommand.InterfaceId, TOCCommand.EventsId), ProgId("DormeNia.TOCCommand")> _
Public NotInheritable Class TOCCommand
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "92C927CD-DF79-47E4-A1E2-D3CD84B8F082"
    Public Const InterfaceId As String = "6B016171-6219-4BAD-89A3-3A0B75A083E7"
    Public Const EventsId As String = "BF04E273-AC01-4C14-BE47-CB8437B8CBFC"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' The doubled braces in the format string are literal braces, so the key reads
        ' "HKEY_CLASSES_ROOT\CLSID\{" plus the GUID plus "}"; unregistering below builds the same
        ' key.
        MxCommands.Register(String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID))
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        MxCommands.Unregister(String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID))
    End Sub
#End Region

    ''' <summary>
    ''' Set only by OnCreate; it stays Nothing until the framework passes a hook, and Checked tests
    ''' it for that.
    ''' </summary>
    Private m_application As IApplication

    Public Sub New()
        MyBase.New()
        MyBase.m_category = "SelriNex"
        MyBase.m_caption = "Layouts Table Of Contents"
        MyBase.m_message = "Shows or hides the Layouts table of contents"
        MyBase.m_toolTip = "Layouts Table Of Contents"
        MyBase.m_name = "SelriNex_TOCCommand"
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then Exit Sub
        m_application = CType(hook, IApplication)
    End Sub

    ''' <summary>
    ''' The table of contents' dockable window, found by its class ID.
    ''' </summary>
    Private Function TOCDockableWindow() As IDockableWindow
        Dim pUID As New UID

        ' The UID value needs the braced form of TOCWindow's class ID, because the dockable window
        ' manager looks the window up by that ID.
        pUID.Value = "{" & TOCWindow.ClassId & "}"
        TOCDockableWindow = CType(m_application, IDockableWindowManager).GetDockableWindow(pUID)
    End Function

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            If m_application Is Nothing Then Return False
            Dim pDockableWindow As IDockableWindow = TOCDockableWindow()
            ' AndAlso stops IsVisible from being called when no window is found, so a missing
            ' window shows as unchecked.
            Return Not pDockableWindow Is Nothing AndAlso pDockableWindow.IsVisible()
        End Get
    End Property

    Public Overrides Sub OnClick()
        Dim pDockableWindow As IDockableWindow

        pDockableWindow = TOCDockableWindow()
        If pDockableWindow Is Nothing Then Exit Sub
        ' Inverting the current visibility makes one click show a hidden window or hide a shown
        ' one, and Checked then reports the new state.
        pDockableWindow.Show(Not pDockableWindow.IsVisible())
    End Sub

End Class
