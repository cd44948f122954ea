' Stands in for the host's ESRI.ArcGIS.Geodatabase interfaces and enums (tables, feature classes, rows, fields, filters, cursors, workspaces).
Namespace ESRI.ArcGIS.Geodatabase

    Public Enum esriFieldType
        esriFieldTypeSmallInteger = 0
        esriFieldTypeInteger = 1
        esriFieldTypeSingle = 2
        esriFieldTypeDouble = 3
        esriFieldTypeString = 4
        esriFieldTypeDate = 5
        esriFieldTypeOID = 6
        esriFieldTypeGeometry = 7
        esriFieldTypeBlob = 8
        esriFieldTypeRaster = 9
        esriFieldTypeGUID = 10
        esriFieldTypeGlobalID = 11
        esriFieldTypeXML = 12
    End Enum

    ''' <summary>
    ''' The enum stops at Contains, whereas ArcObjects also has esriSpatialRelRelation for a
    ''' relation given as a string.
    ''' </summary>
    Public Enum esriSpatialRelEnum
        esriSpatialRelUndefined = 0
        esriSpatialRelIntersects = 1
        esriSpatialRelEnvelopeIntersects = 2
        esriSpatialRelIndexIntersects = 3
        esriSpatialRelTouches = 4
        esriSpatialRelOverlaps = 5
        esriSpatialRelCrosses = 6
        esriSpatialRelWithin = 7
        esriSpatialRelContains = 8
    End Enum

    ''' <summary>
    ''' IField carries only these six properties. ArcObjects' IField also exposes IsNullable,
    ''' Editable, Required, DefaultValue and Domain, so what IFieldEdit sets for nullability and
    ''' editing can't be read back through IField here.
    ''' </summary>
    Public Interface IField
        ReadOnly Property Name As String
        ReadOnly Property AliasName As String
        ReadOnly Property Type As esriFieldType
        ReadOnly Property Length As Integer
        ReadOnly Property Precision As Integer
        ReadOnly Property Scale As Integer
    End Interface

    Public Interface IFields
        ReadOnly Property FieldCount As Integer
        ReadOnly Property Field(index As Integer) As IField
        Function FindField(name As String) As Integer
    End Interface

    Public Interface IClass
        ReadOnly Property Fields As IFields
        Function FindField(name As String) As Integer
        ReadOnly Property HasOID As Boolean
        ReadOnly Property OIDFieldName As String
    End Interface

    ''' <summary>
    ''' IRow has no Store or Delete here, so through it a changed value is never written back and a
    ''' row can't be removed, unlike in ArcObjects.
    ''' </summary>
    Public Interface IRow
        Property Value(index As Integer) As Object
        ReadOnly Property OID As Integer
        ReadOnly Property HasOID As Boolean
        ReadOnly Property Fields As IFields
        ReadOnly Property Table As ITable
    End Interface

    Public Interface IFeature
        Inherits IRow
        Property Shape As IGeometry
        ReadOnly Property ShapeCopy As IGeometry
        ReadOnly Property Extent As IEnvelope
        ReadOnly Property [Class] As IObjectClass
    End Interface

    Public Interface IQueryFilter
        Property WhereClause As String
        Property SubFields As String
    End Interface

    Public Interface ISpatialFilter
        Inherits IQueryFilter
        Property Geometry As IGeometry
        Property SpatialRel As esriSpatialRelEnum
        Property GeometryField As String
    End Interface

    Public Interface ICursor
        Function NextRow() As IRow
        ReadOnly Property Fields As IFields
        Function FindField(name As String) As Integer
        Function InsertRow(buffer As IRowBuffer) As Object
        Sub Flush()
    End Interface

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
        ReadOnly Property Fields As IFields
        Function FindField(name As String) As Integer
    End Interface

    Public Interface ITable
        Inherits IClass
        Function RowCount(QueryFilter As IQueryFilter) As Integer
        Function Search(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor
        Function GetRow(OID As Integer) As IRow
        Function Insert(useBuffering As Boolean) As ICursor
        Function CreateRowBuffer() As IRowBuffer
    End Interface

    Public Interface IObjectClass
        Inherits IClass
        ReadOnly Property AliasName As String
    End Interface

    Public Interface IFeatureClass
        Inherits IObjectClass
        ReadOnly Property ShapeType As esriGeometryType
        ReadOnly Property ShapeFieldName As String
        Function FeatureCount(QueryFilter As IQueryFilter) As Integer
        Function Search(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor
        Function GetFeature(ID As Integer) As IFeature
        ReadOnly Property FeatureDataset As IFeatureDataset
    End Interface

    Public Interface IGeoDataset
        ReadOnly Property Extent As IEnvelope
        ReadOnly Property SpatialReference As ISpatialReference
    End Interface

    Public Interface IWorkspace
        ReadOnly Property PathName As String
        ReadOnly Property Datasets(datasetType As esriDatasetType) As IEnumDataset
    End Interface

    Public Interface IDataset
        ReadOnly Property Name As String
        ReadOnly Property BrowseName As String
        ReadOnly Property Workspace As IWorkspace
        Sub Delete()
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenFeatureClass(Name As String) As IFeatureClass
        Function OpenTable(Name As String) As ITable
        Function CreateTable(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, ConfigKeyword As String) As ITable
        Function OpenFeatureDataset(Name As String) As IFeatureDataset
        Function CreateFeatureClass(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, FeatureType As esriFeatureType, ShapeFieldName As String, ConfigKeyword As String) As IFeatureClass
    End Interface

    Public Interface IWorkspaceFactory
        Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace
    End Interface

End Namespace

Namespace ESRI.ArcGIS.Geodatabase

    Public Interface IDatasetName
        Property Name As String
        Property WorkspaceName As IWorkspaceName
    End Interface

    Public Enum esriDatasetType
        esriDTFeatureClass = 5
        esriDTTable = 10
    End Enum

    Public Interface IEnumDataset
        Function [Next]() As IDataset
    End Interface

    Public Interface IRowBuffer
        Property Value(index As Integer) As Object
    End Interface

    Public Interface IFieldEdit
        Property Name As String
        Property Type As esriFieldType
        Property Length As Integer
        Property GeometryDef As IGeometryDef
        Property IsNullable As Boolean
        Property Editable As Boolean
    End Interface

    Public Interface IFieldsEdit
        Property FieldCount As Integer
        Property Field(index As Integer) As IField
        Sub AddField(Field As IField)
    End Interface

    ''' <summary>Orders two values of a sort field: negative, zero or positive.</summary>
    Public Interface ITableSortCallBack
        Function Compare(value1 As Object, value2 As Object, FieldIndex As Integer, fieldSortIndex As Integer) As Integer
    End Interface

    Public Interface ITableSort
        Property Fields As String
        Property Ascending(Field As String) As Boolean
        Property CaseSensitive(Field As String) As Boolean
        Property QueryFilter As IQueryFilter
        Property Compare As ITableSortCallBack
        Property Table As ITable
        Sub Sort(trackCancel As Object)
        ReadOnly Property Rows As ICursor
    End Interface

    Public Interface IScratchWorkspaceFactory2
        ReadOnly Property DefaultScratchWorkspace As IWorkspace
    End Interface

End Namespace
