' Adds an ArcMap command whose click rebuilds the table of contents. OnCreate stores the
' application and creates the single manager instance that every later click reuses, so OnCreate
' must run with a non-null hook before OnClick can work. A click sets the cursor and a status
' message, then hands all refresh work to that manager. Any failure is turned into a user dialog
' instead of reaching the host.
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

Imports SelteVia.FENDEVEXPageLayoutUtilities
Imports BriteZa
Imports FENDEVEXLocator
Imports DormeNia

Imports FENDEVEXExceptionHandler

''' <summary>
''' ArcMap command that rebuilds the layout's table of contents through a single
''' DormeNiaManager.
''' </summary>
<ComClass(RefreshTOC.ClassId, RefreshTOC.InterfaceId, RefreshTOC.EventsId), _
 ProgId("VelteTro.RefreshTOC")> _
Public NotInheritable Class RefreshTOC
    Inherits BaseCommand

#Region "COM GUIDs"
    ''' <summary>
    ''' Each command class needs its own distinct set of GUIDs. Reusing these in another class would
    ''' make the two collide in the registry.
    ''' </summary>
    Public Const ClassId As String = "FE1A3E52-D755-4351-878A-ABC2028D1415"
    Public Const InterfaceId As String = "B6CDC042-B274-4CFE-8C60-9ECD990B5E58"
    Public Const EventsId As String = "B31E8039-9CDF-41A8-A9EE-3E029AD5F882"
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
        ' Formats the key as HKEY_CLASSES_ROOT\CLSID\ plus ClassId in braces, because the doubled
        ' braces are literal. That key is then added to the ArcMap commands category.
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Register(regKey)
    End Sub
    Private Overloads Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxCommands.Unregister(regKey)
    End Sub

#Region "Custom Member Variables"
    Private m_application As IApplication
    ''' <summary>
    ''' Created in OnCreate and kept for the command's lifetime, so the same instance serves every
    ''' click.
    ''' </summary>
    Private m_pTOCLayoutsManager As DormeNiaManager
#End Region

#Region "BaseCommand Members"

    Public Sub New()
        MyBase.New()
        m_category = "SelriNex Tools"
        m_caption = "Refresh Table of Contents..."
        m_message = "Refresh Table of Contents."
        m_toolTip = "Refresh Table of Contents"
        m_name = "SelriNex_RefreshTOC"

        Try
            Dim bitmapResourceName As String = "RefreshTOC.bmp"
            ' The bitmap is read from an embedded resource resolved relative to this type. If the
            ' resource is absent, only a trace message records it.
            m_bitmap = New Bitmap(Me.GetType(), bitmapResourceName)
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "Invalid Bitmap")
        End Try
    End Sub

    Public Overrides Sub OnCreate(ByVal hook As Object)
        If Not hook Is Nothing Then
            ' Throws when the hook is not an IApplication, which stops OnCreate before the manager
            ' is created.
            m_application = CType(hook, IApplication)
            ' Created before the host type check, so a manager exists even when the host is not
            ' ArcMap.
            m_pTOCLayoutsManager = New DormeNiaManager

            'Disable if it is not ArcMap
            If TypeOf hook Is IMxApplication Then
                MyBase.m_enabled = True
            Else
                MyBase.m_enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True regardless of the m_enabled value set in OnCreate.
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
            ' Pane 0 of the status bar carries the progress text while the refresh runs.
            m_application.StatusBar.Message(0) = "Redrawing Table Of Contents..."
            ' If OnCreate never ran with a hook, this field is Nothing and the call throws. The
            ' exception is caught below like any other refresh failure.
            m_pTOCLayoutsManager.Refresh()
        Catch ex As Exception
            ' The message warns that the table of contents may be wholly or partly stale. Control
            ' then returns to ArcMap without rethrowing.
            HandledExceptionManager.ShowDialog("There was an error while attempting to refresh the table of contents" & vbCrLf & "All or part of the table of contents did not get refreshed!", "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing converts to False for a Boolean, so the command never appears checked.
    ''' </summary>
    Public Overrides ReadOnly Property Checked() As Boolean
        Get
            Return Nothing
        End Get
    End Property
#End Region
End Class
