' Stands in for the host's TableSort coclass (Geodatabase ITableSort): a table's rows ordered by several fields, each
' ascending or descending, compared by a callback where one is given.
Namespace ESRI.ArcGIS.Geodatabase

    Public Class TableSort
        Implements ITableSort

        Private m_fields As String = ""
        Private ReadOnly m_ascending As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_caseSensitive As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Private m_filter As IQueryFilter
        Private m_compare As ITableSortCallBack
        Private m_table As ITable
        Private m_rows As List(Of IRow)

        ''' <summary>The sort fields, separated by commas, the first one ruling.</summary>
        Public Property Fields As String Implements ITableSort.Fields
            Get
                Return m_fields
            End Get
            Set(value As String)
                m_fields = If(value, "")
            End Set
        End Property

        Public Property Ascending(Field As String) As Boolean Implements ITableSort.Ascending
            Get
                Return Not m_ascending.ContainsKey(Field) OrElse m_ascending(Field)
            End Get
            Set(value As Boolean)
                m_ascending(Field) = value
            End Set
        End Property

        Public Property CaseSensitive(Field As String) As Boolean Implements ITableSort.CaseSensitive
            Get
                Return m_caseSensitive.ContainsKey(Field) AndAlso m_caseSensitive(Field)
            End Get
            Set(value As Boolean)
                m_caseSensitive(Field) = value
            End Set
        End Property

        Public Property QueryFilter As IQueryFilter Implements ITableSort.QueryFilter
            Get
                Return m_filter
            End Get
            Set(value As IQueryFilter)
                m_filter = value
            End Set
        End Property

        Public Property Compare As ITableSortCallBack Implements ITableSort.Compare
            Get
                Return m_compare
            End Get
            Set(value As ITableSortCallBack)
                m_compare = value
            End Set
        End Property

        Public Property Table As ITable Implements ITableSort.Table
            Get
                Return m_table
            End Get
            Set(value As ITable)
                m_table = value
            End Set
        End Property

        ''' <summary>Reads the rows that pass the filter and orders them (a stable sort: equal rows keep their order).</summary>
        Public Sub Sort(trackCancel As Object) Implements ITableSort.Sort
            ' trackCancel is ignored, so this sort cannot be cancelled. ArcObjects can stop a sort
            ' through the ITrackCancel passed here.
            If m_table Is Nothing Then Throw New COMException("No table to sort", &H80004005)
            Dim names = m_fields.Split(","c).Select(Function(n) n.Trim()).Where(Function(n) n <> "").ToList()
            Dim indexes = names.Select(Function(n) m_table.FindField(n)).ToList()
            For i = 0 To names.Count - 1
                If indexes(i) < 0 Then Throw New COMException("Sort field not found: " & names(i), &H80040653)
            Next
            Dim rows As New List(Of IRow)
            Dim cursor = m_table.Search(m_filter, False)
            Dim row = cursor.NextRow()
            While row IsNot Nothing
                rows.Add(row)
                row = cursor.NextRow()
            End While
            Dim order As Comparison(Of IRow) = Function(a As IRow, b As IRow) As Integer
                For k = 0 To names.Count - 1
                    Dim v1 = a.Value(indexes(k)), v2 = b.Value(indexes(k))
                    Dim c = If(m_compare IsNot Nothing, m_compare.Compare(v1, v2, indexes(k), k), CompareValues(v1, v2, CaseSensitive(names(k))))
                    If c <> 0 Then Return If(Ascending(names(k)), Math.Sign(c), -Math.Sign(c))
                Next
                Return 0
            End Function
            m_rows = rows.OrderBy(Function(r) r, Comparer(Of IRow).Create(order)).ToList()
        End Sub

        ''' <summary>Empty values first, then numbers and dates by value, text by character code or ignoring case.</summary>
        Private Shared Function CompareValues(v1 As Object, v2 As Object, caseSensitive As Boolean) As Integer
            Dim e1 = v1 Is Nothing OrElse IsDBNull(v1), e2 = v2 Is Nothing OrElse IsDBNull(v2)
            If e1 OrElse e2 Then Return If(e1, 0, 1) - If(e2, 0, 1)
            If TypeOf v1 Is String OrElse TypeOf v2 Is String Then
                Return String.Compare(CStr(v1), CStr(v2), If(caseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
            End If
            Return CType(v1, IComparable).CompareTo(Convert.ChangeType(v2, v1.GetType()))
        End Function

        ''' <summary>The sorted rows; Sort must have run.</summary>
        Public ReadOnly Property Rows As ICursor Implements ITableSort.Rows
            Get
                If m_rows Is Nothing Then Throw New COMException("The table has not been sorted", &H80004005)
                Return New RowCursor(m_rows, m_table.Fields)
            End Get
        End Property
    End Class

End Namespace
