' Defines three ArcMap toolbar commands. Each is a COM-registered BaseCommand that ArcMap creates,
' hands itself to through OnCreate, polls through Enabled and runs through OnClick. Every command
' is gated by the level returned from Common_Functions.LicenseLevel: editing section properties
' needs Administrator, and the two export commands need at least Limited. Each OnClick shows a
' modal dialog, disposes it, then looks up a fixed command UID in the document's command bars and
' makes it ArcMap's current tool. The section command also reads the selection held by a
' DormeNiaManager and the section data held by a FENDEVEXBookLayoutManager, so OnCreate must run
' before its Enabled or OnClick.
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.OutputUI
Imports ESRI.ArcGIS.AxControls
Imports System.ComponentModel
Imports DormeNia
Imports FENDEVEXBookLayouts
Imports FENDEVEXExceptionHandler

#Region "SelriNex ArcMapCommands"
''' <summary>
''' Command that opens frmSectionProperties for the section currently selected in the Layouts table
''' of contents. It is available only at Administrator license level and only while the current
''' selection type is "Section".
''' </summary>
<ComClass(EditSectionProperties.ClassId, EditSectionProperties.InterfaceId, EditSectionProperties.EventsId), ProgId("VelteTro.EditSectionProperties")> _
Public NotInheritable Class EditSectionProperties
    Inherits BaseCommand
    ''' <summary>
    ''' COM class, interface and events GUIDs passed to the ComClass attribute. Registration writes
    ''' the class GUID into the CLSID key, so changing these makes ArcMap see a different component.
    ''' </summary>
    Public Const ClassId As String = "E0CED9AB-1EC9-4360-AF6C-0B1127DCB4A7"
    Public Const InterfaceId As String = "32BBD2B4-99EF-40AD-A8D9-EC9E00FA030F"
    Public Const EventsId As String = "1D5A22EA-05E8-448A-82D3-A729E6ADDA18"
    ''' <summary>
    ''' Host application received in OnCreate; OnClick uses it after the dialog closes to change the
    ''' current tool.
    ''' </summary>
    Private m_application As IApplication
    ''' <summary>
    ''' Source of the current Layouts TOC selection (CurrentType and CurrentKey). It is created in
    ''' OnCreate and stays Nothing until then.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNiaManager
    ''' <summary>
    ''' Supplies the stored property set and display name of a section, looked up by the key from
    ''' the TOC manager.
    ''' </summary>
    Private m_pBookLayoutManager As FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Invoked during .NET COM registration of the assembly; adds the class to the ArcMap commands
    ''' category so it can be placed on toolbars.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    'Register the COM class with ESRI categories

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Get the GUID for the COM object
        Dim sGuid As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        'Register with the most appropraite category
        MxCommands.Register(sGuid)

    End Sub

    ''' <summary>
    ''' Builds the same CLSID key path used at registration, e.g.
    ''' HKEY_CLASSES_ROOT\CLSID\{E0CED9AB-1EC9-4360-AF6C-0B1127DCB4A7} for this class. The tripled
    ''' braces in the format string emit literal braces around the GUID.
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        'Get the GUID for the COM object
        Dim sGuid As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        'Un-Register with the most appropriate category
        MxCommands.Unregister(sGuid)

    End Sub
#End Region
#Region "Constructor"

    ''' <summary>
    ''' Sets the category, caption, status message, tooltip and name ArcMap shows for the command;
    ''' m_name must stay unique among commands.
    ''' </summary>
    Public Sub New()
        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "Section Properties..."
        MyBase.m_message = "Shows dialog allowing the user to modify the selected section's properties."
        MyBase.m_toolTip = "Edit Section Properties"    ' localizable text
        MyBase.m_name = "SelriNex_EditSectionProperties" 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            Dim bitmapResourceName As String = "EditSectionProperties.bmp"

            ' Loads the icon from an embedded resource resolved relative to this type's namespace.
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)

        Catch ex As Exception
            ' A missing or unreadable resource is only written to the trace output, so the command
            ' is still created, just without a bitmap.
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' ArcMap passes itself as the hook. A Nothing hook returns early and leaves every field unset.
    ''' m_enabled is computed once here from the host type and the license level, but the Enabled
    ''' override below recomputes availability on every query.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then Exit Sub
        m_application = CType(hook, IApplication)
        ' Both managers are created per command instance here, before any Enabled poll or click
        ' can use them.
        m_pTOCLayoutsManager = New DormeNiaManager
        m_pBookLayoutManager = New FENDEVEXBookLayouts.FENDEVEXBookLayoutManager
        'Disable if it is not ArcMap Map Document:
        If TypeOf hook Is IMxApplication Then
            Dim bolNeedAdmin As Boolean = False
            ' License levels are compared by their enum order, so any level below Administrator
            ' disables the command.
            If Common_Functions.LicenseLevel(bolNeedAdmin) < FENDEVEXLicenseLevels.Administrator Then
                MyBase.m_enabled = False
            Else
                MyBase.m_enabled = True
            End If
        Else
            MyBase.m_enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Polled by ArcMap to grey out the button. It rereads the license level on each poll and also
    ''' requires the TOC selection type to equal "Section" exactly.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bolNeedAdmin As Boolean = False
            If Common_Functions.LicenseLevel(bolNeedAdmin) < FENDEVEXLicenseLevels.Administrator Then
                Return False
            End If
            If m_pTOCLayoutsManager.CurrentType <> "Section" Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Repeats the section check so that a click without a section selected shows a warning instead
    ''' of opening the dialog.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            If m_pTOCLayoutsManager.CurrentType <> "Section" Then
                MsgBox("To use this command select a section heading of a map book in the Layouts table of contents!", MsgBoxStyle.Exclamation, "Must Select Section In Book Layouts")
                Exit Sub
            End If

            Dim ICmdItem As ICommandItem

            Dim dlgEditSectionProperties As New frmSectionProperties
            ' The dialog is told which section it edits through the same key used below to fetch
            ' that section's properties and name.
            dlgEditSectionProperties.SectionKey = m_pTOCLayoutsManager.CurrentKey

            Dim pOC As IObjectCopy = New ObjectCopyClass
            ' The section's property set is copied through IObjectCopy before being handed to the
            ' dialog. Edits made in the dialog therefore act on the copy, not on the instance
            ' returned by SectionProperties.
            Dim pDestPS As IPropertySet = pOC.Copy(m_pBookLayoutManager.SectionProperties(m_pTOCLayoutsManager.CurrentKey))
            dlgEditSectionProperties.SectionProperties = pDestPS
            ' Title example: a section named Index gives "Section Properties - Index".
            dlgEditSectionProperties.Text = "Section Properties - " & m_pBookLayoutManager.SectionName(m_pTOCLayoutsManager.CurrentKey)
            Application.EnableVisualStyles()
            ' Modal call: execution waits here until the dialog closes, and then the form is
            ' disposed.
            dlgEditSectionProperties.ShowDialog()
            dlgEditSectionProperties.Dispose()

            Dim ToolID As IUID = New UID
            ToolID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            ' Searches all command bars for the fixed command UID, without recursing or creating
            ' it.
            ICmdItem = m_application.Document.CommandBars.Find(ToolID, False, False)
            ' If the command is found, it becomes the active tool. Otherwise the current tool is
            ' left unchanged.
            If Not ICmdItem Is Nothing Then m_application.CurrentTool = ICmdItem

        Catch ex As Exception
            ' Any exception from the steps above is shown to the user through
            ' HandledExceptionManager instead of propagating to ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the section properties dialog." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Always reports unchecked, so the button never shows a pressed state.
            Return False
        End Get
    End Property
End Class


''' <summary>
''' Command that opens frmExport. It is available in ArcMap at Limited license level or above and,
''' unlike the section command, does not depend on any TOC selection.
''' </summary>
<ComClass(Export.ClassId, Export.InterfaceId, Export.EventsId), ProgId("VelteTro.Export")> _
Public NotInheritable Class Export
    Inherits BaseCommand
    Public Const ClassId As String = "D818AADB-31FA-4A2D-98CB-7460C994DD30"
    Public Const InterfaceId As String = "3DEFD743-826F-4492-A193-B96403DDF6B7"
    Public Const EventsId As String = "ED1EAE58-5EE8-4CCB-9313-6BE0019FD3B4"
    Private m_application As IApplication
    Private m_pTOCLayoutsManager As DormeNiaManager
#Region "COM Registration Function(s)"
    <ComVisible(False), ComRegisterFunction()> _
    Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub
    <ComVisible(False), ComUnregisterFunction()> _
    Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    'Register the COM class with ESRI categories

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Get the GUID for the COM object
        Dim sGuid As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        'Register with the most appropraite category
        MxCommands.Register(sGuid)

    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        'Get the GUID for the COM object
        Dim sGuid As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        'Un-Register with the most appropriate category
        MxCommands.Unregister(sGuid)

    End Sub
#End Region
    ''' <summary>
    ''' Sets the texts ArcMap shows for the export command, under the same category as the other
    ''' commands.
    ''' </summary>
    Public Sub New()
        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "Export..."
        MyBase.m_message = "Shows dialog allowing the user to export map books and map series."
        MyBase.m_toolTip = "Export pages"    ' localizable text
        MyBase.m_name = "SelriNex_Export" 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            Dim bitmapResourceName As String = "*.bmp"

        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same host-type and license gating as the section command, but with Limited as the
    ''' minimum level.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then Exit Sub
        m_application = CType(hook, IApplication)
        m_pTOCLayoutsManager = New DormeNiaManager
        'Disable if it is not ArcMap Map Document:
        If TypeOf hook Is IMxApplication Then
            Dim bolNeedAdmin As Boolean = False
            ' Any level that compares below Limited in the enum order disables the command.
            If Common_Functions.LicenseLevel(bolNeedAdmin) < FENDEVEXLicenseLevels.Limited Then
                MyBase.m_enabled = False
            Else
                MyBase.m_enabled = True
            End If
        Else
            MyBase.m_enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Availability depends only on the license level, which is rechecked on each poll.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bolNeedAdmin As Boolean = False
            If Common_Functions.LicenseLevel(bolNeedAdmin) < FENDEVEXLicenseLevels.Limited Then
                Return False
            End If
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Shows the export dialog modally and disposes it once it closes.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try

            Dim ICmdItem As ICommandItem

            Dim dlgExport As New frmExport
            Application.EnableVisualStyles()
            dlgExport.ShowDialog()
            dlgExport.Dispose()
            Dim ToolID As IUID = New UID
            ToolID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            ' After the dialog closes, activates the same fixed tool as the other commands if the
            ' command bars contain it.
            ICmdItem = m_application.Document.CommandBars.Find(ToolID, False, False)
            If Not ICmdItem Is Nothing Then m_application.CurrentTool = ICmdItem

        Catch ex As Exception
            ' Failures are reported through HandledExceptionManager with an export-specific
            ' message.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the export dialog." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property
