' Adds an ArcMap command that opens a non-modal element browser dialog, and it works only in
' layout view. OnCreate keeps the hosting application. Both OnCreate and the Enabled property tie
' availability to LicenseLevel, where a level below 1 disables the command. OnClick first checks
' that the active view is the page layout. It then creates or reuses the single browser form,
' shows or restores it, parents it to the ArcMap window and switches the current tool by UID.
' Errors raised along that path go to the shared exception dialog.
#Region " Imports "
Imports Microsoft.Win32
Imports System
Imports System.Drawing
Imports System.Runtime.InteropServices

Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Controls
Imports ESRI.ArcGIS.Output
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs

Imports FENDEVEXLayoutsConstructor
Imports FENDEVEXLayoutsConstructor.LayoutsConstructor
Imports DormeNia.TOCLayoutsEnvironment
Imports DormeNia.TOCLayoutsFunctions
Imports FENDEVEXAnchor.AnchorFunctions
Imports FENDEVEXGeoText.GeoTextEnvironment
Imports FENDEVEXGeoText.GeoTextFunctions
Imports FENDEVEXSeriesText.SeriesTextEnvironment
Imports FENDEVEXSeriesText.SeriesTextFunctions
Imports FENDEVEXLayoutsConnector.LayoutsConnector
Imports FENDEVEXMapSeries.MapSeriesFunctions
Imports FENDEVEXLocator.LocatorConstructor
Imports FENDEVEXKey.KeyConstructor
Imports ElveVex.ThemeEnvironment
Imports ElveVex.ThemeFunctions
Imports FENDEVEXDetailFrame.DFEnvironment
Imports FENDEVEXDynamicLegend.DLegendEnvironment
Imports FENDEVEXDynamicLegend.DLegendFunctions
Imports FENDEVEXPageIndex.PGIndexFunctions
Imports EvnoLor.SeriesIndexFunctions
Imports MLClogging
Imports FENDEVEXExceptionHandler
#End Region

<ComClass(SelriNexObjectBrowser.ClassId, SelriNexObjectBrowser.InterfaceId, SelriNexObjectBrowser.EventsId), _
ProgId("VelteTro.SelriNexObjectBrowser")> _
Public NotInheritable Class SelriNexObjectBrowser
	Inherits BaseCommand

#Region "COM GUIDs"
	''' <summary>
	''' These GUIDs identify the COM class, its interface and its event interface. ClassId also
	''' determines the CLSID registry key written at registration.
	''' </summary>
	Public Const ClassId As String = "CCB4E078-0F0A-47D1-8406-E35DB6FA86AF"
	Public Const InterfaceId As String = "55D2A518-2922-4120-B82A-FB6669ACFB61"
	Public Const EventsId As String = "24260711-EA65-44BB-A922-7C5D80F08004"
#End Region

#Region "COM Registration Function(s)"
	<ComRegisterFunction(), ComVisible(False)> _
	Public Shared Sub RegisterFunction(ByVal registerType As Type)
		ArcGISCategoryRegistration(registerType)
	End Sub

	<ComUnregisterFunction(), ComVisible(False)> _
	Public Shared Sub UnregisterFunction(ByVal registerType As Type)
		ArcGISCategoryUnregistration(registerType)
	End Sub

	Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
		' Doubled braces are literal braces in String.Format, so the key reads
		' HKEY_CLASSES_ROOT\CLSID\{ccb4e078-0f0a-47d1-8406-e35db6fa86af} for this class.
		Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
		MxCommands.Register(regKey)
	End Sub

	Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
		Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
		MxCommands.Unregister(regKey)
	End Sub

