' Stands in for the host's FontMap coclass (Output IFontMap2): one font name mapped to the name used in the output.
Namespace ESRI.ArcGIS.Output

    <Serializable>
    Public Class FontMap
        Implements IFontMap2

        Public ReadOnly Property FromFont As String = ""
        Public ReadOnly Property ToFont As String = ""

        Public Sub SetMapping(fromFont As String, toFont As String) Implements IFontMap2.SetMapping
            _FromFont = fromFont : _ToFont = toFont
        End Sub
    End Class

    <Serializable>
    Public Class FontMapClass
        Inherits FontMap
    End Class

End Namespace