End Class

''' <summary>
''' Command that opens frmExportLayoutstoMXDs, captioned as preparing layouts for ArcGIS Pro. It is
''' gated like Export, at Limited license level.
''' </summary>
<ComClass(ExportLayoutsToMXDs.ClassId, ExportLayoutsToMXDs.InterfaceId, ExportLayoutsToMXDs.EventsId), ProgId("VelteTro.ExportLayoutsToMXDs")> _
Public NotInheritable Class ExportLayoutsToMXDs
    Inherits BaseCommand
    Public Const ClassId As String = "784B92F3-D378-4545-A57F-8B62F265BCCD"
    Public Const InterfaceId As String = "99DECA91-E50B-430F-9EAB-0FF3F0760C0B"
    Public Const EventsId As String = "8A3E6D9C-6FC7-4D8D-A691-5F0E039BE87D"
    ''' <summary>
    ''' Host application set in OnCreate; OnClick needs it for the tool switch, so a click before
    ''' OnCreate would fail inside the Try.
    ''' </summary>
    Private m_application As IApplication
#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    'Register the COM class with ESRI categories

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Get the GUID for the COM object
        Dim sGuid As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        'Register with the most appropraite category
        MxCommands.Register(sGuid)

    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        'Get the GUID for the COM object
        Dim sGuid As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        'Un-Register with the most appropriate category
        MxCommands.Unregister(sGuid)

    End Sub
