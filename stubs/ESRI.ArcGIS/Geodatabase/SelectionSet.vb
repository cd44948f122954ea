' Stands in for the host's selection sets (Geodatabase ISelectionSet, IEnumIDs): the object IDs selected in a table.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class SelectionSet
        Implements ISelectionSet

        Private ReadOnly m_ids As New List(Of Integer)

        Public Sub New(Optional ids As IEnumerable(Of Integer) = Nothing)
            If ids IsNot Nothing Then m_ids.AddRange(ids)
        End Sub

        Public ReadOnly Property Count As Integer Implements ISelectionSet.Count
            Get
                Return m_ids.Count
            End Get
        End Property

        ''' <summary>The IDs in order; Next answers -1 after the last.</summary>
        Public ReadOnly Property IDs As IEnumIDs Implements ISelectionSet.IDs
            Get
                Return New EnumIDs(m_ids)
            End Get
        End Property

        Private Class EnumIDs
            Implements IEnumIDs

            Private ReadOnly m_ids As List(Of Integer)
            Private m_index As Integer

            Public Sub New(ids As List(Of Integer))
                m_ids = New List(Of Integer)(ids)
            End Sub

            Public Function [Next]() As Integer Implements IEnumIDs.Next
                If m_index >= m_ids.Count Then Return -1
                m_index += 1
                Return m_ids(m_index - 1)
            End Function
        End Class
    End Class

End Namespace
