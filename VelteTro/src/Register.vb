' Adds an ArcMap command that opens the license registration form modally and, once the form is
' closed, tries to make a particular command the current tool. OnCreate stores the application
' that OnClick later uses to search the document's command bars. Errors from either the form or
' the lookup are reported in a dialog rather than raised to the host.
Option Explicit On

Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports FENDEVEXExceptionHandler

''' <summary>
''' The COM class, interface and event GUIDs and the ProgId below identify this command to ArcMap.
''' Each must stay unique to this class.
''' </summary>
<ComClass(Register.ClassId, Register.InterfaceId, Register.EventsId), _
 ProgId("VelteTro.Register")> _
Public NotInheritable Class Register
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "E8CF1EDA-78B4-46EB-8FE7-26ABD25E9494"
    Public Const InterfaceId As String = "DA819BAC-8C05-4FE7-920D-4629822D0349"
    Public Const EventsId As String = "EC970926-1F87-486B-AE7A-D490B7EDDFCF"
#End Region

    ''' <summary>
    ''' Required method for ArcGIS Component Category registration -
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryRegistration(registerType)
    End Sub

    ''' <summary>
    ''' Required method for ArcGIS Component Category unregistration -
    ''' Do not modify the contents of this method with the code editor.
    ''' </summary>
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ' Required for ArcGIS Component Category Registrar support
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Overloads Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces are literal, giving HKEY_CLASSES_ROOT\CLSID\ followed by this class's
        ' GUID in braces as the key placed in the commands category.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    Private Overloads Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#Region "Custom Member Variables"
    ''' <summary>
    ''' Holds the hosting application from OnCreate. OnClick needs it to reach the command bars and
    ''' set the current tool.
    ''' </summary>
    Private m_application As IApplication
#End Region

#Region "BaseCommand Members"

    Public Sub New()
        MyBase.New()
        m_category = "SelriNex Tools"
        m_caption = "Register License..."
        m_message = "Shows dialog allowing the user to register software."
        m_toolTip = "Register License..."
        m_name = "SelriNex_Register"

        Try
            Dim bitmapResourceName As String = "*.bmp"
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            ' A hook that is not an IApplication makes CType throw before the enabled flag is set.
            m_application = CType(hook, IApplication)

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                MyBase.m_enabled = True
            Else
                MyBase.m_enabled = False
            End If

        End If
    End Sub

    Public Overrides Sub OnClick()
        Try
            Dim cmdItem As ICommandItem
            Dim dialog As frmRegistration = New frmRegistration
            ' Turns on Windows Forms visual styles before the form is shown so its controls draw
            ' with the system theme. It runs again on every click.
            System.Windows.Forms.Application.EnableVisualStyles()
            ' ShowDialog blocks until the user closes the form, so the tool lookup below runs only
            ' afterwards, whatever the form's result.
            dialog.ShowDialog()

            Dim uid As IUID = New UIDClass
            ' The UID identifies a command by its class GUID written in braces. Find searches the
            ' document's command bars for that identifier.
            uid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            cmdItem = m_application.Document.CommandBars.Find(uid, False, False)

            ' Find returns Nothing when no matching command exists. In that case the current tool
            ' is left as it was.
            If Not cmdItem Is Nothing Then
                m_application.CurrentTool = cmdItem
            End If
        Catch ex As Exception
            ' Catches failures from building or showing the form and from the command lookup, then
            ' reports them without closing ArcMap.
            HandledExceptionManager.ShowDialog("An error has occured while attempting to open the registration dialog." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False explicitly, so the command is never drawn as checked.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Checked() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

End Class
