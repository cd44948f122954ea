' Stands in for the host's Field and Fields coclasses (Geodatabase): the description of a table's columns, editable
' while a new table is described (IFieldEdit, IFieldsEdit).
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class Field
        Implements IField, IFieldEdit

        Public Sub New()
        End Sub

        Public Sub New(name As String, type As esriFieldType, Optional length As Integer = 0, Optional precision As Integer = 0, Optional scale As Integer = 0)
            Me.m_name = name : m_type = type : m_length = length : m_precision = precision : m_scale = scale
        End Sub

        Private m_name As String = ""
        Private m_type As esriFieldType
        Private m_length, m_precision, m_scale As Integer
        Private m_geometryDef As IGeometryDef
        Private m_isNullable As Boolean = True
        Private m_editable As Boolean = True

        Public ReadOnly Property Name As String Implements IField.Name
            Get
                Return m_name
            End Get
        End Property

        Public ReadOnly Property AliasName As String Implements IField.AliasName
            Get
                Return m_name
            End Get
        End Property

        Public ReadOnly Property Type As esriFieldType Implements IField.Type
            Get
                Return m_type
            End Get
        End Property

        Public ReadOnly Property Length As Integer Implements IField.Length
            Get
                Return m_length
            End Get
        End Property

        Public ReadOnly Property Precision As Integer Implements IField.Precision
            Get
                Return m_precision
            End Get
        End Property

        Public ReadOnly Property Scale As Integer Implements IField.Scale
            Get
                Return m_scale
            End Get
        End Property

        ''' <summary>The shape and spatial reference of a geometry field.</summary>
        Public ReadOnly Property GeometryDef As IGeometryDef
            Get
                Return m_geometryDef
            End Get
        End Property

        Public ReadOnly Property IsNullable As Boolean
            Get
                Return m_isNullable
            End Get
        End Property

        Public ReadOnly Property Editable As Boolean
            Get
                Return m_editable
            End Get
        End Property

        Private WriteOnly Property EditName As String Implements IFieldEdit.Name
            Set(value As String)
                m_name = value
            End Set
        End Property

        Private WriteOnly Property EditType As esriFieldType Implements IFieldEdit.Type
            Set(value As esriFieldType)
                m_type = value
            End Set
        End Property

        Private WriteOnly Property EditGeometryDef As IGeometryDef Implements IFieldEdit.GeometryDef
            Set(value As IGeometryDef)
                m_geometryDef = value
            End Set
        End Property

        Private WriteOnly Property EditIsNullable As Boolean Implements IFieldEdit.IsNullable
            Set(value As Boolean)
                m_isNullable = value
            End Set
        End Property

        Private WriteOnly Property EditEditable As Boolean Implements IFieldEdit.Editable
            Set(value As Boolean)
                m_editable = value
            End Set
        End Property
    End Class

    <Serializable>
    Public Class Fields
        Implements IFields, IFieldsEdit, IClone

        Private ReadOnly m_fields As New List(Of IField)

        Public Sub Add(f As IField) Implements IFieldsEdit.AddField
            m_fields.Add(f)
        End Sub

        Public ReadOnly Property FieldCount As Integer Implements IFields.FieldCount
            Get
                Return m_fields.Count
            End Get
        End Property

        Public ReadOnly Property Field(index As Integer) As IField Implements IFields.Field
            Get
                Return m_fields(index)
            End Get
        End Property

        ''' <summary>The field's index by name (case-insensitive), or -1.</summary>
        Public Function FindField(name As String) As Integer Implements IFields.FindField
            Return m_fields.FindIndex(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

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
    End Class

End Namespace
