' Stands in for the host's cursors (Geodatabase ICursor / IFeatureCursor): rows handed out one by one; with a memory
' table given, an insert cursor into that table.
Namespace ESRI.ArcGIS.Geodatabase

    Public Class RowCursor
        Implements ICursor, IFeatureCursor

        Private ReadOnly m_rows As List(Of IRow)
        Private ReadOnly m_fields As IFields
        Private ReadOnly m_insertInto As MemoryTable
        Private m_position As Integer

        Public Sub New(rows As IEnumerable(Of IRow), fields As IFields, Optional insertInto As MemoryTable = Nothing)
            m_rows = rows.ToList() : m_fields = fields : m_insertInto = insertInto
        End Sub

        Public Function NextRow() As IRow Implements ICursor.NextRow
            If m_position >= m_rows.Count Then Return Nothing
            m_position += 1
            Return m_rows(m_position - 1)
        End Function

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            Return CType(NextRow(), IFeature)
        End Function

        Public ReadOnly Property Fields As IFields Implements ICursor.Fields, IFeatureCursor.Fields
            Get
                Return m_fields
            End Get
        End Property

        Public Function FindField(name As String) As Integer Implements ICursor.FindField, IFeatureCursor.FindField
            Return m_fields.FindField(name)
        End Function

        ''' <summary>Stores the buffer's values as a new row of the insert cursor's table; a search cursor inserts nothing.</summary>
        Public Function InsertRow(buffer As IRowBuffer) As Object Implements ICursor.InsertRow
            If m_insertInto Is Nothing Then Throw New COMException("Not an insert cursor", &H80040219)
            Return m_insertInto.AddRow(buffer)
        End Function

        ''' <summary>Inserted rows are stored at once, so nothing waits here.</summary>
        Public Sub Flush() Implements ICursor.Flush
        End Sub
    End Class

End Namespace
