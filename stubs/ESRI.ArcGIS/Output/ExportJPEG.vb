' Stands in for the host's ExportJPEG coclass (Output): the JPEG exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportJPEG
        Inherits ExportBase
        Implements IExportJPEG
    End Class

    Public Class ExportJPEGClass
        Inherits ExportJPEG
    End Class

End Namespace
