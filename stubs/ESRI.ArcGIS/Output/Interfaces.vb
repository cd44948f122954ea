' Stands in for the host's ESRI.ArcGIS.Output printer interfaces.
Namespace ESRI.ArcGIS.Output

    Public Interface IPaper
        Property PrinterName As String
        Property Orientation As Short
        Sub QueryPaperSize(ByRef Width As Double, ByRef Height As Double)
        Sub PutPaperSize(Width As Double, Height As Double)
    End Interface

    Public Interface IPrinter
        Property Paper As IPaper
        ReadOnly Property DriverName As String
        Property FileName As String
        Property SpoolFileName As String
        Property PrintToFile As String
        Property Resolution As Short
        Function StartPrinting(pixelBounds As IEnvelope, hDcPrinter As Integer) As Integer
        Sub FinishPrinting()
        Sub QueryPaperSize(ByRef Width As Double, ByRef Height As Double)
    End Interface

    Public Interface IPsPrinter
    End Interface

    Public Interface IEmfPrinter
    End Interface

End Namespace
