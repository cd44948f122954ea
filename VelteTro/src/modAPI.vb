' Defines two ArcMap commands, About and ActivateLayout. Each is a COM-visible BaseCommand that
' adds itself to the ArcMap command category when its assembly is registered for COM. ArcMap
' builds each command, passes the application to OnCreate, then polls Enabled and calls OnClick
' when the user picks the command. About only opens a modal form. ActivateLayout creates a
' DormeNiaManager in OnCreate. On click it activates the manager's current item if its type names
' a layout, then makes the command bar item found by a fixed UID the application's current tool.
Option Explicit On

Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.CartoUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports DormeNia
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.AxControls
Imports ESRI.ArcGIS.OutputUI
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports ESRI.ArcGIS.Framework
Imports System.ComponentModel.Design
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.esriSystem.ISystemPropertiesExtensions
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.SystemUI
Imports Microsoft.VisualBasic
Imports ESRI.ArcGIS.Geoprocessing
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.CatalogUIHelpers
Imports ESRI.ArcGIS.ADF.CATIDs
Imports FENDEVEXExceptionHandler

#Region "ABOUT FORM"

''' <summary>
''' Command that shows the about dialog; it is enabled only when hosted by ArcMap.
''' </summary>
<ComClass(About.ClassId, About.InterfaceId, About.EventsId)> _
<ProgId("VelteTro.About")> _
Public NotInheritable Class About
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' These GUIDs feed the ComClass attribute, and ClassId becomes the CLSID used by the
    ''' registration functions below. Changing ClassId therefore moves the registry key that the
    ''' category entry is written under.
    ''' </summary>
    Public Const ClassId As String = "AE0E1D93-5608-4440-947D-DECBAC22D5A1"
    Public Const InterfaceId As String = "DBDC657A-5C8D-41A5-B47B-2A82687B4A8E"
    Public Const EventsId As String = "6E414577-3B0B-4D30-9A9A-AEFF68092B06"
#End Region

    Dim m_application As IApplication

#Region "COM Registration Function(s)"
    ''' <summary>
    ''' Regasm calls this during COM registration; ComVisible(False) keeps it off the class's COM
    ''' interface.
    ''' </summary>
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        '  Required for ArcGIS Component Category Registration
        ArcGISCategoryRegistration(registerType)

    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        '  Required for ArcGIS Component Category Registration
        ArcGISCategoryUnregistration(registerType)

    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' The doubled braces escape to literal braces, so ClassId
        ' AE0E1D93-5608-4440-947D-DECBAC22D5A1 yields
        ' HKEY_CLASSES_ROOT\CLSID\{AE0E1D93-5608-4440-947D-DECBAC22D5A1}.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)

    End Sub
#End Region

    ''' <summary>
    ''' Sets the category, caption, status message, tooltip and name that ArcMap shows for the
    ''' command; m_name has to stay unique among commands.
    ''' </summary>
    Sub New()

        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "About SelriNex Layout Manager..."
        MyBase.m_message = "Shows information about the SelriNex Layout Manager Extension."
        MyBase.m_toolTip = "About SelriNex Layout Manager"
        MyBase.m_name = "SelriNex_About"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")
        Try

        Catch ex As Exception
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        If hook IsNot Nothing Then
            ' The cast runs before the type test, so a hook that is not an IApplication throws
            ' here instead of just disabling the command.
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
        'Show the about form
        Dim frmAbout As New frmAbout
        System.Windows.Forms.Application.EnableVisualStyles()
        ' ShowDialog blocks until the form closes, and a form shown modally is not disposed on
        ' close, so it is disposed explicitly afterwards.
        frmAbout.ShowDialog()
        frmAbout.Dispose()
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class

#End Region

#Region "ACTIVATE SELECTED LAYOUT"

<ComClass(ActivateLayout.ClassId, ActivateLayout.InterfaceId, ActivateLayout.EventsId)> _
<ProgId("VelteTro.ActivateLayout")> _
Public NotInheritable Class ActivateLayout
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "877308B2-FF54-4F15-BE33-EB2B90839F00"
    Public Const InterfaceId As String = "12FA7699-70BF-4B9B-B8A7-C1EE0646F852"
    Public Const EventsId As String = "DC9D1580-CE0B-4CC9-BDFB-81B00BF04672"
