' Stands in for the host's ExportAI coclass (Output): the AI (Adobe Illustrator) exporter. It writes the nearest
' format written here: Encapsulated PostScript holding the page image (see ExportBase, PageFormats).
Namespace ESRI.ArcGIS.Output

    Public Class ExportAI
        Inherits ExportBase
        Implements IExportAI

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WritePostScript(page, fileName)
        End Sub
    End Class

End Namespace
