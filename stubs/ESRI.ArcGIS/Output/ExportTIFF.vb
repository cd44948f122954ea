' Stands in for the host's ExportTIFF coclass (Output): the TIFF exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportTIFF
        Inherits ExportBase
        Implements IExportTIFF

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteImage(page, fileName, Imaging.ImageFormat.Tiff)
        End Sub
    End Class

End Namespace
