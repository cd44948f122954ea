' Adds an ArcMap command that opens a non-modal dialog for merging PDF files, keeping one dialog
' instance per command object. OnCreate stores the application from the hook. Both OnCreate and
' the Enabled property gate the command on LicenseLevel, and a level below 1 disables it. OnClick
' builds the dialog on first use or after it was disposed, then hands it the application, shows or
' restores it and parents it to the ArcMap main window. Finally it switches the current tool by
' UID.
#Region " Imports "
Imports Microsoft.Win32
Imports System
Imports System.IO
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
Imports MLClogging
Imports FENDEVEXExceptionHandler
#End Region

<ComClass(MergePDFs.ClassId, MergePDFs.InterfaceId, MergePDFs.EventsId), _
 ProgId("VelteTro.MergePDFs")> _
Public NotInheritable Class MergePDFs
	Inherits BaseCommand

#Region "COM GUIDs"
	''' <summary>
	''' These GUIDs identify the COM class, its interface and its event interface. ClassId also
	''' feeds the registry key used at registration.
	''' </summary>
	Public Const ClassId As String = "99597650-2F5A-4BBE-AC6A-6A2D9BFE9F92"
	Public Const InterfaceId As String = "8EAF7CDA-8FB8-4CBE-A00F-A289B89C5698"
	Public Const EventsId As String = "AD24D755-F588-4AB7-9D7D-0B4C856C7831"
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
		' Doubled braces in the format string are literal braces, so the key ends in the class
		' GUID wrapped in braces, for example CLSID\{99597650-2f5a-4bbe-ac6a-6a2d9bfe9f92}.
		Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
		MxCommands.Register(regKey)
	End Sub

	Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
		Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
		MxCommands.Unregister(regKey)
	End Sub

#End Region

	Public Sub New()

		MyBase.m_category = "SelriNex Tools"
		MyBase.m_caption = "Merge PDFs..."
		MyBase.m_message = "Merges multiple PDFs into a single file."
		MyBase.m_toolTip = "Merge PDFs..."
		MyBase.m_name = "SelriNex_MergePDFs"

		Try
			Dim bmpResourceName As String = ""
		Catch ex As Exception
			System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
		End Try

	End Sub

	''' <summary>
	''' Inside ArcMap the stored enabled flag follows the license level. Any other host type sets it
	''' to False, and a Nothing hook leaves everything unchanged.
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
	''' The license level is re-read on every query of this property. The getter does not look at
	''' the hook type or at the flag set in OnCreate.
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
			' The dialog is reused while it lives. Once it is disposed, for example after the user
			' closes it, a new one is built. The 655 by 600 size and the application reference are
			' applied only to a newly built form, so a reused dialog keeps whatever size the user
			' gave it.
			If m_MergePDFs Is Nothing OrElse m_MergePDFs.IsDisposed Then
				m_MergePDFs = New frmMergePDFs
				m_MergePDFs.Width = 655
				m_MergePDFs.Height = 600
				m_MergePDFs.ArcGISApplication = m_application
			End If

			System.Windows.Forms.Application.EnableVisualStyles()
			' Show runs only while the form is hidden, and a minimized form is restored. Repeated
			' clicks therefore bring back the same window instead of opening another.
			If Not m_MergePDFs.Visible Then m_MergePDFs.Show()
			If m_MergePDFs.WindowState = FormWindowState.Minimized Then
				m_MergePDFs.WindowState = FormWindowState.Normal
			End If

			' Set this dialog as a child process of ArcMap
			SetWindowLong(m_MergePDFs.Handle.ToInt32, GWL_HWNDPARENT, m_application.hWnd)

			'Set the current tool to the default ArcMap tool
			Dim tmpUID As IUID = New UIDClass
			' Find returns Nothing when no command item has this UID, and the current tool is then
			' left unchanged.
			tmpUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

			Dim tool As ICommandItem
			tool = m_application.Document.CommandBars.Find(tmpUID, False, False)

			If Not tool Is Nothing Then
				m_application.CurrentTool = tool
			End If
		Catch ex As Exception
			HandledExceptionManager.ShowDialog("An error has occured while attempting to open the merge pdf dialog." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
		End Try

	End Sub

	Public Overrides ReadOnly Property Checked() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' m_application is assigned only in OnCreate. m_MergePDFs holds the single dialog instance
	''' across clicks.
	''' </summary>
	Private m_application As IApplication
	Private m_MergePDFs As frmMergePDFs

End Class
