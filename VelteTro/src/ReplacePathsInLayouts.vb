' Provides an ArcMap command that opens the frmReplacePaths dialog modally and, once it closes,
' makes the command with a fixed UID the current tool. The registration helpers add the class to
' ArcMap's command category. Availability depends on LicenseLevel: OnCreate sets m_enabled from it
' for an ArcMap hook, and the Enabled override checks it again on each query.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Output
Imports FENDEVEXExceptionHandler
Imports System.Diagnostics

<ComClass(ReplacePathsInLayouts.ClassId, ReplacePathsInLayouts.InterfaceId, ReplacePathsInLayouts.EventsId), _
 ProgId("VelteTro.ReplacePathsInLayouts")> _
Public NotInheritable Class ReplacePathsInLayouts
    Inherits BaseCommand

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Registration function of ArcGIS Component Category Registrar
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ArcGISCategoryRegistration(registerType)
    End Sub

    ''' <summary>
    ''' Unregistration of ArcGIS Component Category Registrar
    ''' </summary>
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    ''' <summary>
    ''' Register
    ''' </summary>
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Builds HKEY_CLASSES_ROOT\CLSID\{guid} from the type's GUID, with the outer braces in the
        ' format string giving one literal brace on each side. It then hands the key to MxCommands
        ' for ArcMap's command category.
        Dim strRegKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(strRegKey)
    End Sub

    ''' <summary>
    ''' Unregister
    ''' </summary>
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim strRegKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(strRegKey)
    End Sub

#End Region

    ''' <summary>
    ''' The ComClass attribute binds these to the class, interface and event GUIDs. ClassId is the
    ''' one that appears in the registry key.
    ''' </summary>
    Public Const ClassId As String = "A7225BE6-5CCB-43D8-BD6E-ADDD18739622"
    Public Const InterfaceId As String = "C2AFB8B6-2E6B-468C-B5CB-4D35CD47672C"
    Public Const EventsId As String = "75CDAF10-D437-42B1-AC25-399CC7A73BA3"

    Private m_application As IApplication

    Public Sub New()
        m_category = "SelriNex Tools"  'localizable text 
        m_caption = "Replace Dataset Paths in Layouts..."  'localizable text 
        m_message = "Replace dataset paths in all layouts stored in MXD."  'localizable text
        m_toolTip = "Replace Dataset Paths in Layouts..."  'localizable text 
        m_name = "SelriNex_ReplacePathsInLayouts"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            Dim bitmapResourceName As String = "ReplacePathsInLayouts.bmp"
            m_bitmap = New Bitmap(Me.GetType, bitmapResourceName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If hook Is Nothing Then
            Exit Sub
        End If

        m_application = hook

        ' Under ArcMap, a LicenseLevel result below 1 still disables the command. The Boolean
        ' passed in starts as False.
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
    ''' Recomputed from LicenseLevel each time ArcMap asks, without regard to the hook type. The
    ''' m_enabled value set in OnCreate is not read here.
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
            ' A new form is made on each click and disposed as soon as ShowDialog returns, because
            ' a form shown modally is hidden, not disposed, when closed.
            Dim searchForm As New frmReplacePaths

            ' Visual styles are turned on before the form is shown, so its controls use the themed
            ' look.
            System.Windows.Forms.Application.EnableVisualStyles()
            searchForm.ShowDialog()
            searchForm.Dispose()
            Dim toolID As IUID = New UIDClass
            ' After the dialog closes, the command with this fixed UID is looked up in the
            ' document's command bars and made current if found.
            toolID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            activeTool = m_application.Document.CommandBars.Find(toolID, False, False)

            If Not activeTool Is Nothing Then
                m_application.CurrentTool = activeTool
            End If
        Catch ex As Exception
            ' Errors from creating or showing the form, or from the tool lookup, end up in this
            ' dialog.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the replace paths dialog." & ControlChars.NewLine, "", "", ex, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.[Default])
        End Try
    End Sub

    ''' <summary>
    ''' Has no Return, so it yields the Boolean default False.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
        End Get
    End Property
End Class
