Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.OutputUI
Imports FENDEVEXExceptionHandler
Imports FENDEVEXLocator

''' <summary>
''' ArcMap command that removes series locator properties from the one data frame selected on the
''' layout. It first checks the view, the selection and the frame's existing properties, then asks
''' the user to confirm.
''' </summary>
<ComClass(DelLocatorMapProps.ClassId, DelLocatorMapProps.InterfaceId, DelLocatorMapProps.EventsId)> _
<ProgId("VelteTro.DelLocatorMapProps")> _
Public NotInheritable Class DelLocatorMapProps
    Inherits BaseCommand

    ''' <summary>
    ''' These three GUIDs give the class, its COM interface and its events fixed identities through
    ''' ComClass. Changing one changes the identity that registration records.
    ''' </summary>
    Public Const ClassId As String = "BF6FE2FF-7760-4BD1-8AEB-21DE126D7160"
    Public Const InterfaceId As String = "26E9A831-86EA-41C0-911E-16E41D05F4F2"
    Public Const EventsId As String = "940B8EE3-9071-49D2-BFA6-972827239F75"

    Private m_application As IApplication
    ''' <summary>
    ''' Created in OnCreate. OnClick uses it both to test the selected frame and to strip that
    ''' frame's locator properties.
    ''' </summary>
    Private m_pSeriesLocatorManager As FENDEVEXSeriesLocatorManager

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

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The tripled braces produce literal braces around the GUID, e.g.
        ' HKEY_CLASSES_ROOT\CLSID\{BF6FE2FF-7760-4BD1-8AEB-21DE126D7160} for this class.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Files that CLSID key under the ArcMap commands component category so ArcMap can list the
        ' command.
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)

    End Sub

#End Region

    ''' <summary>
    ''' Fills the BaseCommand text fields (category, caption, status message, tooltip and unique
    ''' command name).
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_category = "SelriNex Tools"
        m_caption = "Remove Locator Properties From Data Frame"
        m_message = "Remove Locator Properties From Data Frame"
        m_toolTip = "Remove Locator Properties From Data Frame"
        m_name = "SelriNex_RemoveSeriesLocatorProperties"


        Try
            Dim bitmapResourceName As String = "DelMapLocator.bmp"
            ' Loads the embedded bitmap resource located beside this type. If that fails, the
            ' error is only traced and construction still succeeds, without an icon.
            m_bitmap = New System.Drawing.Bitmap(Me.GetType(), bitmapResourceName)

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        ' With no hook, the application and manager fields stay Nothing.
        If hook Is Nothing Then Exit Sub
        m_application = hook
        m_pSeriesLocatorManager = New FENDEVEXSeriesLocatorManager


        ' Starts enabled only when hosted by ArcMap and LicenseLevel returns 1 or more.
        If TypeOf hook Is IMxApplication Then
            Dim bSeverityLevel As Boolean
            If LicenseLevel(bSeverityLevel) < 1 Then
                m_enabled = False
            Else
                m_enabled = True
            End If
        Else
            m_enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Calls LicenseLevel again on every query instead of reading m_enabled, so a level below 1
    ''' disables the command whatever OnCreate decided.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim bSeverityLevel As Boolean
            If LicenseLevel(bSeverityLevel) < 1 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each guard below shows a message and exits before anything is changed. Removal happens only
    ''' after every check passes and the user confirms.
    ''' </summary>
    Public Overrides Sub OnClick()
        Try
            Dim pMxDocument As IMxDocument
            Dim commandItem As ICommandItem

            Dim sMsg As String

            Dim pGraphicsContainer As IGraphicsContainer
            Dim pGraphicsContainerSelect As IGraphicsContainerSelect

            Dim pSelectedElement As IElement
            Dim pMapFrame As IMapFrame

            pMxDocument = m_application.Document


            '''''Check to see if data view is active'''''
            If Not TypeOf pMxDocument.ActivatedView Is IPageLayout Then
                MsgBox("You must switch from Data View to Layout View and select a data frame on the layout to use this tool!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Layout View Only")
                Exit Sub
            End If

            pGraphicsContainer = pMxDocument.PageLayout
            If pGraphicsContainer Is Nothing Then Exit Sub
            pGraphicsContainerSelect = pGraphicsContainer

            ' Both zero and several selected elements are refused. Exactly one is required.
            If pGraphicsContainerSelect.ElementSelectionCount <> 1 Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Select an Element")
                Exit Sub
            End If

            pSelectedElement = pGraphicsContainerSelect.SelectedElement(0)

            If Not TypeOf pSelectedElement Is IMapFrame Then
                MsgBox("You must select a single data frame (map window) on the layout to use this tool!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Select an Data Frame")
                Exit Sub
            End If


            pMapFrame = pSelectedElement
            ' Frames the manager does not recognise as locator frames are refused, so removal is
            ' only attempted where properties exist.
            If m_pSeriesLocatorManager.IsSeriesLocatorFrame(pMapFrame) = False Then
                MsgBox("Selected data frame has no Locator properties!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Nothing To Remove")
                Exit Sub
            End If

            sMsg = ""
            sMsg = sMsg & "Remove all Series Locator properties from Data Frame?"

            Dim response As Object
            ' Any answer other than No goes on to removal.
            response = MsgBox(sMsg, MsgBoxStyle.YesNo, "Remove Locator Properties?")

            ''''''check to see if user chose to continue'''''
            If response = MsgBoxResult.No Then
                Exit Sub
            End If

            m_pSeriesLocatorManager.RemoveLocatorProperties(pMapFrame)

            'reset the current tool
            Dim pUid As IUID
            ' Looks up the command with this fixed UID on the document's command bars. If found,
            ' it becomes the current tool; otherwise the current tool is left unchanged.
            pUid = New UIDClass
            pUid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            commandItem = m_application.Document.CommandBars.Find(pUid, False, False)
            If Not commandItem Is Nothing Then
                m_application.CurrentTool = commandItem
            End If

        Catch ex As Exception
            ' Any exception in the steps above lands here, and the dialog states that nothing was
            ' removed.
            Call HandledExceptionManager.ShowDialog("An error has occured while attempting to delete series locator properties from data frame." & vbCrLf & "The series locator properties were not removed from the data frame.", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Always False, so the button never shows as pressed.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property
End Class
