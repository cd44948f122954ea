' Stands in for the VB6 compatibility library's LabelArray (Microsoft.VisualBasic.Compatibility.VB6): a control array
' of Labels in a form converted from VB6. The forms here only declare one, so it has no members of its own.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class LabelArray
        Inherits System.ComponentModel.Component
    End Class

End Namespace