#End Region

	''' <summary>
	''' m_application comes from the OnCreate hook. m_ElementBrowser is the one browser form this
	''' command reuses across clicks, and it is recreated only after disposal.
	''' </summary>
	Private m_application As IApplication
	Private m_ElementBrowser As frmElementBrowser

	''' <summary>
	''' The icon is loaded from an embedded resource named Properties.bmp. A load failure only
	''' writes a trace line, so construction still succeeds.
	''' </summary>
	Public Sub New()
		MyBase.m_category = "SelriNex Tools"
		MyBase.m_caption = "SelriNex Element Properties..."
		MyBase.m_message = "Displays elements on layout containing SelriNex properties."
		MyBase.m_toolTip = "View SelriNex Elements..."
		MyBase.m_name = "SelriNex_ViewSelriNexElements"

		Try
			Dim bmpResourceName As String = "Properties.bmp"
			MyBase.m_bitmap = New Bitmap(Me.GetType, bmpResourceName)
		Catch ex As Exception
			System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
		End Try
	End Sub

	''' <summary>
	''' Inside ArcMap the enabled flag follows the license level. Any other host disables the
	''' command, and a Nothing hook changes nothing.
	''' </summary>
	Public Overrides Sub OnCreate(ByVal hook As Object)
		If Not hook Is Nothing Then
			m_application = hook

			If TypeOf hook Is IMxApplication Then
				If LicenseLevel(False) < 1 Then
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
	''' The license level is evaluated again on each query. Neither the hook type nor the flag set
	''' in OnCreate is consulted here.
	''' </summary>
	Public Overrides ReadOnly Property Enabled() As Boolean
		Get
			If LicenseLevel(False) < 1 Then
				Return False
			End If
			Return True
		End Get
	End Property

	Public Overrides Sub OnClick()
		Try
			Dim mxd As IMxDocument = m_application.Document
			' ActivatedView is an IPageLayout only in layout view. In data view the user gets a
			' message and the method returns before any form is created, shown or reparented and
			' before the tool changes. For example, a click in data view leaves an already open
			' browser exactly as it was.
			If Not TypeOf mxd.ActivatedView Is IPageLayout Then
				MsgBox("You must switch from Data View to Layout View and select an element on the layout to use this tool!", MsgBoxStyle.Exclamation, "Layout View Only")
				Exit Sub
			End If

			' A new form is built only when none exists or the old one was disposed. The 320 by
			' 300 size and the application reference are set only at that point, so a reused form
			' keeps its current size.
			If m_ElementBrowser Is Nothing OrElse m_ElementBrowser.IsDisposed Then
				m_ElementBrowser = New frmElementBrowser
				m_ElementBrowser.Width = 320
				m_ElementBrowser.Height = 300
				m_ElementBrowser.ArcGISApplication = m_application
			End If

			System.Windows.Forms.Application.EnableVisualStyles()
			' Showing only a hidden form and restoring a minimized one makes repeated clicks
			' surface the same window rather than a second copy.
			If Not m_ElementBrowser.Visible Then m_ElementBrowser.Show()
			If m_ElementBrowser.WindowState = FormWindowState.Minimized Then
				m_ElementBrowser.WindowState = FormWindowState.Normal
			End If

			' Set this dialog as a child process of ArcMap
			SetWindowLong(m_ElementBrowser.Handle.ToInt32, GWL_HWNDPARENT, m_application.hWnd)

			'Set the current tool to the default ArcMap tool
			Dim tmpUID As IUID = New UIDClass
			' The tool switch runs after the dialog is up. When Find returns Nothing for this UID,
			' the current tool is left as it was.
			tmpUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

			Dim tool As ICommandItem
			tool = m_application.Document.CommandBars.Find(tmpUID, False, False)

			If Not tool Is Nothing Then
				m_application.CurrentTool = tool
			End If


		Catch ex As Exception
			HandledExceptionManager.ShowDialog("An error has occured while attempting to open the SelriNex Elements dialog." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
		End Try

	End Sub

	''' <summary>
	''' Always False, so the command is never displayed in a pressed state.
	''' </summary>
	Public Overrides ReadOnly Property Checked() As Boolean
		Get
			Return False
		End Get
	End Property
End Class
