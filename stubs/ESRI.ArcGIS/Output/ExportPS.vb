' Stands in for the host's ExportPS coclass (Output): the EPS exporter: Encapsulated PostScript holding the page image
' (see ExportBase, PageFormats).
Namespace ESRI.ArcGIS.Output

    Public Class ExportPS
        Inherits ExportBase
        Implements IExportPS, IFontMapEnvironment

        Protected Overrides Sub WritePage(page As Bitmap, fileName As String)
            PageFormats.WritePostScript(page, fileName)
        End Sub

        Private ReadOnly m_fontMaps As New FontMapCollection()

        Public ReadOnly Property FontMapCollection As IFontMapCollection Implements IFontMapEnvironment.FontMapCollection
            Get
                Return m_fontMaps
            End Get
        End Property
    End Class

End Namespace
