' Stands in for the host's ExportJPEG coclass (Output): the JPEG exporter, at its quality (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportJPEG
        Inherits ExportBase
        Implements IExportJPEG

        Private m_quality As Short = 100

        ''' <summary>0 (smallest file) to 100 (best picture).</summary>
        Public Property Quality As Short Implements IExportJPEG.Quality
            Get
                Return m_quality
            End Get
            Set(value As Short)
                m_quality = value
            End Set
        End Property

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WriteImage(page, fileName, Imaging.ImageFormat.Jpeg, m_quality)
        End Sub
    End Class

End Namespace
