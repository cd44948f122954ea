' Adds the series layouts to ArcMap as an extension. Registration puts the class in the
' MxExtension component category, Startup hooks document events and initializes the shared
' LayoutCollection, and Shutdown clears it. The collection is also reset when a document closes.
' Through IPersistVariant it is saved with the map document after a version number, which Load
' checks before reading.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ADF.CATIDs
<ComClass("CC69F5CA-DB9B-401C-848F-6D571491704C", "C9577470-B813-4B2A-BAED-F14CD6D5C6CE", "ED07C259-2310-40DD-8149-3DB212533ACC"), ProgId("BriteZa.Extension")> _
Partial Public Class clsExtension
    Implements IExtension
    Implements IPersistVariant

#Region "Registraton & ArcGIS Component Category Registraion"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        ArcGISCategoryRegistration(registerType)
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        ArcGISCategoryUnregistration(registerType)
    End Sub

    Private Shared Sub ArcGISCategoryRegistration(ByVal registerType As Type)
        ' Doubled braces are literal braces in String.Format, so the result is
        ' HKEY_CLASSES_ROOT\CLSID\{guid}.
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxExtension.Register(sKey)
    End Sub

    Private Shared Sub ArcGISCategoryUnregistration(ByVal registerType As Type)
        Dim sKey As String = String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID)
        MxExtension.Unregister(sKey)
    End Sub
#End Region

    Public ReadOnly Property Name() As String Implements IExtension.Name
        Get
            Return "FENDEVEXSeries"
        End Get
    End Property

    Public Sub Shutdown() Implements IExtension.Shutdown
        LayoutCollection.ClearLayoutCollection()
        m_docEvents = Nothing
        m_application = Nothing
    End Sub

    Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
        m_application = CType(initializationData, IApplication)
        ' Without an application, no events are hooked and the collection is not initialized.
        If m_application Is Nothing Then Exit Sub

        SetUpDocumentEvent(m_application.Document)
        LayoutCollection.InitializeLayoutCollection()
    End Sub

    Private Sub OnNewDocument()
    End Sub

    Private Sub OnOpenDocument()
    End Sub

    ''' <summary>
    ''' Reinitializing here keeps the layouts of the closed document from carrying over into the
    ''' next one.
    ''' </summary>
    Private Sub OnCloseDocument()
        LayoutCollection.InitializeLayoutCollection()
    End Sub

    Public ReadOnly Property ID() As UID Implements IExtension.ID
        Get

        End Get
    End Property

    Private Sub Load(ByVal Stream As IVariantStream) Implements IPersistVariant.Load

        Dim lVersion As Integer
        lVersion = Stream.Read()
        ' Only version 1 is read; any other version leaves the collection as it is.
        If lVersion <> 1 Then Exit Sub
        LayoutCollection.LoadLayoutCollection(Stream)
    End Sub

    Private Sub Save(ByVal Stream As IVariantStream) Implements IPersistVariant.Save
        Dim pDoc As IDocument

        pDoc = m_application.Document
        ' For documents that are not map documents nothing is written, not even the version.
        If pDoc.Type <> esriDocumentType.esriMapDocument Then Exit Sub
        REM Version number to facilitate upgrade
        Stream.Write(CType(1, Short))

        LayoutCollection.SaveLayoutCollection(Stream)
    End Sub
End Class
