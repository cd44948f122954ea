''' <summary>
''' ArcMap command (Edit menu) that removes the legend labeler settings from the feature layer selected
''' in the table of contents.
''' </summary>
<ComClass(DeleteLegendLabelerProperties.ClassId, DeleteLegendLabelerProperties.InterfaceId, DeleteLegendLabelerProperties.EventsId), _
 ProgId("FENDEVEXLegendLabeler.DeleteLegendLabelerProperties")> _
Public NotInheritable Class DeleteLegendLabelerProperties
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "EC5E5E33-09E0-4E9D-87D0-7F17F9C46819"
    Public Const InterfaceId As String = "2514553E-78E4-4B46-A203-F6F483AAC6B2"
    Public Const EventsId As String = "B9D44F84-2A39-4CBE-BFD5-D41C3956439F"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Files the command under ArcMap's command category, so it can be found in the Customize
        ' dialog and placed on the Edit menu.
        MxCommands.Register(regKey)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub
#End Region

    Private m_application As IApplication

    Public Sub New()
        MyBase.New()
        ' m_category groups the command in the Customize dialog, and m_name is its programmatic
        ' name.
        m_category = "SelriNex Tools"
        m_caption = "Remove Legend Labeler Properties From Layer"
        m_message = "Remove Legend Labeler Properties From Layer"
        m_toolTip = m_message
        m_name = "SelriNex_RemoveLegendLabelerProperties"
    End Sub

    ''' <summary>Enabled in ArcMap; the command checks no licence level.</summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then Exit Sub
        m_application = CType(hook, IApplication)
        ' Anywhere other than ArcMap the hook is not an IMxApplication, so the command stays
        ' disabled.
        m_enabled = TypeOf hook Is IMxApplication
    End Sub

    ''' <summary>
    ''' With one feature layer selected in the table of contents that has labeler settings, asks,
    ''' then removes them.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            ' When no layer comes back, the click ends silently, without a message or a change.
            Dim pLayer As ILayer = LegendLabeler.SelectedFeatureLayer(m_application)
            If pLayer Is Nothing Then Return

            ' This check comes first, so the user is asked to confirm only when there is something
            ' to remove.
            If GetLabelerProperties(pLayer) Is Nothing Then
                MsgBox("Selected layer has no legend labeler properties!", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Nothing To Remove")
                Return
            End If

            ' Answering No leaves the layer untouched; only Yes reaches the delete.
            If MsgBox("Remove all Legend Labeler properties from layer '" & pLayer.Name & "'?", MsgBoxStyle.YesNo, "Remove Legend Labeler Properties?") = MsgBoxResult.No Then Return

            DeleteLabelerProperties(pLayer)
        Catch ex As Exception
            ' Errors are shown in a dialog rather than raised, so a failing click never passes an
            ' exception out of the command.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to delete legend labeler properties from the layer." & vbNewLine & _
                                              "The legend labeler properties were not removed from the layer.", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

End Class
