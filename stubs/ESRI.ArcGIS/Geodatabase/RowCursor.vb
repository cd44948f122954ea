' Stands in for the host's cursors (Geodatabase ICursor / IFeatureCursor): rows handed out one by one.
Namespace ESRI.ArcGIS.Geodatabase

    Public Class RowCursor
        Implements ICursor, IFeatureCursor

        Private ReadOnly m_rows As List(Of Feature)
        Private ReadOnly m_fields As IFields
        Private m_position As Integer

        Public Sub New(rows As List(Of Feature), fields As IFields)
            m_rows = rows : m_fields = fields
        End Sub

        Public Function NextRow() As IRow Implements ICursor.NextRow
            Return NextFeature()
        End Function

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            If m_position >= m_rows.Count Then Return Nothing
            m_position += 1
            Return m_rows(m_position - 1)
        End Function

        Public ReadOnly Property Fields As IFields Implements ICursor.Fields, IFeatureCursor.Fields
            Get
                Return m_fields
            End Get
        End Property

        Public Function FindField(name As String) As Integer Implements ICursor.FindField, IFeatureCursor.FindField
            Return m_fields.FindField(name)
        End Function

        ''' <summary>A search cursor inserts nothing.</summary>
        Public Function InsertRow(buffer As IRowBuffer) As Object Implements ICursor.InsertRow
            Throw New COMException("Not an insert cursor", &H80040219)
        End Function

        Public Sub Flush() Implements ICursor.Flush
        End Sub
    End Class

End Namespace
