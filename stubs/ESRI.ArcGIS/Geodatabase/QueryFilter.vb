' Stands in for the host's QueryFilter and SpatialFilter coclasses (Geodatabase).
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class QueryFilter
        Implements IQueryFilter

        Private m_where As String = ""
        Private m_subFields As String = "*"

        Public Property WhereClause As String Implements IQueryFilter.WhereClause
            Get
                Return m_where
            End Get
            Set(value As String)
                m_where = If(value, "")
            End Set
        End Property

        Public Property SubFields As String Implements IQueryFilter.SubFields
            Get
                Return m_subFields
            End Get
            Set(value As String)
                m_subFields = value
            End Set
        End Property
    End Class

    <Serializable>
    Public Class QueryFilterClass
        Inherits QueryFilter
    End Class

    <Serializable>
    Public Class SpatialFilter
        Inherits QueryFilter
        Implements ISpatialFilter

        Private m_geometry As IGeometry
        Private m_rel As esriSpatialRelEnum = esriSpatialRelEnum.esriSpatialRelIntersects
        Private m_geometryField As String = "Shape"

        Public Property Geometry As IGeometry Implements ISpatialFilter.Geometry
            Get
                Return m_geometry
            End Get
            Set(value As IGeometry)
                m_geometry = value
            End Set
        End Property

        Public Property SpatialRel As esriSpatialRelEnum Implements ISpatialFilter.SpatialRel
            Get
                Return m_rel
            End Get
            Set(value As esriSpatialRelEnum)
                m_rel = value
            End Set
        End Property

        Public Property GeometryField As String Implements ISpatialFilter.GeometryField
            Get
                Return m_geometryField
            End Get
            Set(value As String)
                m_geometryField = value
            End Set
        End Property

        ''' <summary>Whether a feature's shape passes the spatial relation (the filter shape is the subject).</summary>
        Public Function Passes(shape As IGeometry) As Boolean
            If m_geometry Is Nothing Then Return True
            If shape Is Nothing OrElse shape.IsEmpty Then Return False
            Dim rel = CType(m_geometry, IRelationalOperator)
            Select Case m_rel
                Case esriSpatialRelEnum.esriSpatialRelEnvelopeIntersects, esriSpatialRelEnum.esriSpatialRelIndexIntersects
                    Return Not CType(m_geometry.Envelope, IRelationalOperator).Disjoint(shape.Envelope)
                Case esriSpatialRelEnum.esriSpatialRelTouches : Return rel.Touches(shape)
                Case esriSpatialRelEnum.esriSpatialRelOverlaps : Return rel.Overlaps(shape)
                Case esriSpatialRelEnum.esriSpatialRelCrosses : Return rel.Crosses(shape)
                Case esriSpatialRelEnum.esriSpatialRelWithin : Return rel.Within(shape)
                Case esriSpatialRelEnum.esriSpatialRelContains : Return rel.Contains(shape)
                ' Every other relation, esriSpatialRelRelation included, is tested as intersects
                ' here. ArcObjects evaluates that relation from a SpatialRelDescription string,
                ' which this stub has no property for.
                Case Else : Return Not rel.Disjoint(shape)
            End Select
        End Function
    End Class

    <Serializable>
    Public Class SpatialFilterClass
        Inherits SpatialFilter
    End Class

End Namespace
