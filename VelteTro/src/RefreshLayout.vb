' Adds an ArcMap command that switches the document to layout view and has a page renderer reset
' the layout to its default page. OnCreate keeps the hosting application. OnClick later reads the
' document, status bar and page layout from it, so a click only works after OnCreate has received
' a non-null hook. Any failure during a click is shown to the user in a dialog rather than passed
' back to the host.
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

Imports SelteVia.FENDEVEXPageLayoutUtilities
Imports BriteZa
Imports FENDEVEXLocator
Imports System.Windows.Forms
Imports FENDEVEXExceptionHandler
Imports SelteVia


''' <summary>
''' The ComClass attribute ties the three GUID constants below to the COM class, interface and event
''' interface. Changing any of them, or the ProgId, makes this a different COM class from anything
''' already registered.
''' </summary>
<ComClass(RefreshLayout.ClassId, RefreshLayout.InterfaceId, RefreshLayout.EventsId), _
 ProgId("VelteTro.RefreshLayout")> _
Public NotInheritable Class RefreshLayout
    Inherits BaseCommand

#Region "COM GUIDs"
    Public Const ClassId As String = "CF1BE109-113E-418A-8BC5-FD7932B38CE0"
    Public Const InterfaceId As String = "8BDC305E-4940-4153-A142-AC0D470477AE"
    Public Const EventsId As String = "7B3688BD-CF86-4504-A6C7-18840F501D17"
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
        ' Doubled braces in the format string are literal, so the key is HKEY_CLASSES_ROOT\CLSID\
        ' followed by the type's GUID wrapped in single braces. For this ComClass that GUID is
        ' ClassId. MxCommands.Register files the key under the ArcMap commands category.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    Private Overloads Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        ' Builds the same key as registration, so the entry removed is exactly the one that was
        ' added.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#Region "Custom Member Variables"
    ''' <summary>
    ''' Set in OnCreate and read by OnClick. If the hook was Nothing it stays Nothing, and OnClick
    ''' then fails at the status bar call and ends in the error dialog.
    ''' </summary>
    Private m_application As IApplication
#End Region

#Region "BaseCommand Members"

    Public Sub New()
        MyBase.New()
        m_category = "SelriNex Tools"
        m_caption = "Refresh Layout..."
        m_message = "Redraws Layout."
        m_toolTip = "Refresh Layout"
        m_name = "SelriNex_RefreshLayout"

        ' A missing or unreadable embedded bitmap only writes a trace line, so construction still
        ' succeeds and the command simply has no icon.
        Try
            Dim bitmapResourceName As String = "RefreshLayout.bmp"
            m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            ' CType throws if the hook does not implement IApplication, and that exception leaves
            ' OnCreate before the enabled flag is set.
            m_application = CType(hook, IApplication)

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                MyBase.m_enabled = True
            Else
                MyBase.m_enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' Reports the command as enabled in every case, whatever the host or document state.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Enabled() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub OnClick()
        Try

            Dim mouseCursor As IMouseCursor = New ESRI.ArcGIS.Framework.MouseCursorClass
            mouseCursor.SetCursor(2)
            ' Message(0) writes to the first status bar pane so the user sees progress while the
            ' redraw runs.
            m_application.StatusBar.Message(0) = "Redrawing Layout..."

            Dim pMxDoc As IMxDocument = m_application.Document
            'Use the layout view
            If pMxDoc.ActiveView Is pMxDoc.PageLayout Then
            Else
                ' The view is reassigned only when the active view is not already the same page
                ' layout object, compared by reference.
                pMxDoc.ActiveView = pMxDoc.PageLayout
            End If
            Dim pPageLayout As IPageLayout = pMxDoc.PageLayout
            Dim pRender As New FENDEVEXPageRenderer
            ' The layout is handed over first because the reset call that follows takes no
            ' arguments and acts on the layout set here.
            pRender.SetPageLayout(pPageLayout)
            pRender.SetLayoutToDefaultPage()
        Catch ex As Exception
            ' Catches exceptions from the cursor, status bar, view switch and renderer. The user
            ' is told that the layout elements may be only partly updated, and the command returns
            ' normally to ArcMap.
            HandledExceptionManager.ShowDialog("There was an error while attempting to refresh the layout" & vbCrLf & "All the SelriNex elements on the layout did not get updated", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Returning Nothing from a Boolean property yields False, so the command is never shown as
    ''' checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return Nothing
        End Get
    End Property
#End Region
End Class
