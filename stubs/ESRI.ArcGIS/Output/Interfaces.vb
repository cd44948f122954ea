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
    End Interface

End Namespace
