' Stands in for the host's ExportPDF coclass (Output): the PDF exporter: the page image on a PDF page of the page's
' size, through PDFsharp (see ExportBase, PageFormats).
Namespace ESRI.ArcGIS.Output

    Public Class ExportPDF
        Inherits ExportBase
        Implements IExportPDF, IFontMapEnvironment

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WritePdf(page, fileName)
        End Sub

        Private ReadOnly m_fontMaps As New FontMapCollection()

        Public ReadOnly Property FontMapCollection As IFontMapCollection Implements IFontMapEnvironment.FontMapCollection
            Get
                Return m_fontMaps
            End Get
        End Property
    End Class

End Namespace
