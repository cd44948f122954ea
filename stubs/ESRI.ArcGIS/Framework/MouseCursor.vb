' Stands in for the host's MouseCursor coclass (Framework): sets the mouse pointer of the application.
Namespace ESRI.ArcGIS.Framework

    Public Class MouseCursor
        Implements IMouseCursor

        ''' <summary>Takes a WinForms Cursor, a cursor handle (IntPtr), or the number of a predefined cursor: 2 is the
        ''' hourglass the product shows while it works, other numbers the arrow. (The parameter hides the Cursor type's
        ''' name, so Cursor.Current is written in full.)</summary>
        Public Sub SetCursor(cursor As Object) Implements IMouseCursor.SetCursor
            If TypeOf cursor Is Cursor Then
                Global.System.Windows.Forms.Cursor.Current = CType(cursor, Cursor)
            ElseIf TypeOf cursor Is IntPtr Then
                Global.System.Windows.Forms.Cursor.Current = New Cursor(CType(cursor, IntPtr))
            ElseIf IsNumeric(cursor) Then
                Global.System.Windows.Forms.Cursor.Current = If(CInt(cursor) = 2, Cursors.WaitCursor, Cursors.Default)
            End If
        End Sub
    End Class

    Public Class MouseCursorClass
        Inherits MouseCursor
    End Class

End Namespace
