Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.ArcCatalog
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Output
Imports System.Diagnostics
Imports ESRI.ArcGIS.OutputUI
Imports ESRI.ArcGIS.AxControls
Imports ESRI.ArcGIS.Display
Imports FENDEVEXExceptionHandler

''' <summary>
''' COM-visible ArcMap command that opens the modal page preview dialog. It checks no licence level.
''' </summary>
<ComClass(PreviewPages.ClassId, PreviewPages.InterfaceId, PreviewPages.EventsId)> _
<ProgId("VelteTro.PreviewPages")> _
Public NotInheritable Class PreviewPages
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' ComClass above takes it as the type's GUID, from which registration builds its key.
    ''' </summary>
    Public Const ClassId As String = "93C1B876-34ED-4A5A-8094-512CF3D3CAE7"
    Public Const InterfaceId As String = "7008719E-BB9A-4FFC-B4E5-FED7C3A36C0B"
    Public Const EventsId As String = "7AC720C7-0663-4C7F-96F0-BCC7274090EA"
#End Region

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call

    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call

    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces produce literal braces around the GUID in the key.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)

    End Sub

#End Region
#End Region
    Private m_application As IApplication

    Public Sub New()
        MyBase.New()

        ' Create the bitmap for the tool and enter information about the tool:
        '   "category", "caption", "tooltip", and "message" are set in the base class (MyBase)

        ' Category
        m_category = "SelriNex Tools"

        ' Caption
        m_caption = "Preview Pages..."

        ' Message
        m_message = "Shows dialog allowing the user to flip through layout pages."

        ' ToolTip
        m_toolTip = "Preview pages of a multi-page layout."

        ' Name
        m_name = "SelriNex_PreviewPages"

        Try
            ' Retrieve the bitmap resource
            Dim rname As String = "PreviewPages.bmp"
            ' If the bitmap resource is absent, the command still loads, only without an image.
            m_bitmap = New Bitmap(Me.GetType, rname)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        ' With no hook nothing is stored, so a later click fails inside OnClick and ends in its
        ' error dialog.
        If Not hook Is Nothing Then
            m_application = CType(hook, IApplication)

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                m_enabled = True
            Else
                m_enabled = False
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            ' Always enabled; no licence level is required.
            Return True
        End Get
    End Property

    Public Overrides Sub OnClick()
        Try
            Dim pPreviewDlg As frmPreviewSeries
            pPreviewDlg = New frmPreviewSeries
            ' Called before ShowDialog creates the form's window handles, so the dialog's controls
            ' draw with visual styles.
            System.Windows.Forms.Application.EnableVisualStyles()
            ' Blocks until the dialog closes, so the tool switch below runs only afterwards.
            pPreviewDlg.ShowDialog()
            pPreviewDlg.Dispose()

            'Switch back to selection tool
            Dim pUID As IUID = New UIDClass()
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            Dim pCmdItem As ICommandItem
            ' If no command bar holds this command, the current tool is left unchanged.
            pCmdItem = m_application.Document.CommandBars.Find(pUID, False, False)
            ' set this current command as the new current tool
            If Not (pCmdItem Is Nothing) Then
                m_application.CurrentTool = pCmdItem
            End If
        Catch ex As Exception
            ' A failure while opening the dialog or switching tools ends here, and the current
            ' tool may stay as it was.
            FENDEVEXExceptionHandler.HandledExceptionManager.ShowDialog( _
               "An error has occured while attempting to open the preview dialog." & vbCrLf, _
               , , ex, , , )
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
