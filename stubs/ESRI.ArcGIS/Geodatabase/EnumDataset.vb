' Stands in for the host's dataset enumerations (Geodatabase IEnumDataset): a list of datasets read one by one.
Namespace ESRI.ArcGIS.Geodatabase

    Public Class EnumDataset
        Implements IEnumDataset

        Private ReadOnly m_items As List(Of IDataset)
        Private m_index As Integer

        Public Sub New(items As IEnumerable(Of IDataset))
            m_items = items.ToList()
        End Sub

        Public Function [Next]() As IDataset Implements IEnumDataset.Next
            If m_index >= m_items.Count Then Return Nothing
            m_index += 1
            Return m_items(m_index - 1)
        End Function
    End Class

End Namespace
