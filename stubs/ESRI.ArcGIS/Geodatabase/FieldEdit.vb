' Stands in for the host's editable field descriptions (Geodatabase IFieldEdit on Field, IFieldsEdit on Fields): a new
' table's columns described one by one.
Namespace ESRI.ArcGIS.Geodatabase

    Partial Public Class Field
        Implements IFieldEdit

        Public Sub New()
            m_name = ""
        End Sub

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
    End Class

    Partial Public Class Fields
        Implements IFieldsEdit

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
