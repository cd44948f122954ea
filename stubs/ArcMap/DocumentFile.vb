' The host's document file: one BinaryFormatter graph of the document's maps, page layout (with its elements and
' their custom properties), layers (with their data-source paths) and each extension's persisted stream.

<Serializable>
Public Class DocumentFile
    Public Maps As New List(Of IMap)
    Public PageLayout As IPageLayout
    Public FocusMap As IMap
    Public LayoutView As Boolean = True
    ''' <summary>Each extension's IPersistVariant stream, by the extension's name.</summary>
    Public Streams As New Dictionary(Of String, VariantStream)

    Public Sub Save(path As String)
        Using fs = File.Create(path)
            Dim f As New BinaryFormatter()
            f.Serialize(fs, Me)
        End Using
    End Sub

    Public Shared Function Load(path As String) As DocumentFile
        Using fs = File.OpenRead(path)
            Dim f As New BinaryFormatter()
            Return CType(f.Deserialize(fs), DocumentFile)
        End Using
    End Function
End Class
