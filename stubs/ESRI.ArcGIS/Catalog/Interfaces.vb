' Stands in for the host's ESRI.ArcGIS.Catalog dataset item interface.
Namespace ESRI.ArcGIS.Catalog

    Public Interface IGxDataset
        ReadOnly Property Dataset As IDataset
    End Interface

End Namespace
