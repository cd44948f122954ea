' Stands in for the VB6 compatibility library's Support module (Microsoft.VisualBasic.Compatibility.VB6), which is
' not available here; it lives in this library because the parts already reference it.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    <HideModuleName>
    Public Module Support

        ''' <summary>The text of a combo box's or list box's item at the index.</summary>
        Public Function GetItemString(list As ListControl, index As Integer) As String
            Dim items As IList = If(TypeOf list Is ComboBox, CType(CType(list, ComboBox).Items, IList), CType(CType(list, ListBox).Items, IList))
            Return list.GetItemText(items(index))
        End Function

    End Module

End Namespace
