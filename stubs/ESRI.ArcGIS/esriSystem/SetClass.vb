' Stands in for the host's Set coclass (esriSystem ISet): an ordered set of object references with a cursor.
Namespace ESRI.ArcGIS.esriSystem

    <Serializable>
    Public Class [Set]
        Implements ISet

        Private ReadOnly m_items As New List(Of Object)
        Private m_position As Integer

        Public ReadOnly Property Count As Integer Implements ISet.Count
            Get
                Return m_items.Count
            End Get
        End Property

        Public Sub Add(unk As Object) Implements ISet.Add
            If Not Find(unk) Then m_items.Add(unk)
        End Sub

        Public Sub Remove(unk As Object) Implements ISet.Remove
            Dim i = m_items.FindIndex(Function(o) o Is unk)
            If i >= 0 Then m_items.RemoveAt(i)
        End Sub

        Public Sub RemoveAll() Implements ISet.RemoveAll
            m_items.Clear()
            m_position = 0
        End Sub

        Public Function Find(unk As Object) As Boolean Implements ISet.Find
            Return m_items.Exists(Function(o) o Is unk)
        End Function

        Public Function [Next]() As Object Implements ISet.Next
            If m_position >= m_items.Count Then Return Nothing
            m_position += 1
            Return m_items(m_position - 1)
        End Function

        Public Sub Reset() Implements ISet.Reset
            m_position = 0
        End Sub
    End Class

    <Serializable>
    Public Class SetClass
        Inherits [Set]
    End Class

End Namespace
