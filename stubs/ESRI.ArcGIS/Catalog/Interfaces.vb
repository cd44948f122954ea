' Stands in for the host's ESRI.ArcGIS.Catalog interfaces (catalog items).
Namespace ESRI.ArcGIS.Catalog

    Public Interface IGxObject
    End Interface

    Public Interface IGxDataset
        ReadOnly Property Dataset As IDataset
    End Interface

End Namespace