#End Region
    Public Sub New()
        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "Prepare SelriNex Layouts for ArcGIS Pro..."
        MyBase.m_message = "Prepare SelriNex Layouts for ArcGIS Pro."
        MyBase.m_toolTip = "Prepare SelriNex Layouts for ArcGIS Pro..."    ' localizable text
        MyBase.m_name = "SelriNex_ExportLayoutsToMXDs" 'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            Dim bitmapResourceName As String = "ReplaceTextInLayouts.bmp"

        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the host application and sets m_enabled from the host type and license level. Unlike
    ''' the other two commands, no manager objects are created.
    ''' </summary>
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then Exit Sub
        m_application = CType(hook, IApplication)

        'Disable if it is not ArcMap Map Document:
        If TypeOf hook Is IMxApplication Then
            Dim bolNeedAdmin As Boolean = False
            If Common_Functions.LicenseLevel(bolNeedAdmin) < FENDEVEXLicenseLevels.Limited Then
                MyBase.m_enabled = False
            Else
                MyBase.m_enabled = True
            End If
        Else
            MyBase.m_enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Rechecks only the license level on each poll, with the same Limited threshold used in
    ''' OnCreate.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bolNeedAdmin As Boolean = False
            If Common_Functions.LicenseLevel(bolNeedAdmin) < FENDEVEXLicenseLevels.Limited Then
                Return False
            End If
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Shows the layout export dialog modally, disposes it, then switches to the fixed tool when
    ''' the command bars contain it.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            Dim ICmdItem As ICommandItem

            Dim dlgExportLayouts As New frmExportLayoutstoMXDs
            Application.EnableVisualStyles()
            dlgExportLayouts.ShowDialog()
            dlgExportLayouts.Dispose()

            Dim ToolID As IUID = New UID
            ToolID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            ICmdItem = m_application.Document.CommandBars.Find(ToolID, False, False)
            If Not ICmdItem Is Nothing Then m_application.CurrentTool = ICmdItem
        Catch ex As Exception
            ' Any failure while opening the dialog or switching tools is reported to the user
            ' rather than raised to ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the export layouts dialog." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            ' Always unchecked; the command acts as a plain button.
            Return False
        End Get
    End Property
End Class
#End Region
