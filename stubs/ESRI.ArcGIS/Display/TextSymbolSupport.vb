' Stands in for what the host's text symbols measure and parse (Display ITextSymbol.GetTextSize, ISimpleTextSymbol,
' ITextDrawSupport): sizes from the font's real metrics (System.Drawing), the text without its formatting tags.

Namespace ESRI.ArcGIS.Display

    Partial Public Class TextSymbol
        Implements ISimpleTextSymbol, ITextDrawSupport

        ''' <summary>The text's width and height in points.</summary>
        Public Sub GetTextSize(hDC As Integer, transformation As ITransformation, text As String, ByRef xSize As Double, ByRef ySize As Double) Implements ITextSymbol.GetTextSize
            Dim s = MeasureInPoints(text)
            xSize = s.Width : ySize = s.Height
        End Sub

        Private Shared ReadOnly s_tag As New Regex("</?(FNT|CLR|BOL|ITA|UND|ACP|SCP|SUP|SUB|CHR|WRD|LIN)\b[^>]*>", RegexOptions.IgnoreCase)

        ''' <summary>The text without its formatting tags, and the positions (0-based) in the given text of the characters
        ''' that are drawn.</summary>
        Public Sub GetDrawText(text As String, ByRef drawText As String, ByRef fontArray As Object) Implements ITextDrawSupport.GetDrawText
            Dim kept As New List(Of Integer)
            Dim sb As New System.Text.StringBuilder()
            Dim pos = 0
            For Each m As Match In s_tag.Matches(If(text, ""))
                For i = pos To m.Index - 1
                    kept.Add(i) : sb.Append(text(i))
                Next
                pos = m.Index + m.Length
            Next
            For i = pos To If(text, "").Length - 1
                kept.Add(i) : sb.Append(text(i))
            Next
            drawText = sb.ToString()
            fontArray = kept.ToArray()
        End Sub
    End Class

End Namespace
