' Stands in for the host's ExportEMF coclass (Output): the EMF (Enhanced Metafile) exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportEMF
        Inherits ExportBase
        Implements IExportEMF
    End Class

    Public Class ExportEMFClass
        Inherits ExportEMF
    End Class

End Namespace
