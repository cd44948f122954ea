' Stands in for the host's ExportSVG coclass (Output): the SVG exporter: an SVG holding the page image as PNG
' (see ExportBase, PageFormats).
Namespace ESRI.ArcGIS.Output

    Public Class ExportSVG
        Inherits ExportBase
        Implements IExportSVG

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteSvg(page, fileName)
        End Sub
    End Class

End Namespace
