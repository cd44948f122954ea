' Stands in for the host's ESRI.ArcGIS.Carto selection and identify interfaces of feature layers.
Namespace ESRI.ArcGIS.Carto

    Public Enum esriSelectionResultEnum
        esriSelectionResultNew = 0
        esriSelectionResultAdd = 1
        esriSelectionResultSubtract = 2
        esriSelectionResultAnd = 3
        esriSelectionResultXOR = 4
    End Enum

    ''' <summary>
    ''' Only the intersect method exists here; the ArcObjects enumeration also has
    ''' within-a-distance, containment and other spatial methods.
    ''' </summary>
    Public Enum esriLayerSelectionMethod
        esriLayerSelectIntersect = 0
    End Enum

    Public Interface IFeatureSelection
        ReadOnly Property SelectionSet As ISelectionSet
        Sub Clear()
        Sub SelectFeatures(Filter As IQueryFilter, Method As esriSelectionResultEnum, justOne As Boolean)
    End Interface

    Public Interface IQueryByLayer
        Property FromLayer As IFeatureLayer
        Property ByLayer As IFeatureLayer
        Property LayerSelectionMethod As esriLayerSelectionMethod
        Property ResultType As esriSelectionResultEnum
        Property UseSelectedFeatures As Boolean
        Function [Select]() As ISelectionSet
    End Interface

    Public Interface IIdentify
        Function Identify(pGeom As IGeometry) As IArray
    End Interface

    Public Interface IFeatureIdentifyObj
    End Interface

    Public Interface IRowIdentifyObject
        ReadOnly Property Row As IRow
    End Interface

End Namespace
