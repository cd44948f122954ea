' Stands in for the host's FontMap coclass (Output IFontMap2): one font name mapped to the name used in the output.
Namespace ESRI.ArcGIS.Output

    <Serializable>
    Public Class FontMap
        Implements IFontMap2

        Private m_fromFont As String = ""
        Private m_toFont As String = ""

        Public Sub SetMapping(fromFont As String, toFont As String) Implements IFontMap2.SetMapping
            m_fromFont = fromFont : m_toFont = toFont
        End Sub
    End Class

End Namespace
