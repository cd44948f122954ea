Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports VelteTro.Common_Functions

Imports FENDEVEXExceptionHandler

''' <summary>
''' The ProgId and the GUIDs below are how COM and saved toolbars find this command; changing them
''' makes it a new, unrelated class.
''' </summary>
<ProgId("VelteTro.CopyLayers")> _
<ComClass(CopyLayers.ClassId, CopyLayers.InterfaceId, CopyLayers.EventsId)> _
Public NotInheritable Class CopyLayers
    Inherits BaseCommand

    'Class ID, Interface ID, and Events ID
    Public Const ClassId As String = "8E03F646-7BB7-4F62-A2F9-8833E8BCD0DE"
    Public Const InterfaceId As String = "78C74784-2E67-41E5-A0F1-32918165EF95"
    Public Const EventsId As String = "712E80A5-BB95-4CB0-83D5-1DE093C10436"

    '*************************************************************
    'Constructor
    '*************************************************************
    'Parameters: none
    '
    'Purpose: Initialize the command
    '*************************************************************
    Public Sub New()
        MyBase.m_category = "SelriNex Tools" 'localizable text
        MyBase.m_caption = "Copy layers to multiple layouts..."  'localizable text
        MyBase.m_message = "Copy layers to multiple layouts."  'localizable text
        MyBase.m_toolTip = "Copy layers to multiple layouts..."  'localizable text
        MyBase.m_name = "SelriNex_CopyLayers" 'unique id, non-localizable (e.g. "MyCategory_MyCommand")

        Try
            'Identify image to use for button
            Dim bitmapResourceName As String = "CopyLayers.bmp"
            ' The resource must be embedded as CopyLayers.bmp in this type's namespace; a failed
            ' lookup is only traced, and the button then has no image.
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    'variables
    Private m_application As IApplication

#Region "COM Registration Function(s)"
    <ComVisible(False), System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)

        'Add any COM registration code after the ArcGISCategoryRegistration() call
    End Sub

    <ComVisible(False), ComUnregisterFunctionAttribute()> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        'Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)

        'Add any COM unregistration code after the ArcGISCategoryUnregistration() call
    End Sub

#Region "ArcGIS Component Category Registrar generated code"
    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#End Region
#End Region

    '*************************************************************
    'OnCreate
    '*************************************************************
    'Parameters: hook, a pointer (to an application in this case)
    '
    'Purpose: Do necessary initialization
    '*************************************************************
    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            ' m_application is set only here. OnClick dereferences it, so a command created with a
            ' Nothing hook fails on click and the error dialog is shown.
            m_application = CType(hook, IApplication)

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                Dim pPopup As Boolean
                pPopup = False
                If LicenseLevel(pPopup) < FENDEVEXLicense.FENDEVEXBasic Then
                    MyBase.m_enabled = False
                Else
                    MyBase.m_enabled = True
                End If
            Else
                MyBase.m_enabled = False
            End If
        End If
    End Sub

    '*************************************************************
    'Enabled
    '*************************************************************
    'Parameters: none
    '
    'Purpose: Sets the enabled state of the tool
    '*************************************************************
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pPopup As Boolean
            pPopup = False

            ' Polled by the framework; only FENDEVEXDemo makes this False.
            If LicenseLevel(pPopup) < FENDEVEXLicense.FENDEVEXBasic Then
                Return False
            End If

            Return True
        End Get
    End Property

    '*************************************************************
    'OnClick
    '*************************************************************
    'Parameters: none
    '
    'Purpose: Shows form
    '*************************************************************
    Public Overrides Sub OnClick()
        Try
            Dim pITool As ICommandItem

            ' ShowDialog blocks until the form closes. The tool switch below runs whether the user
            ' copied layers or cancelled.
            Dim dlg As New frmCopyPasteLayers
            System.Windows.Forms.Application.EnableVisualStyles()
            dlg.ShowDialog()
            dlg.Dispose()

            Dim pUID As IUID = New UIDClass
            ' The command with this UID becomes the current tool once the dialog has closed.
            pUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

            pITool = m_application.Document.CommandBars.Find(pUID, False, False)
            ' Find returns Nothing when the command is not present, and the current tool then
            ' stays as it is.
            If Not pITool Is Nothing Then
                m_application.CurrentTool = pITool
            End If

        Catch ex As Exception
            ' Errors from the dialog and from the tool switch both end here. Nothing is rethrown
            ' to the framework.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the copy layers dialog." & vbCrLf, , , ex)
        End Try
    End Sub

    '*************************************************************
    'Checked
    '*************************************************************
    'Parameters: none
    '
    'Purpose: Sets checked property of button
    '*************************************************************
    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
