' Stands in for the host's WorkspaceName coclass (Geodatabase IWorkspaceName / esriSystem IName): a workspace's folder
' and the ProgID of its factory; opening it opens the workspace.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class WorkspaceName
        Implements IWorkspaceName, IName

        Private m_path As String = ""
        Private m_progID As String = ""

        Public Property PathName As String Implements IWorkspaceName.PathName
            Get
                Return m_path
            End Get
            Set(value As String)
                m_path = If(value, "")
            End Set
        End Property

        Public Property WorkspaceFactoryProgID As String Implements IWorkspaceName.WorkspaceFactoryProgID
            Get
                Return m_progID
            End Get
            Set(value As String)
                m_progID = If(value, "")
            End Set
        End Property

        ''' <summary>The factory of the ProgID (a version suffix such as ".1" is ignored); shapefile and raster workspaces are here.</summary>
        Public ReadOnly Property WorkspaceFactory As IWorkspaceFactory Implements IWorkspaceName.WorkspaceFactory
            Get
                Dim id = Text.RegularExpressions.Regex.Replace(m_progID, "\.\d+$", "")
                If id.Equals("esriDataSourcesFile.ShapefileWorkspaceFactory", StringComparison.OrdinalIgnoreCase) Then Return New DataSourcesFile.ShapefileWorkspaceFactory()
                If id.Equals("esriDataSourcesRaster.RasterWorkspaceFactory", StringComparison.OrdinalIgnoreCase) Then Return New DataSourcesRaster.RasterWorkspaceFactory()
                Throw New COMException("No workspace factory " & m_progID, &H80040154)
            End Get
        End Property

        Public Property NameString As String Implements IName.NameString
            Get
                Return m_path
            End Get
            Set(value As String)
                PathName = value
            End Set
        End Property

        Public Function Open() As Object Implements IName.Open
            Return WorkspaceFactory.OpenFromFile(m_path, 0)
        End Function
    End Class

    <Serializable>
    Public Class WorkspaceNameClass
        Inherits WorkspaceName
    End Class

End Namespace
