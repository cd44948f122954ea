' Stands in for the host's ESRI.ArcGIS.CatalogUI interfaces: the datasets a document uses.
Namespace ESRI.ArcGIS.CatalogUI

    Public Interface IDocumentDatasets
        ReadOnly Property Datasets As IEnumDataset
    End Interface

End Namespace
