' Stands in for the host's ExportPDF coclass (Output): the PDF exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportPDF
        Inherits ExportBase
        Implements IExportPDF, IFontMapEnvironment

        Private ReadOnly m_fontMaps As New FontMapCollection()

        Public ReadOnly Property FontMapCollection As IFontMapCollection Implements IFontMapEnvironment.FontMapCollection
            Get
                Return m_fontMaps
            End Get
        End Property
    End Class

    Public Class ExportPDFClass
        Inherits ExportPDF
    End Class

End Namespace
