' Stands in for the host's Field and Fields coclasses (Geodatabase): the description of a table's columns.
Namespace ESRI.ArcGIS.Geodatabase

    <Serializable>
    Public Class Field
        Implements IField

        ''' <summary>
        ''' This builds a complete field in one call, whereas ArcObjects' Field coclass has only a
        ''' parameterless constructor and takes its settings through IFieldEdit.
        ''' </summary>
        Public Sub New(name As String, type As esriFieldType, Optional length As Integer = 0, Optional precision As Integer = 0, Optional scale As Integer = 0)
            Me.m_name = name : m_type = type : m_length = length : m_precision = precision : m_scale = scale
        End Sub

        Private m_name As String
        Private m_type As esriFieldType
        Private m_length, m_precision, m_scale As Integer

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
    End Class

    <Serializable>
    Public Class Fields
        Implements IFields

        Private ReadOnly m_fields As New List(Of IField)

        Public Sub Add(f As IField)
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
    End Class

End Namespace
