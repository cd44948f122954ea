' Stands in for the host's MouseCursor coclass (Framework): sets the mouse pointer of the application.
Namespace ESRI.ArcGIS.Framework

    Public Class MouseCursor
        Implements IMouseCursor

        ''' <summary>Takes a WinForms Cursor, or a cursor handle as an Integer/IntPtr.</summary>
        Public Sub SetCursor(cursor As Object) Implements IMouseCursor.SetCursor
            If TypeOf cursor Is Cursor Then
                Cursor.Current = CType(cursor, Cursor)
            ElseIf TypeOf cursor Is IntPtr Then
                Cursor.Current = New Cursor(CType(cursor, IntPtr))
            ElseIf IsNumeric(cursor) AndAlso CLng(cursor) <> 0 Then
                Cursor.Current = New Cursor(New IntPtr(CLng(cursor)))
            End If
        End Sub
    End Class

    Public Class MouseCursorClass
        Inherits MouseCursor
    End Class

End Namespace
