''' <summary>
''' Keeps the map books in the document: started by ArcMap (MxExtension), it saves the book collection with
''' the document and loads it back, and starts a new document with none.
''' </summary>
<ComClass(clsExtension.ClassId, clsExtension.InterfaceId, clsExtension.EventsId), ProgId("FENDEVEXBookLayouts.Extension")> _
Public Class clsExtension
    Implements IExtension
    Implements IPersistVariant

#Region "COM GUIDs"
    Public Const ClassId As String = "F47362C4-701F-491A-B496-F5B39FA1E5F9"
    Public Const InterfaceId As String = "CE64C532-C746-45AA-A21B-6921FD147AD4"
    Public Const EventsId As String = "1A75E3EA-22E6-4041-B847-7E44EA508496"
#End Region

    Private m_application As IApplication
    Private m_docEvents As IDocumentEvents_Event

#Region "Component Category Registration"
    <ComRegisterFunction(), ComVisible(False)> _
    Public Shared Sub RegisterFunction(ByVal registerType As Type)
        MxExtension.Register(String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID))
    End Sub

    <ComUnregisterFunction(), ComVisible(False)> _
    Public Shared Sub UnregisterFunction(ByVal registerType As Type)
        MxExtension.Unregister(String.Format("HKEY_CLASSES_ROOT\CLSID\{{{0}}}", registerType.GUID))
    End Sub
#End Region

    Public ReadOnly Property Name() As String Implements IExtension.Name
        Get
            Return "FENDEVEXBooks"
        End Get
    End Property

    ''' <summary>
    ''' Startup and Shutdown bracket the extension's life; the book collection is reset at startup
    ''' and on each document close, and cleared at shutdown.
    ''' </summary>
    Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
        m_application = CType(initializationData, IApplication)
        ' With no application, no close handler is hooked, so m_docEvents stays Nothing and
        ' Shutdown's guard skips the RemoveHandler.
        If m_application Is Nothing Then Exit Sub

        m_docEvents = CType(m_application.Document, IDocumentEvents_Event)
        AddHandler m_docEvents.CloseDocument, AddressOf OnCloseDocument
        BookCollection.InitializeBookCollection()
    End Sub

    Public Sub Shutdown() Implements IExtension.Shutdown
        BookCollection.ClearBookCollection()
        If Not m_docEvents Is Nothing Then RemoveHandler m_docEvents.CloseDocument, AddressOf OnCloseDocument
        m_docEvents = Nothing
        m_application = Nothing
    End Sub

    Private Sub OnCloseDocument()
        ' The books of one document are not carried into the next.
        BookCollection.InitializeBookCollection()
    End Sub

    ''' <summary>
    ''' One UID serves both interfaces, so the stream the document saves for this extension comes
    ''' back to its Load.
    ''' </summary>
    Public ReadOnly Property ID() As UID Implements IExtension.ID, IPersistVariant.ID
        Get
            ID = New UID
            ' The UID value is the class GUID wrapped in braces, matching the CLSID key used at
            ' registration.
            ID.Value = "{" & ClassId & "}"
        End Get
    End Property

    Private Sub Load(ByVal Stream As IVariantStream) Implements IPersistVariant.Load
        ' Load reads the marker Save writes first. Any value other than 1 leaves the collection as
        ' Startup or the last close left it.
        If CInt(Stream.Read()) <> 1 Then Exit Sub
        BookCollection.LoadBookCollection(Stream)
    End Sub

    Private Sub Save(ByVal Stream As IVariantStream) Implements IPersistVariant.Save
        ' Books are only written for map documents; for other document types the stream gets
        ' nothing.
        If m_application.Document.Type <> esriDocumentType.esriMapDocument Then Exit Sub
        ' The marker is written as a Short before the collection, and Load checks it before
        ' reading anything else.
        Stream.Write(CType(1, Short))
        BookCollection.SaveBookCollection(Stream)
    End Sub
End Class
