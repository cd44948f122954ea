' Stands in for the host's ExportBMP coclass (Output): the BMP exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportBMP
        Inherits ExportBase
        Implements IExportBMP

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteImage(page, fileName, Imaging.ImageFormat.Bmp)
        End Sub
    End Class

End Namespace
