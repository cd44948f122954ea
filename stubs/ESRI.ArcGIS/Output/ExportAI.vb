' Stands in for the host's ExportAI coclass (Output): the AI (Adobe Illustrator) exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportAI
        Inherits ExportBase
        Implements IExportAI
    End Class

    Public Class ExportAIClass
        Inherits ExportAI
    End Class

End Namespace
