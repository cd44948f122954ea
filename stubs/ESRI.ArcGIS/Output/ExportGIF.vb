' Stands in for the host's ExportGIF coclass (Output): the GIF exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportGIF
        Inherits ExportBase
        Implements IExportGIF
    End Class

    Public Class ExportGIFClass
        Inherits ExportGIF
    End Class

End Namespace
