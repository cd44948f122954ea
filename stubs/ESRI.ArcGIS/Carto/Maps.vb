' Stands in for the host's document map list (Carto IMaps).
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class Maps
        Implements IMaps

        Private ReadOnly m_maps As New List(Of IMap)

        Public ReadOnly Property Count As Integer Implements IMaps.Count
            Get
                Return m_maps.Count
            End Get
        End Property

        Public ReadOnly Property Item(index As Integer) As IMap Implements IMaps.Item
            Get
                Return m_maps(index)
            End Get
        End Property

        Public Sub Add(Map As IMap) Implements IMaps.Add
            If Not m_maps.Contains(Map) Then m_maps.Add(Map)
        End Sub

        Public Sub Remove(Map As IMap) Implements IMaps.Remove
            m_maps.Remove(Map)
        End Sub

        Public Sub RemoveAt(index As Integer) Implements IMaps.RemoveAt
            m_maps.RemoveAt(index)
        End Sub

        Public Sub Reset() Implements IMaps.Reset
            m_maps.Clear()
        End Sub

        ''' <summary>Makes a new map (not yet added).</summary>
        Public Function Create() As IMap Implements IMaps.Create
            Return New Map()
        End Function
    End Class

End Namespace
