' Stands in for the host's ExportEMF coclass (Output): the EMF exporter: an enhanced metafile holding the page image
' (see ExportBase, PageFormats).
Namespace ESRI.ArcGIS.Output

    Public Class ExportEMF
        Inherits ExportBase
        Implements IExportEMF

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteEmf(page, fileName)
        End Sub
    End Class

End Namespace
