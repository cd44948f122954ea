' Adds an ArcMap command that opens the product's compiled HTML help file and then hands the
' active tool back to a standard tool. Registration puts the class under the ArcMap commands
' category, keyed by its COM class GUID. OnCreate stores the hosting application and enables the
' command only inside ArcMap. OnClick calls the HtmlHelp entry point in hhctrl.ocx, then looks up
' a command item by UID and makes it current. Any error during the click goes to the shared
' exception dialog instead of propagating.
#Region " Starting Code "
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.ADF.BaseClasses
Imports ESRI.ArcGIS.ADF.CATIDs


Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Imports MLClogging
Imports FENDEVEXExceptionHandler
<ComClass(Help.ClassId, Help.InterfaceId, Help.EventsId), _
ProgId("VelteTro.Help")> _
Public NotInheritable Class Help
	Inherits BaseCommand

#Region "COM GUIDs"
	''' <summary>
	''' These GUIDs identify the COM class, its interface and its event interface. ClassId also
	''' decides the registry key written at registration, so changing it requires registering the
	''' command again.
	''' </summary>
	Public Const ClassId As String = "0B2538C2-F5E9-4591-9B6E-661D83D38440"
	Public Const InterfaceId As String = "57D3E949-CCD0-4F2A-8E9B-27F8CCC1F736"
	Public Const EventsId As String = "9A1F41C6-FA7C-44FA-AE86-79EF1F45E05A"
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
		' Doubled braces are literal braces in String.Format, so the class GUID yields a key such
		' as HKEY_CLASSES_ROOT\CLSID\{0b2538c2-f5e9-4591-9b6e-661d83d38440}.
		Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
		MxCommands.Register(regKey)
	End Sub

	Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
		Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
		MxCommands.Unregister(regKey)
	End Sub

#End Region

	''' <summary>
	''' The bitmap comes from an embedded resource named Help.bmp. If that resource cannot be
	''' loaded, only a trace line is written and m_bitmap stays unset.
	''' </summary>
	Public Sub New()
		MyBase.m_category = "SelriNex Tools"
		MyBase.m_caption = "SelriNex Layout Manager Desktop Help..."
		MyBase.m_message = "Shows help for the SelriNex Layout Manager Extension."
		MyBase.m_toolTip = "SelriNex Layout Manager Desktop Help"
		MyBase.m_name = "SelriNex_Help"

		Try
			Dim bmpResourceName As String = "Help.bmp"
			MyBase.m_bitmap = New Bitmap(Me.GetType, bmpResourceName)
		Catch ex As Exception
			System.Diagnostics.Trace.WriteLine(ex.Message, "Invalid Bitmap")
		End Try
	End Sub

	''' <summary>
	''' A Nothing hook skips both steps, so m_application and the enabled flag keep their earlier
	''' values.
	''' </summary>
	Public Overrides Sub OnCreate(ByVal hook As Object)
		If Not hook Is Nothing Then
			m_application = hook

			If TypeOf hook Is IMxApplication Then
				MyBase.m_enabled = True
			Else
				MyBase.m_enabled = False
			End If
		End If
	End Sub

	Public Overrides Sub OnClick()
		Try
			'0: no owner window
			Dim hwndOwner As Int32 = 0
			Dim ChmFile As String = "SelriNexLayoutManager.chm"
			'Home Html file name

			'Call the Winows API method HtmlHelp to display
			'the Html page.
			HtmlHelp(hwndOwner, ChmFile, 0, 0)

			'Set the current tool to the default ArcMap tool
			Dim tmpUID As IUID = New UIDClass
			' The lookup runs after the help window has been requested. Find returns Nothing when
			' no command item matches this UID, and in that case the current tool stays as it was.
			tmpUID.Value = "{C22579D1-BC17-11D0-8667-0000F8751720}"

			Dim tool As ICommandItem
			tool = m_application.Document.CommandBars.Find(tmpUID, False, False)

			If Not tool Is Nothing Then
				m_application.CurrentTool = tool
			End If
		Catch ex As Exception
			HandledExceptionManager.ShowDialog("An error has occured while attempting to display online help." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
		End Try
	End Sub

	''' <summary>
	''' Always returns False, so ArcMap never draws this command as pressed.
	''' </summary>
	Public Overrides ReadOnly Property Checked() As Boolean
		Get
			Return False
		End Get
	End Property

	Private m_application As IApplication
	''' <summary>
	''' The alias points at the ANSI entry point HtmlHelpA, and a Declare with no charset modifier
	''' marshals strings as ANSI to match. OnClick does not read the returned value.
	''' </summary>
	Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" ( _
		 ByVal hwndCaller As Integer, _
		 ByVal pszFile As String, _
		 ByVal uCommand As Integer, _
		 ByVal dwData As Integer) As Integer

End Class
#End Region
