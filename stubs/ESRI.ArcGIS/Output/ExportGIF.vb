' Stands in for the host's ExportGIF coclass (Output): the GIF exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportGIF
        Inherits ExportBase
        Implements IExportGIF

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteImage(page, fileName, Imaging.ImageFormat.Gif)
        End Sub
    End Class

End Namespace
