' Stands in for the host's AOIBookmark coclass (Carto): a named extent of a map.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class AOIBookmark
        Implements IAOIBookmark

        Private m_name As String = ""
        Private m_location As IEnvelope = New Envelope()

        Public Property Name As String Implements ISpatialBookmark.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Property Location As IEnvelope Implements IAOIBookmark.Location
            Get
                Return m_location
            End Get
            Set(value As IEnvelope)
                m_location = value
            End Set
        End Property

        ''' <summary>Sets the map's extent to the bookmark's.</summary>
        Public Sub ZoomTo(Map As IMap) Implements ISpatialBookmark.ZoomTo
            CType(Map, IActiveView).Extent = CType(CType(m_location, IClone).Clone(), IEnvelope)
        End Sub
    End Class

    <Serializable>
    Public Class AOIBookmarkClass
        Inherits AOIBookmark
    End Class

End Namespace
