' Stands in for the host's RasterWorkspaceFactory coclass (DataSourcesRaster): a folder of raster files. There are no
' raster data here, so only whether a folder is a workspace can be asked.

Namespace ESRI.ArcGIS.DataSourcesRaster

    Public Class RasterWorkspaceFactory
        Implements IWorkspaceFactory, IWorkspaceFactory2

        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            Throw New COMException("Raster workspaces cannot be opened here: " & fileName, &H80040228)
        End Function

        ''' <summary>Any existing folder is a raster workspace.</summary>
        Public Function IsWorkspace(fileName As String) As Boolean Implements IWorkspaceFactory2.IsWorkspace
            Return IO.Directory.Exists(HostFiles.Resolve(fileName))
        End Function
    End Class

End Namespace
