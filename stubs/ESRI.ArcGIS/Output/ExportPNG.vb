' Stands in for the host's ExportPNG coclass (Output): the PNG exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportPNG
        Inherits ExportBase
        Implements IExportPNG
    End Class

    Public Class ExportPNGClass
        Inherits ExportPNG
    End Class

End Namespace
