''' <summary>
''' ArcMap command (Tools menu) that adds legend labeler settings to the feature layer selected in the
''' table of contents, or edits those it has.
''' </summary>
<ComClass(LegendLabeler.ClassId, LegendLabeler.InterfaceId, LegendLabeler.EventsId), _
 ProgId("FENDEVEXLegendLabeler.LegendLabeler")> _
Public NotInheritable Class LegendLabeler
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "E9B387EB-E89F-4965-BB6B-62E8AD60B3F3"
    Public Const InterfaceId As String = "B5A8A03A-3399-488A-981B-FBE50D2F6548"
    Public Const EventsId As String = "B3A509C6-A9E0-4CA4-922C-CDCC1E45CF85"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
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
        m_category = "SelriNex Tools"
        m_caption = "Legend Labeler"
        m_message = "Legend Labeler"
        m_toolTip = m_message
        m_name = "SelriNex_LegendLabeler"
    End Sub

    ''' <summary>Enabled in ArcMap; the command checks no licence level.</summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then Exit Sub
        m_application = CType(hook, IApplication)
        m_enabled = TypeOf hook Is IMxApplication
    End Sub

    ''' <summary>
    ''' With one feature layer selected in the table of contents, edits its labeler settings (new
    ''' ones where it has none) on a page with one row per setting; OK keeps them on the layer.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            Dim pLayer As ILayer = SelectedFeatureLayer(m_application)
            If pLayer Is Nothing Then Return

            Dim pObjects As ISet = New ESRI.ArcGIS.esriSystem.Set
            pObjects.Add(pLayer)
            Dim pSheet As IComPropertySheet = New ComPropertySheet
            pSheet.Title = "Legend Labeler Properties - " & pLayer.Name
            pSheet.HideHelpButton = True
            pSheet.AddPage(New LegendLabelerPropertyPage)
            pSheet.EditProperties(pObjects, m_application.hWnd)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to edit the legend labeler properties of the layer." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>The feature layer selected in the table of contents; Nothing (the user told why) when there is none.</summary>
    Friend Shared Function SelectedFeatureLayer(ByVal pApplication As IApplication) As ILayer
        Dim pLayer As ILayer = CType(pApplication.Document, IMxDocument).SelectedLayer

        SelectedFeatureLayer = Nothing
        If pLayer Is Nothing Then
            MsgBox("You must select a single layer in the table of contents to use this tool!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Select a Layer")
        ElseIf Not TypeOf pLayer Is IFeatureLayer Then
            MsgBox("You must select a single feature layer in the table of contents to use this tool!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Select a Feature Layer")
        Else
            SelectedFeatureLayer = pLayer
        End If
    End Function

End Class
