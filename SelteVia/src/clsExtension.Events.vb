''' <summary>
''' The extension's document-event half: the host document's new, open and close events reach OnNewDocument,
''' OnOpenDocument and OnCloseDocument.
''' </summary>
Partial Public Class clsExtension

    Private m_application As ESRI.ArcGIS.Framework.IApplication
    Private m_docEvents As ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event

    Private Sub SetUpDocumentEvent(ByVal myDocument As ESRI.ArcGIS.Framework.IDocument)
        m_docEvents = CType(myDocument, ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event)
        AddHandler m_docEvents.NewDocument, AddressOf OnNewDocument
        AddHandler m_docEvents.OpenDocument, AddressOf OnOpenDocument
        AddHandler m_docEvents.CloseDocument, AddressOf OnCloseDocument
    End Sub

    Private ReadOnly Property ExtensionID() As ESRI.ArcGIS.esriSystem.UID Implements ESRI.ArcGIS.esriSystem.IExtension.ID
        Get
            Return ID
        End Get
    End Property

End Class
