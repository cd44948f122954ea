' Stands in for the host's ESRI.ArcGIS.Output export interfaces: the exporters, their settings and font maps.
Namespace ESRI.ArcGIS.Output

    Public Interface IExport
        Property Resolution As Double
        Property PixelBounds As IEnvelope
        Property ExportFileName As String
        Function StartExporting() As Integer
        Sub FinishExporting()
        Sub Cleanup()
    End Interface

    Public Interface IExportEMF
    End Interface

    Public Interface IExportPS
    End Interface

    Public Interface IExportAI
    End Interface

    ''' <summary>
    ''' This interface has no members here, unlike ArcObjects, whose IExportPDF has EmbedFonts among
    ''' others.
    ''' </summary>
    Public Interface IExportPDF
    End Interface

    Public Interface IExportBMP
    End Interface

    Public Interface IExportTIFF
    End Interface

    ''' <summary>
    ''' This interface has only Quality here; the ArcObjects interface also has ProgressiveMode.
    ''' </summary>
    Public Interface IExportJPEG
        Property Quality As Short
    End Interface

    Public Interface IExportGIF
    End Interface

    Public Interface IExportPNG
    End Interface

    Public Interface IExportSVG
    End Interface

    Public Interface ISettingsInRegistry
        Sub RestoreForCurrentUser(path As String)
    End Interface

    Public Interface IOutputCleanup
        Sub Cleanup()
    End Interface

    Public Interface IFontMap2
        Sub SetMapping(fromFont As String, toFont As String)
    End Interface

    Public Interface IFontMapCollection
        Sub Add(fontMap As IFontMap2)
    End Interface

    Public Interface IFontMapEnvironment
        ReadOnly Property FontMapCollection As IFontMapCollection
    End Interface

End Namespace
