' Runs as an ArcMap extension that keeps the layout collection in step with the open document.
' Registration places the class in the MxExtension category. Startup stores the application, hooks
' document events and initializes the collection. Closing a document reinitializes the collection,
' and Shutdown clears it. Document persistence writes a version marker followed by the collection,
' and reading it back checks that marker first.
Imports ESRI.ArcGIS.ADF.CATIDs
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports System.Runtime.InteropServices


<ComClass("36353F75-596E-4896-9021-213DEA7D2E06", "4BD0832C-771A-49E1-8641-6F8A2370CEDA", "3C47C16B-F8B9-46C9-86F1-152BE045437B"), _
 ProgId("SelteVia.Extension")> _
Partial Public Class clsExtension
    Implements IExtension
    Implements IPersistVariant

    Public Sub New()
        MyBase.New()
    End Sub


#Region "Component Category Registration"

    <ComRegisterFunction()> _
    <ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As System.Type)
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction()> _
    <ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As System.Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        ' Registering under MxExtension is what lets ArcMap create this class as an extension;
        ' Unregister reverses it.
        MxExtension.Register(regKey)
    End Sub
    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim regKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxExtension.Unregister(regKey)
    End Sub

#End Region

    Public Sub Shutdown() Implements IExtension.Shutdown
        ' The collection is cleared before the references are dropped.
        ClearLayoutCollection()
        Me.m_docEvents = Nothing
		Me.m_application = Nothing
    End Sub
	Public ReadOnly Property Name() As String Implements IExtension.Name
		Get
			Return "FENDEVEXLayouts"
		End Get
	End Property
	Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
		Me.m_application = CType(initializationData, ESRI.ArcGIS.Framework.IApplication)
		
		' With no application there is no document to watch, so the collection is left
		' uninitialized.
		If Me.m_application Is Nothing Then
			Exit Sub
		End If

		SetUpDocumentEvent(Me.m_application.Document)
        InitializeLayoutCollection()
	End Sub

	Private Sub OnNewDocument()
	End Sub
	Private Sub OnOpenDocument()
	End Sub
	Private Sub OnCloseDocument()
		' Called at app shutdown and when document is closed
		' Does not correspond to application close event
		InitializeLayoutCollection()
    End Sub

    Public ReadOnly Property ID() As UID Implements IPersistVariant.ID
        Get
        End Get
    End Property

    Private Sub IPersistVariant_Load(ByVal Stream As IVariantStream) Implements IPersistVariant.Load
        Dim nVersion As Integer

        nVersion = Stream.Read()

        ' Only versions of 1 or more are loaded; a lower value skips reading the collection.
        If nVersion < 1 Then GoTo Exit_Load
        Call LoadLayoutCollection(Stream)

Exit_Load:
    End Sub

    Private Sub IPersistVariant_Save(ByVal Stream As IVariantStream) Implements IPersistVariant.Save
        Dim pDocument As IDocument

        pDocument = Me.m_application.Document
        If pDocument.Type = ESRI.ArcGIS.Framework.esriDocumentType.esriMapDocument Then
            ' The Short 1 is the version read back by Load, and it is written only for map
            ' documents.
            Stream.Write(1S)
            Call SaveLayoutCollection(Stream)
        End If
    End Sub

End Class
