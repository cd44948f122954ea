' Stands in for the host's ExportPS coclass (Output): the EPS (PostScript) exporter (see ExportBase).
Namespace ESRI.ArcGIS.Output

    Public Class ExportPS
        Inherits ExportBase
        Implements IExportPS, IFontMapEnvironment

        Private ReadOnly m_fontMaps As New FontMapCollection()

        Public ReadOnly Property FontMapCollection As IFontMapCollection Implements IFontMapEnvironment.FontMapCollection
            Get
                Return m_fontMaps
            End Get
        End Property
    End Class

    Public Class ExportPSClass
        Inherits ExportPS
    End Class

End Namespace
