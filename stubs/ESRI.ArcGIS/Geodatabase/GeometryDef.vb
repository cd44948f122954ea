' Stands in for the host's GeometryDef coclass (Geodatabase IGeometryDef / IGeometryDefEdit): the shape and spatial
' reference of a geometry field.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class GeometryDef
        Implements IGeometryDef, IGeometryDefEdit

        Private m_type As esriGeometryType = esriGeometryType.esriGeometryNull
        Private m_spatialReference As ISpatialReference
        Private m_hasM, m_hasZ As Boolean
        Private ReadOnly m_gridSizes As New List(Of Double)
        Private m_avgNumPoints As Integer

        ''' <summary>
        ''' Only the geometry type can be read back. ArcObjects' IGeometryDef also reads out the
        ''' spatial reference, HasM, HasZ, grid sizes and AvgNumPoints, which this stub stores but
        ''' never returns.
        ''' </summary>
        Public ReadOnly Property GeometryType As esriGeometryType Implements IGeometryDef.GeometryType
            Get
                Return m_type
            End Get
        End Property

        Private WriteOnly Property EditGeometryType As esriGeometryType Implements IGeometryDefEdit.GeometryType
            Set(value As esriGeometryType)
                m_type = value
            End Set
        End Property

        Private WriteOnly Property EditSpatialReference As ISpatialReference Implements IGeometryDefEdit.SpatialReference
            Set(value As ISpatialReference)
                m_spatialReference = value
            End Set
        End Property

        Private WriteOnly Property EditGridCount As Integer Implements IGeometryDefEdit.GridCount
            Set(value As Integer)
                While m_gridSizes.Count < value : m_gridSizes.Add(0) : End While
                If m_gridSizes.Count > value Then m_gridSizes.RemoveRange(value, m_gridSizes.Count - value)
            End Set
        End Property

        Private WriteOnly Property EditGridSize(index As Integer) As Double Implements IGeometryDefEdit.GridSize
            Set(value As Double)
                m_gridSizes(index) = value
            End Set
        End Property

        Private WriteOnly Property EditHasM As Boolean Implements IGeometryDefEdit.HasM
            Set(value As Boolean)
                m_hasM = value
            End Set
        End Property

        Private WriteOnly Property EditHasZ As Boolean Implements IGeometryDefEdit.HasZ
            Set(value As Boolean)
                m_hasZ = value
            End Set
        End Property

        Private WriteOnly Property EditAvgNumPoints As Integer Implements IGeometryDefEdit.AvgNumPoints
            Set(value As Integer)
                m_avgNumPoints = value
            End Set
        End Property
    End Class

End Namespace
