' Stands in for the host's rows and features (Geodatabase IRow / IFeature): one record of a table.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class Feature
        Implements IFeature

        Private ReadOnly m_class As FeatureClass
        Private ReadOnly m_values As Object()

        Public Sub New(owner As FeatureClass, values As Object())
            m_class = owner : m_values = values
        End Sub

        Public Property Value(index As Integer) As Object Implements IRow.Value
            Get
                Return m_values(index)
            End Get
            Set(v As Object)
                ' A value set here changes only this Feature's own array; the DataTable that
                ' FeatureCount, Search and RowCount filter with keeps the value read from the
                ' file, so a where clause still matches the old value.
                m_values(index) = v
            End Set
        End Property

        Public ReadOnly Property OID As Integer Implements IRow.OID
            Get
                Return CInt(m_values(0))
            End Get
        End Property

        Public ReadOnly Property HasOID As Boolean Implements IRow.HasOID
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property Fields As IFields Implements IRow.Fields
            Get
                Return m_class.Fields
            End Get
        End Property

        Public ReadOnly Property Table As ITable Implements IRow.Table
            Get
                Return m_class
            End Get
        End Property

        Public Property Shape As IGeometry Implements IFeature.Shape
            Get
                Dim i = m_class.FindField(m_class.ShapeFieldName)
                Return If(i < 0, Nothing, CType(m_values(i), IGeometry))
            End Get
            Set(value As IGeometry)
                Dim i = m_class.FindField(m_class.ShapeFieldName)
                If i >= 0 Then m_values(i) = value
            End Set
        End Property

        Public ReadOnly Property ShapeCopy As IGeometry Implements IFeature.ShapeCopy
            Get
                Dim s = Shape
                Return If(s Is Nothing, Nothing, CType(CType(s, IClone).Clone(), IGeometry))
            End Get
        End Property

        Public ReadOnly Property Extent As IEnvelope Implements IFeature.Extent
            Get
                Return If(Shape Is Nothing, New Envelope(), Shape.Envelope)
            End Get
        End Property

        Public ReadOnly Property [Class] As IObjectClass Implements IFeature.Class
            Get
                Return m_class
            End Get
        End Property
    End Class

End Namespace
