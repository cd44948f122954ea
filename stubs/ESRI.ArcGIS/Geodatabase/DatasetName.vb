' Stands in for the host's dataset name objects (Geodatabase IDatasetName / esriSystem IName): a reference to a data file.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class DatasetName
        Implements IDatasetName, IName

        Private m_path As String = ""

        ''' <summary>The dataset's name (the file name without its extension).</summary>
        Public Property Name As String Implements IDatasetName.Name
            Get
                Return IO.Path.GetFileNameWithoutExtension(m_path)
            End Get
            Set(value As String)
                m_path = IO.Path.Combine(If(IO.Path.GetDirectoryName(m_path), ""), value & IO.Path.GetExtension(m_path))
            End Set
        End Property

        ''' <summary>The full path of the data file.</summary>
        Public Property NameString As String Implements IName.NameString
            Get
                Return m_path
            End Get
            Set(value As String)
                m_path = value
            End Set
        End Property

        ''' <summary>The shapefile workspace (folder) the file is in; setting it moves the name to that folder.</summary>
        Public Property WorkspaceName As IWorkspaceName Implements IDatasetName.WorkspaceName
            Get
                Return New WorkspaceName() With {.PathName = If(IO.Path.GetDirectoryName(m_path), ""), .WorkspaceFactoryProgID = "esriDataSourcesFile.ShapefileWorkspaceFactory"}
            End Get
            Set(value As IWorkspaceName)
                m_path = IO.Path.Combine(value.PathName, IO.Path.GetFileName(m_path))
            End Set
        End Property

        Public Function Open() As Object Implements IName.Open
            Return New FeatureClass(m_path, New DataSourcesFile.ShapefileWorkspace(IO.Path.GetDirectoryName(m_path)))
        End Function
    End Class

End Namespace
