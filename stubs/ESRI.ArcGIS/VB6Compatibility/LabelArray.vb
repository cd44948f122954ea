' Stands in for the VB6 compatibility library's LabelArray (Microsoft.VisualBasic.Compatibility.VB6): a control array
' of Labels, an indexed set of the labels that share one name in a form converted from VB6.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class LabelArray
        Inherits System.ComponentModel.Component

        Private ReadOnly m_labels As New SortedDictionary(Of Short, Label)

        ''' <summary>The label at the index, or Nothing when none has it.</summary>
        Default Public ReadOnly Property Item(index As Short) As Label
            Get
                Dim l As Label = Nothing
                m_labels.TryGetValue(index, l)
                Return l
            End Get
        End Property

        ''' <summary>Puts the label into the set at the index.</summary>
        Public Sub SetIndex(o As Label, index As Short)
            m_labels(index) = o
        End Sub
    End Class

End Namespace
