' Stands in for the host's ShapefileWorkspaceFactory coclass and its workspace (DataSourcesFile): a folder of shapefiles.

Namespace ESRI.ArcGIS.DataSourcesFile

    Public Class ShapefileWorkspaceFactory
        Implements IWorkspaceFactory, IWorkspaceFactory2

        Public Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
            If Not IO.Directory.Exists(fileName) Then Throw New COMException("Workspace not found: " & fileName, &H80040228)
            Return New ShapefileWorkspace(fileName)
        End Function

        ''' <summary>Any existing folder is a shapefile workspace.</summary>
        Public Function IsWorkspace(fileName As String) As Boolean Implements IWorkspaceFactory2.IsWorkspace
            Return IO.Directory.Exists(HostFiles.Resolve(fileName))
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

        ''' <summary>Opens NAME or NAME.shp in the folder (matched without case).</summary>
        Public Function OpenFeatureClass(Name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            Dim file = HostFiles.Resolve(IO.Path.Combine(m_folder, If(Name.EndsWith(".shp", StringComparison.OrdinalIgnoreCase), Name, Name & ".shp")))
            If Not IO.File.Exists(file) Then Throw New COMException("Feature class not found: " & Name, &H80040351)
            Return New FeatureClass(file, Me)
        End Function

        ''' <summary>Opens a shapefile's or a dBASE file's table by name (matched without case).</summary>
        Public Function OpenTable(Name As String) As ITable Implements IFeatureWorkspace.OpenTable
            Dim bare = IO.Path.Combine(m_folder, IO.Path.GetFileNameWithoutExtension(Name))
            If IO.File.Exists(HostFiles.Resolve(bare & ".shp")) Then Return New FeatureClass(bare & ".shp", Me)
            If IO.File.Exists(HostFiles.Resolve(bare & ".dbf")) Then Return New FeatureClass(bare & ".dbf", Me)
            Throw New COMException("Table not found: " & Name, &H80040351)
        End Function

        ''' <summary>The folder's dBASE tables (.dbf without a .shp) or its shapefiles.</summary>
        Public ReadOnly Property Datasets(datasetType As esriDatasetType) As IEnumDataset Implements IWorkspace.Datasets
            Get
                ' Any type other than esriDTFeatureClass, esriDTAny included, lists only the
                ' standalone .dbf tables in this stub, where the host's esriDTAny lists the
                ' shapefiles too.
                Dim shapes = datasetType = esriDatasetType.esriDTFeatureClass
                Dim files = IO.Directory.GetFiles(m_folder, If(shapes, "*.shp", "*.dbf")).OrderBy(Function(f) f)
                Return New EnumDataset(files.Where(Function(f) shapes OrElse Not IO.File.Exists(IO.Path.ChangeExtension(f, ".shp"))).Select(Function(f) CType(New FeatureClass(f, Me), IDataset)))
            End Get
        End Property

        ''' <summary>Shapefiles and dBASE tables are only read here.</summary>
        Public Function CreateTable(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, ConfigKeyword As String) As ITable Implements IFeatureWorkspace.CreateTable
            ' Always fails in this stub, unlike the host's shapefile workspace, where CreateTable
            ' writes a new dBASE table into the folder.
            Throw New COMException("The workspace is read-only: " & m_folder, &H80040219)
        End Function

        ''' <summary>A folder of shapefiles holds no feature datasets.</summary>
        Public Function OpenFeatureDataset(Name As String) As IFeatureDataset Implements IFeatureWorkspace.OpenFeatureDataset
            Throw New COMException("Shapefile workspaces have no feature datasets: " & Name, &H80040351)
        End Function

        ''' <summary>Writes an empty shapefile NAME.shp of the geometry field's shape with the other fields as its dBASE
        ''' columns, and opens it.</summary>
        Public Function CreateFeatureClass(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, FeatureType As esriFeatureType, ShapeFieldName As String, ConfigKeyword As String) As IFeatureClass Implements IFeatureWorkspace.CreateFeatureClass
            Dim file = IO.Path.Combine(m_folder, IO.Path.GetFileNameWithoutExtension(Name) & ".shp")
            If IO.File.Exists(file) Then Throw New COMException("Feature class already exists: " & Name, &H80040352)
            ' ShapeFieldName is ignored in this stub: the shape comes from whatever geometry field
            ' has a definition, and a polygon is assumed when there is none or its type is not
            ' point, multipoint or polyline; the host takes the geometry from the field of that
            ' name.
            Dim shape = ShapeType.Polygon
            For i = 0 To Fields.FieldCount - 1
                Dim def = TryCast(Fields.Field(i), Field)?.GeometryDef
                If Fields.Field(i).Type <> esriFieldType.esriFieldTypeGeometry OrElse def Is Nothing Then Continue For
                Select Case def.GeometryType
                    Case esriGeometryType.esriGeometryPoint : shape = ShapeType.Point
                    Case esriGeometryType.esriGeometryMultipoint : shape = ShapeType.MultiPoint
                    Case esriGeometryType.esriGeometryPolyline : shape = ShapeType.PolyLine
                End Select
            Next
            Dim options As New ShapefileWriterOptions(shape)
            For i = 0 To Fields.FieldCount - 1
                Dim f = Fields.Field(i)
                Select Case f.Type
                    Case esriFieldType.esriFieldTypeSmallInteger, esriFieldType.esriFieldTypeInteger : options.AddNumericInt32Field(f.Name)
                    Case esriFieldType.esriFieldTypeSingle, esriFieldType.esriFieldTypeDouble : options.AddNumericDoubleField(f.Name)
                    Case esriFieldType.esriFieldTypeDate : options.AddDateField(f.Name)
                    Case esriFieldType.esriFieldTypeString : options.AddCharacterField(f.Name, If(f.Length > 0, f.Length, 50))
                End Select
            Next
            Shapefile.OpenWrite(file, options).Dispose()
            Return New FeatureClass(file, Me)
        End Function
    End Class

End Namespace
