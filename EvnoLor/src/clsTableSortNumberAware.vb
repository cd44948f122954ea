''' <summary>
''' Sort order for the listings: two values that are both numbers are ordered by their value, so
''' "9" comes before "10". Anything else is ordered as text without regard to case, with numbers
''' ahead of text.
''' </summary>
Friend Class clsTableSortNumberAware
    Implements ITableSortCallBack

    Public Function Compare(ByVal value1 As Object, ByVal value2 As Object, ByVal FieldIndex As Integer, ByVal fieldSortIndex As Integer) As Integer Implements ITableSortCallBack.Compare
        Dim sValue1 As String
        Dim sValue2 As String
        If value1 Is Nothing OrElse IsDBNull(value1) Then sValue1 = "" Else sValue1 = Trim(CStr(value1))
        If value2 Is Nothing OrElse IsDBNull(value2) Then sValue2 = "" Else sValue2 = Trim(CStr(value2))

        If IsNumeric(sValue1) And IsNumeric(sValue2) Then
            Compare = CDbl(sValue1).CompareTo(CDbl(sValue2))
        ElseIf IsNumeric(sValue1) Then
            Compare = -1
        ElseIf IsNumeric(sValue2) Then
            Compare = 1
        Else
            Compare = StrComp(sValue1, sValue2, CompareMethod.Text)
        End If
    End Function

End Class
