' Stands in for the host's MouseCursor coclass (Framework): sets the mouse pointer of the application.
Namespace ESRI.ArcGIS.Framework

    Public Class MouseCursor
        Implements IMouseCursor

        ''' <summary>Takes a WinForms Cursor, a cursor handle (IntPtr), or one of the host's cursor numbers: 2 the
        ''' hourglass, any other the arrow.</summary>
        Public Sub SetCursor(cursorOrNumber As Object) Implements IMouseCursor.SetCursor
            If TypeOf cursorOrNumber Is Cursor Then
                Cursor.Current = CType(cursorOrNumber, Cursor)
            ElseIf TypeOf cursorOrNumber Is IntPtr Then
                Cursor.Current = New Cursor(CType(cursorOrNumber, IntPtr))
            ElseIf IsNumeric(cursorOrNumber) Then
                Cursor.Current = If(CLng(cursorOrNumber) = 2, Cursors.WaitCursor, Cursors.Default)
            End If
        End Sub
    End Class

    Public Class MouseCursorClass
        Inherits MouseCursor
    End Class

End Namespace
