' Stands in for the host's ExportBMP coclass (Output): the BMP exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportBMP
        Inherits ExportBase
        Implements IExportBMP
    End Class

    Public Class ExportBMPClass
        Inherits ExportBMP
    End Class

End Namespace
