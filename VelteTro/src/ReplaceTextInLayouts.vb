' Provides an ArcMap command that shows the frmReplaceText form as a modal dialog, disposes it,
' and then makes the command with a fixed UID the current tool. Its COM hooks register it in
' ArcMap's command category. Its availability comes from LicenseLevel, both at creation and on
' every Enabled query.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Output
Imports FENDEVEXExceptionHandler

''' <summary>
''' ProgId is the name
''' COM clients use to create this command.
''' </summary>
<ComClass(ReplaceTextInLayouts.ClassId, ReplaceTextInLayouts.InterfaceId, ReplaceTextInLayouts.EventsId), _
    ProgId("VelteTro.ReplaceTextInLayouts")> _
Public NotInheritable Class ReplaceTextInLayouts
    Inherits BaseCommand

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    ''' <summary>
    ''' The format string's outer braces wrap the type's GUID in literal braces, giving
    ''' HKEY_CLASSES_ROOT\CLSID\{guid}. MxCommands files that key under the ArcMap command category,
    ''' and unregistration builds the same key.
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(sKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(sKey)

    End Sub

#End Region
    ''' <summary>
    ''' These three feed the ComClass attribute. ClassId becomes registerType.GUID in the helpers
    ''' above.
    ''' </summary>
    Public Const ClassId As String = "7C9C1A8B-FDBF-4186-BF0E-AF0D0A0E5653"
    Public Const InterfaceId As String = "CC65377B-22EC-4403-B35A-C4C569D81C62"
    Public Const EventsId As String = "BA2E8388-14EA-46F8-B3F3-CE64DF1D97D1"

    Private m_application As IApplication

    Public Sub New()
        m_category = "SelriNex Tools"
        m_caption = "Search and Replace Text in Layouts..."   'localizable text 
        m_message = "Search and Replace Text in Layouts."  'localizable text
        m_toolTip = "Search and Replace Text in Layouts..."  'localizable text 
        m_name = "SelriNex_ReplaceTextInLayouts"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            Dim bitmapResourceName As String = "ReplaceTextInLayouts.bmp"
            m_bitmap = New Bitmap(Me.GetType, bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then
            Exit Sub
        End If

        ' Kept for OnClick, which reads the document and sets the current tool through it.
        m_application = hook

        ' Enabled only under ArcMap with a LicenseLevel of at least 1; any other host disables it.
        If TypeOf hook Is IMxApplication Then
            Dim level As Boolean = False
            If LicenseLevel(level) < 1 Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Evaluated on each query from LicenseLevel alone, without the hook test made in OnCreate.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim level As Boolean = False
            If LicenseLevel(level) < 1 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public Overrides Sub OnClick()
        Try
            Dim activeTool As ICommandItem
            ' A new form for each click, released by Dispose once the modal ShowDialog returns.
            Dim searchForm As New frmReplaceText

            ' Visual styles are enabled before showing, so the dialog's controls render themed.
            System.Windows.Forms.Application.EnableVisualStyles()
            searchForm.ShowDialog()
            searchForm.Dispose()

            ' The current tool is set from a fixed UID after the dialog closes. If the command
            ' bars lack that command, the current tool stays as it was.
            Dim toolID As IUID = New UIDClass
            toolID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            activeTool = m_application.Document.CommandBars.Find(toolID, False, False)

            If Not activeTool Is Nothing Then
                m_application.CurrentTool = activeTool
            End If
        Catch ex As Exception
            ' Any exception in the click path is shown in this dialog instead of reaching ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the replace text dialog." & ControlChars.NewLine, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.[Default])
        End Try
    End Sub
    ''' <summary>
    ''' Returns False, the Boolean default, because the getter has no Return.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property
End Class
