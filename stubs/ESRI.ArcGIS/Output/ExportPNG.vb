' Stands in for the host's ExportPNG coclass (Output): the PNG exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportPNG
        Inherits ExportBase
        Implements IExportPNG

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteImage(page, fileName, Imaging.ImageFormat.Png)
        End Sub
    End Class

End Namespace
