' Stands in for the host's element and layer enumerators (Carto IEnumElement / IEnumLayer / IEnumSpatialBookmark).
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class EnumElement
        Implements IEnumElement

        Private ReadOnly m_items As List(Of IElement)
        Private m_position As Integer

        Public Sub New(items As IEnumerable(Of IElement))
            m_items = items.ToList()
        End Sub

        Public Sub Reset() Implements IEnumElement.Reset
            m_position = 0
        End Sub

        Public Function [Next]() As IElement Implements IEnumElement.Next
            If m_position >= m_items.Count Then Return Nothing
            m_position += 1
            Return m_items(m_position - 1)
        End Function
    End Class

    Public Class EnumLayer
        Implements IEnumLayer

        Private ReadOnly m_items As List(Of ILayer)
        Private m_position As Integer

        Public Sub New(items As IEnumerable(Of ILayer))
            m_items = items.ToList()
        End Sub

        Public Sub Reset() Implements IEnumLayer.Reset
            m_position = 0
        End Sub

        Public Function [Next]() As ILayer Implements IEnumLayer.Next
            If m_position >= m_items.Count Then Return Nothing
            m_position += 1
            Return m_items(m_position - 1)
        End Function
    End Class

    Public Class EnumSpatialBookmark
        Implements IEnumSpatialBookmark

        Private ReadOnly m_items As List(Of ISpatialBookmark)
        Private m_position As Integer

        Public Sub New(items As IEnumerable(Of ISpatialBookmark))
            m_items = items.ToList()
        End Sub

        Public Sub Reset() Implements IEnumSpatialBookmark.Reset
            m_position = 0
        End Sub

        Public Function [Next]() As ISpatialBookmark Implements IEnumSpatialBookmark.Next
            If m_position >= m_items.Count Then Return Nothing
            m_position += 1
            Return m_items(m_position - 1)
        End Function
    End Class

End Namespace
