' Stands in for the host's editable field descriptions (Geodatabase IFieldEdit on Field, IFieldsEdit on Fields): a new
' table's columns described one by one, a geometry field with its geometry definition; Fields copy (IClone).
Namespace ESRI.ArcGIS.Geodatabase

    Partial Public Class Field
        Implements IFieldEdit

        Private m_geometryDef As IGeometryDef
        Private m_isNullable As Boolean = True
        Private m_editable As Boolean = True

        ''' <summary>
        ''' Precision and Scale have no setter in this stub's IFieldEdit, so a field made here keeps
        ''' both at 0. ArcObjects' IFieldEdit sets them, along with the alias, default value and
        ''' domain.
        ''' </summary>
        Public Sub New()
            m_name = ""
        End Sub

        ''' <summary>The shape and spatial reference of a geometry field.</summary>
        Public ReadOnly Property GeometryDef As IGeometryDef
            Get
                Return m_geometryDef
            End Get
        End Property

        Private Property EditName As String Implements IFieldEdit.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Private Property EditType As esriFieldType Implements IFieldEdit.Type
            Get
                Return m_type
            End Get
            Set(value As esriFieldType)
                m_type = value
            End Set
        End Property

        Private Property EditLength As Integer Implements IFieldEdit.Length
            Get
                Return m_length
            End Get
            Set(value As Integer)
                m_length = value
            End Set
        End Property

        Private Property EditGeometryDef As IGeometryDef Implements IFieldEdit.GeometryDef
            Get
                Return m_geometryDef
            End Get
            Set(value As IGeometryDef)
                m_geometryDef = value
            End Set
        End Property

        Private Property EditIsNullable As Boolean Implements IFieldEdit.IsNullable
            Get
                Return m_isNullable
            End Get
            Set(value As Boolean)
                m_isNullable = value
            End Set
        End Property

        Private Property EditEditable As Boolean Implements IFieldEdit.Editable
            Get
                Return m_editable
            End Get
            Set(value As Boolean)
                m_editable = value
            End Set
        End Property
    End Class

    Partial Public Class Fields
        Implements IFieldsEdit, IClone

        Private Sub AddField(Field As IField) Implements IFieldsEdit.AddField
            m_fields.Add(Field)
        End Sub

        Public Function Clone() As IClone Implements IClone.Clone
            Return ObjectCopy.DeepCopy(Me)
        End Function

        Public Sub Assign(src As IClone) Implements IClone.Assign
            m_fields.Clear()
            m_fields.AddRange(CType(ObjectCopy.DeepCopy(src), Fields).m_fields)
        End Sub

        Public Function IsEqual(other As IClone) As Boolean Implements IClone.IsEqual
            Dim o = TryCast(other, Fields)
            Return o IsNot Nothing AndAlso o.m_fields.Select(Function(f) f.Name & ":" & f.Type).SequenceEqual(m_fields.Select(Function(f) f.Name & ":" & f.Type))
        End Function

        Public Function IsIdentical(other As IClone) As Boolean Implements IClone.IsIdentical
            Return other Is Me
        End Function

        ''' <summary>Setting the count grows or shrinks the list; new places stay empty until a field is set there.</summary>
        Private Property EditFieldCount As Integer Implements IFieldsEdit.FieldCount
            Get
                Return m_fields.Count
            End Get
            Set(value As Integer)
                While m_fields.Count < value
                    m_fields.Add(Nothing)
                End While
                If m_fields.Count > value Then m_fields.RemoveRange(value, m_fields.Count - value)
            End Set
        End Property

        Private Property EditField(index As Integer) As IField Implements IFieldsEdit.Field
            Get
                Return m_fields(index)
            End Get
            Set(value As IField)
                m_fields(index) = value
            End Set
        End Property
    End Class

End Namespace