#End Region

    Dim m_application As IApplication
    ''' <summary>
    ''' Tracks the selection in the Layouts table of contents. OnClick reads its CurrentType and
    ''' calls Activate, so a click depends on OnCreate having created it.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNiaManager

#Region "COM Registration Function(s)"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        '  Required for ArcGIS Component Category Registration
        ArcGISCategoryRegistration(registerType)

    End Sub
    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        '  Required for ArcGIS Component Category Registration
        ArcGISCategoryUnregistration(registerType)

    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)

    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)

    End Sub
#End Region

    Sub New()

        MyBase.m_category = "SelriNex Tools"
        MyBase.m_caption = "Activate Selected Layout"
        MyBase.m_message = "Activate (display) the layout currently selected in the Layouts Table of Contents."
        MyBase.m_toolTip = "Activate Selected Layout"
        MyBase.m_name = "SelriNex_ActivateLayout"   'unique id, non-localizable (e.g. "MyCategory_ArcMapCommand")

        Try
            Dim bmpName As String = "ActivateLayout.bmp"
            ' Loads ActivateLayout.bmp as an embedded resource scoped to this type's namespace. If
            ' the resource is missing, the exception is only traced and the command has no image.
            MyBase.m_bitmap = New Bitmap(Me.GetType(), bmpName)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try

    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)

        If hook IsNot Nothing Then
            ' With a null hook nothing here runs, so the manager stays Nothing and a later click
            ' ends in the exception handler.
            m_application = CType(hook, IApplication)

            ' create TOC Layout manger to keep track of the current layout
            m_pTOCLayoutsManager = New DormeNiaManager

            'Disable if it is not ArcMap or the license level is too low
            If TypeOf hook Is IMxApplication Then
                Dim pLevel As Integer

                Dim bOK As Boolean
                bOK = False
                ' The level returned by LicenseLevel decides availability: 0 or below disables the
                ' command, and 1 or above enables it.
                pLevel = LicenseLevel(bOK)

                If pLevel < 1 Then
                    MyBase.m_enabled = False
                Else
                    MyBase.m_enabled = True
                End If
            Else
                MyBase.m_enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the flag set in OnCreate. Each time ArcMap polls, the license level is queried
    ''' again and is the only input, so the result can change during a session.
    ''' </summary>
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Dim pLevel As Integer

            Dim bOK As Boolean
            bOK = False
            pLevel = LicenseLevel(bOK)

            If pLevel < 1 Then
                Enabled = False
            Else
                Enabled = True
            End If
        End Get
    End Property

    Public Overrides Sub OnClick()
        ' Or evaluates all three CurrentType comparisons. Only PageLayout, SeriesLayout and
        ' SectionTemplate lead to Activate; any other value, including an empty one, shows the
        ' warning instead.
        Try

            ' current type must be a layout to acivate
            If m_pTOCLayoutsManager.CurrentType = "PageLayout" Or m_pTOCLayoutsManager.CurrentType = "SeriesLayout" Or m_pTOCLayoutsManager.CurrentType = "SectionTemplate" Then
                m_pTOCLayoutsManager.Activate()
            Else
                MsgBox("To use this tool the selected item in the Layouts table of contents must be a layout.", MsgBoxStyle.Exclamation, _
                "Selected Item Is Not A Layout!")
            End If
            ' set tool to default
            Dim uid As IUID
            ' The tool reset runs whether or not a layout was activated. The command bar item with
            ' this UID becomes the current tool if it is found; otherwise the current tool is left
            ' unchanged.
            Dim pCmdItem As ICommandItem
            uid = New UID
            uid.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"
            pCmdItem = m_application.Document.CommandBars.Find(uid, False, False)
            If Not (pCmdItem Is Nothing) Then
                m_application.CurrentTool = pCmdItem
            End If

        Catch ex As Exception
            ' Any failure during the click, such as a missing manager or application, is reported
            ' through this dialog instead of propagating to ArcMap.
            HandledExceptionManager.ShowDialog( _
            "An error has occured while attempting to activate selected layout." & vbCrLf, _
            "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
            HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Overrides ReadOnly Property Checked() As Boolean
        Get

        End Get
    End Property

End Class
#End Region
