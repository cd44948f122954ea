' Stands in for the host's tables in a scratch workspace (Geodatabase ITable, IRowBuffer; cursors: RowCursor) and its
' dataset lists (IEnumDataset): rows held in memory; where clauses go through DataTable.Select.
Namespace ESRI.ArcGIS.Geodatabase

    Public Class MemoryTable
        Implements ITable, IDataset

        Private ReadOnly m_name As String
        Private ReadOnly m_fields As Fields
        Private ReadOnly m_workspace As IWorkspace
        Private ReadOnly m_rows As New List(Of IRow)
        Private m_nextOID As Integer = 1

        Public Sub New(name As String, fields As IFields, workspace As IWorkspace)
            m_name = name : m_workspace = workspace
            m_fields = New Fields()
            For i = 0 To fields.FieldCount - 1
                m_fields.Add(fields.Field(i))
            Next
        End Sub

        Public ReadOnly Property Fields As IFields Implements IClass.Fields
            Get
                Return m_fields
            End Get
        End Property

        Public Function FindField(name As String) As Integer Implements IClass.FindField
            Return m_fields.FindField(name)
        End Function

        Private ReadOnly Property OIDIndex As Integer
            Get
                For i = 0 To m_fields.FieldCount - 1
                    If m_fields.Field(i).Type = esriFieldType.esriFieldTypeOID Then Return i
                Next
                Return -1
            End Get
        End Property

        Public ReadOnly Property HasOID As Boolean Implements IClass.HasOID
            Get
                Return OIDIndex >= 0
            End Get
        End Property

        Public ReadOnly Property OIDFieldName As String Implements IClass.OIDFieldName
            Get
                Return If(HasOID, m_fields.Field(OIDIndex).Name, "")
            End Get
        End Property

        ''' <summary>The rows that pass the filter's where clause, in the order they were inserted.</summary>
        Private Function Query(filter As IQueryFilter) As List(Of IRow)
            ' SubFields is never read, so every field of a returned row keeps its value. In
            ' ArcObjects, fields left out of SubFields are not fetched.
            If filter Is Nothing OrElse filter.WhereClause.Trim() = "" Then Return New List(Of IRow)(m_rows)
            Dim dt As New DataTable()
            For i = 0 To m_fields.FieldCount - 1
                dt.Columns.Add(m_fields.Field(i).Name, ClrType(m_fields.Field(i).Type))
            Next
            dt.Columns.Add("$row", GetType(Integer))
            For r = 0 To m_rows.Count - 1
                dt.Rows.Add(Enumerable.Range(0, m_fields.FieldCount).Select(Function(i) If(m_rows(r).Value(i), DBNull.Value)).Concat({r}).ToArray())
            Next
            ' The where clause is evaluated in DataTable expression syntax after double-quoted
            ' names become bracketed column names, not in the workspace's SQL. SQL that a
            ' geodatabase accepts may fail or match differently here.
            Dim where = Text.RegularExpressions.Regex.Replace(filter.WhereClause, """([^""]+)""", "[$1]")
            Return dt.Select(where).Select(Function(dr) m_rows(CInt(dr("$row")))).ToList()
        End Function

        Private Shared Function ClrType(t As esriFieldType) As Type
            Select Case t
                Case esriFieldType.esriFieldTypeOID, esriFieldType.esriFieldTypeInteger : Return GetType(Integer)
                Case esriFieldType.esriFieldTypeSmallInteger : Return GetType(Short)
                Case esriFieldType.esriFieldTypeDouble, esriFieldType.esriFieldTypeSingle : Return GetType(Double)
                Case esriFieldType.esriFieldTypeDate : Return GetType(Date)
                Case esriFieldType.esriFieldTypeString : Return GetType(String)
                Case Else : Return GetType(Object)
            End Select
        End Function

        Public Function RowCount(QueryFilter As IQueryFilter) As Integer Implements ITable.RowCount
            Return Query(QueryFilter).Count
        End Function

        ''' <summary>
        ''' Recycling is ignored. An ArcObjects recycling cursor reuses one row object for each
        ''' NextRow, but here each row handed out is the table's own stored row object.
        ''' </summary>
        Public Function Search(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor Implements ITable.Search
            Return New RowCursor(Query(QueryFilter), m_fields)
        End Function

        Public Function GetRow(OID As Integer) As IRow Implements ITable.GetRow
            Dim row = m_rows.FirstOrDefault(Function(r) r.OID = OID)
            If row Is Nothing Then Throw New COMException("No row with OID " & OID, &H80040952)
            Return row
        End Function

        ''' <summary>
        ''' useBuffering is ignored, and each InsertRow stores its row at once. ArcObjects may hold
        ''' buffered rows until Flush.
        ''' </summary>
        Public Function Insert(useBuffering As Boolean) As ICursor Implements ITable.Insert
            Return New RowCursor(New List(Of IRow), m_fields, Me)
        End Function

        Public Function CreateRowBuffer() As IRowBuffer Implements ITable.CreateRowBuffer
            Return New MemoryRow(Me, 0)
        End Function

        ''' <summary>Stores a copy of the buffer's values as a new row under the next OID and returns that OID.</summary>
        Public Function AddRow(buffer As IRowBuffer) As Integer
            Dim row As New MemoryRow(Me, m_nextOID)
            For i = 0 To m_fields.FieldCount - 1
                If i <> OIDIndex Then row.Value(i) = buffer.Value(i)
            Next
            m_rows.Add(row)
            m_nextOID += 1
            Return row.OID
        End Function

        Public ReadOnly Property Name As String Implements IDataset.Name
            Get
                Return m_name
            End Get
        End Property

        Public ReadOnly Property BrowseName As String Implements IDataset.BrowseName
            Get
                Return m_name
            End Get
        End Property

        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
            Get
                Return m_workspace
            End Get
        End Property

        ''' <summary>Takes the table out of its workspace.</summary>
        Public Sub Delete() Implements IDataset.Delete
            ' For any workspace that is not a ScratchWorkspace this does nothing, while ArcObjects
            ' deletes the dataset.
            TryCast(m_workspace, DataSourcesGDB.ScratchWorkspace)?.Remove(Me)
        End Sub
    End Class

    ''' <summary>A row of a memory table, or a buffer of values not yet inserted (OID 0).</summary>
    Public Class MemoryRow
        Implements IRow, IRowBuffer

        Private ReadOnly m_table As MemoryTable
        Private ReadOnly m_oid As Integer
        Private ReadOnly m_values As Object()

        Public Sub New(table As MemoryTable, oid As Integer)
            m_table = table : m_oid = oid
            m_values = New Object(table.Fields.FieldCount - 1) {}
            For i = 0 To m_values.Length - 1
                If table.Fields.Field(i).Type = esriFieldType.esriFieldTypeOID Then m_values(i) = oid Else m_values(i) = DBNull.Value
            Next
        End Sub

        Public Property Value(index As Integer) As Object Implements IRow.Value, IRowBuffer.Value
            Get
                Return m_values(index)
            End Get
            Set(v As Object)
                m_values(index) = v
            End Set
        End Property

        Public ReadOnly Property OID As Integer Implements IRow.OID
            Get
                Return m_oid
            End Get
        End Property

        Public ReadOnly Property HasOID As Boolean Implements IRow.HasOID
            Get
                Return m_table.HasOID
            End Get
        End Property

        Public ReadOnly Property Fields As IFields Implements IRow.Fields
            Get
                Return m_table.Fields
            End Get
        End Property

        Public ReadOnly Property Table As ITable Implements IRow.Table
            Get
                Return m_table
            End Get
        End Property
    End Class

    Public Class EnumDataset
        Implements IEnumDataset

        Private ReadOnly m_items As List(Of IDataset)
        Private m_position As Integer

        Public Sub New(items As IEnumerable(Of IDataset))
            m_items = items.ToList()
        End Sub

        Public Function [Next]() As IDataset Implements IEnumDataset.Next
            If m_position >= m_items.Count Then Return Nothing
            m_position += 1
            Return m_items(m_position - 1)
        End Function
    End Class

End Namespace
