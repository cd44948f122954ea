' Stands in for the host's RasterLayer coclass (Carto): a raster file shown as a layer, held by its path (the host's
' form, "\" before the file name). There are no raster data here, so it draws nothing; it is valid while its file is there.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class RasterLayer
        Inherits DataLayerBase
        Implements IRasterLayer

        Private m_filePath As String

        ''' <summary>The layer of a raster file, named after it; its data source a raster dataset name in the file's folder.</summary>
        Public Sub New(filePath As String)
            m_filePath = filePath
            Dim cut = filePath.LastIndexOfAny({"\"c, "/"c})
            Name = filePath.Substring(cut + 1)
            Dim folder As New WorkspaceName() With {.PathName = filePath.Substring(0, Math.Max(cut, 0)), .WorkspaceFactoryProgID = "esriDataSourcesRaster.RasterWorkspaceFactory"}
            m_dataSourceName = New RasterDatasetName() With {.WorkspaceName = folder, .Name = Name}
        End Sub

        Public ReadOnly Property FilePath As String Implements IRasterLayer.FilePath
            Get
                Return m_filePath
            End Get
        End Property

        ''' <summary>Takes the file the data source name (or the repair name given) names, when it is there.</summary>
        Public Overrides Function Connect(pOptRepairName As IName) As Boolean
            Dim n = TryCast(If(pOptRepairName, m_dataSourceName), IDatasetName)
            If n Is Nothing OrElse n.WorkspaceName Is Nothing Then Return False
            Dim file = n.WorkspaceName.PathName & "\" & n.Name
            If Not IO.File.Exists(HostFiles.Resolve(file)) Then Return False
            m_filePath = file
            Return True
        End Function

        Public Overrides ReadOnly Property Valid As Boolean
            Get
                Return IO.File.Exists(HostFiles.Resolve(m_filePath))
            End Get
        End Property

        Public Overrides ReadOnly Property AreaOfInterest As IEnvelope
            Get
                Return New Envelope()
            End Get
        End Property

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
        End Sub
    End Class

End Namespace
