' Stands in for the host's ESRI.ArcGIS.Geodatabase schema interfaces: editable fields and geometry definitions, the
' field checker, feature datasets and their classes, workspace spatial references.
Namespace ESRI.ArcGIS.Geodatabase

    ''' <summary>
    ''' Only esriFTSimple is defined. The ArcObjects enumeration also has annotation, dimension and
    ''' network junction and edge feature types.
    ''' </summary>
    Public Enum esriFeatureType
        esriFTSimple = 1
    End Enum

    Public Interface IGeometryDef
        ReadOnly Property GeometryType As esriGeometryType
    End Interface

    Public Interface IGeometryDefEdit
        WriteOnly Property GeometryType As esriGeometryType
        WriteOnly Property SpatialReference As ISpatialReference
        WriteOnly Property GridCount As Integer
        WriteOnly Property GridSize(index As Integer) As Double
        WriteOnly Property HasM As Boolean
        WriteOnly Property HasZ As Boolean
        WriteOnly Property AvgNumPoints As Integer
    End Interface

    Public Interface IEnumFieldError
    End Interface

    Public Interface IFieldChecker
        WriteOnly Property ValidateWorkspace As IWorkspace
        Sub Validate(Fields As IFields, ByRef [Error] As IEnumFieldError, ByRef FixedFields As IFields)
    End Interface

    Public Interface IFeatureDataset
        ReadOnly Property Workspace As IWorkspace
        Function CreateFeatureClass(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, FeatureType As esriFeatureType, ShapeFieldName As String, ConfigKeyword As String) As IFeatureClass
    End Interface

    Public Interface IEnumFeatureClass
        Function [Next]() As IFeatureClass
    End Interface

    Public Interface IFeatureClassContainer
        ReadOnly Property Classes As IEnumFeatureClass
    End Interface

    Public Interface IEnumSpatialReferenceInfo
        Function [Next](ByRef precision As Integer) As ISpatialReference
    End Interface

    Public Interface IWorkspaceSpatialReferenceInfo
        ReadOnly Property SpatialReferenceInfo As IEnumSpatialReferenceInfo
    End Interface

End Namespace
