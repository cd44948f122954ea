' Stands in for the host's SQLQueryDialog coclass (CartoUI): the query builder. Plain and minimal: a box to type the
' where clause into, with the table's field names listed; OK keeps the clause, Cancel the one given.
Namespace ESRI.ArcGIS.CartoUI

    Public Class SQLQueryDialog
        Implements ISQLQueryDialog

        Private m_sql As String = ""

        Public ReadOnly Property SQLQuery As String Implements ISQLQueryDialog.SQLQuery
            Get
                Return m_sql
            End Get
        End Property

        Public Function DoModal(sql As String, table As Object, hWnd As Integer) As Boolean Implements ISQLQueryDialog.DoModal
            m_sql = If(sql, "")
            Using form As New Form() With {.Text = "Query Builder", .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False, .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(360, 240)}
                Dim fields As New ListBox() With {.Dock = DockStyle.Top, .Height = 110}
                Dim cls = TryCast(table, IClass)
                If cls IsNot Nothing Then
                    For i = 0 To cls.Fields.FieldCount - 1
                        fields.Items.Add("""" & cls.Fields.Field(i).Name & """")
                    Next
                End If
                Dim box As New TextBox() With {.Dock = DockStyle.Fill, .Multiline = True, .Text = m_sql}
                AddHandler fields.DoubleClick, Sub() If fields.SelectedItem IsNot Nothing Then box.SelectedText = CStr(fields.SelectedItem) & " "
                Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK}
                Dim cancel As New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
                buttons.Controls.AddRange({cancel, ok})
                form.Controls.Add(box)
                form.Controls.Add(fields)
                form.Controls.Add(buttons)
                form.AcceptButton = ok : form.CancelButton = cancel
                Dim owner = Control.FromHandle(New IntPtr(hWnd))
                If (If(owner Is Nothing, form.ShowDialog(), form.ShowDialog(owner))) <> DialogResult.OK Then Return False
                m_sql = box.Text
                Return True
            End Using
        End Function
    End Class

    Public Class SQLQueryDialogClass
        Inherits SQLQueryDialog
    End Class

End Namespace
