' Stands in for the host's ExportSVG coclass (Output): the SVG exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportSVG
        Inherits ExportBase
        Implements IExportSVG
    End Class

    Public Class ExportSVGClass
        Inherits ExportSVG
    End Class

End Namespace
