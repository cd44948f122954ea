' Stands in for the host's ShapefileWorkspaceFactory coclass and its workspace (DataSourcesFile): a folder of shapefiles.
Imports ESRI.ArcGIS.Geodatabase

Namespace ESRI.ArcGIS.DataSourcesFile

    Public Class ShapefileWorkspaceFactory
        Implements IWorkspaceFactory

        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            If Not IO.Directory.Exists(fileName) Then Throw New COMException("Workspace not found: " & fileName, &H80040228)
            Return New ShapefileWorkspace(fileName)
        End Function
    End Class

    Public Class ShapefileWorkspaceFactoryClass
        Inherits ShapefileWorkspaceFactory
    End Class

    <Serializable>
    Public Class ShapefileWorkspace
        Implements IWorkspace, IFeatureWorkspace

        Private ReadOnly m_folder As String

        Public Sub New(folder As String)
            m_folder = folder
        End Sub

        Public ReadOnly Property PathName As String Implements IWorkspace.PathName
            Get
                Return m_folder
            End Get
        End Property

        ''' <summary>Opens NAME or NAME.shp in the folder.</summary>
        Public Function OpenFeatureClass(Name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            Dim file = IO.Path.Combine(m_folder, If(Name.EndsWith(".shp", StringComparison.OrdinalIgnoreCase), Name, Name & ".shp"))
            If Not IO.File.Exists(file) Then Throw New COMException("Feature class not found: " & Name, &H80040351)
            Return New FeatureClass(file, Me)
        End Function

        ''' <summary>Opens a shapefile's or a dBASE file's table by name.</summary>
        Public Function OpenTable(Name As String) As ITable Implements IFeatureWorkspace.OpenTable
            Dim bare = IO.Path.Combine(m_folder, IO.Path.GetFileNameWithoutExtension(Name))
            If IO.File.Exists(bare & ".shp") Then Return New FeatureClass(bare & ".shp", Me)
            If IO.File.Exists(bare & ".dbf") Then Return New FeatureClass(bare & ".dbf", Me)
            Throw New COMException("Table not found: " & Name, &H80040351)
        End Function

        ''' <summary>The folder's dBASE tables (.dbf without a .shp) or its shapefiles.</summary>
        Public ReadOnly Property Datasets(datasetType As esriDatasetType) As IEnumDataset Implements IWorkspace.Datasets
            Get
                Dim shapes = datasetType = esriDatasetType.esriDTFeatureClass
                Dim files = IO.Directory.GetFiles(m_folder, If(shapes, "*.shp", "*.dbf")).OrderBy(Function(f) f)
                Return New EnumDataset(files.Where(Function(f) shapes OrElse Not IO.File.Exists(IO.Path.ChangeExtension(f, ".shp"))).Select(Function(f) CType(New FeatureClass(f, Me), IDataset)))
            End Get
        End Property

        ''' <summary>Shapefiles and dBASE tables are only read here.</summary>
        Public Function CreateTable(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, ConfigKeyword As String) As ITable Implements IFeatureWorkspace.CreateTable
            Throw New COMException("The workspace is read-only: " & m_folder, &H80040219)
        End Function
    End Class

End Namespace
