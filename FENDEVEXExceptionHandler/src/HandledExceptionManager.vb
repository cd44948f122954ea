''' <summary>
''' Tells the user about an error the product handled: what happened, how the work is affected,
''' what to do, and the exception's own message, in one message box whose answer it returns.
''' </summary>
Public Class HandledExceptionManager

    Public Enum UserErrorDefaultButton
        [Default] = 0
        Button1 = 1
        Button2 = 2
        Button3 = 3
    End Enum

    ''' <summary>
    ''' Where set, it is given the text in place of the message box and its answer is returned.
    ''' </summary>
    Public Shared Answer As Func(Of String, DialogResult)

    Public Shared Function ShowDialog(ByVal whatHappened As String, _
                                      Optional ByVal howAffected As String = "", _
                                      Optional ByVal whatToDo As String = "", _
                                      Optional ByVal ex As Exception = Nothing, _
                                      Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                                      Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Warning, _
                                      Optional ByVal defaultButton As UserErrorDefaultButton = UserErrorDefaultButton.Default) As DialogResult
        Dim sText As String = whatHappened
        If howAffected <> "" Then sText &= vbCrLf & vbCrLf & howAffected
        If whatToDo <> "" Then sText &= vbCrLf & vbCrLf & whatToDo
        If ex IsNot Nothing Then sText &= vbCrLf & vbCrLf & ex.Message

        If Answer IsNot Nothing Then Return Answer(sText)

        Dim nDefault As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
        If defaultButton = UserErrorDefaultButton.Button2 Then nDefault = MessageBoxDefaultButton.Button2
        If defaultButton = UserErrorDefaultButton.Button3 Then nDefault = MessageBoxDefaultButton.Button3
        Return MessageBox.Show(sText, "SelriNex Layout Manager", buttons, icon, nDefault)
    End Function

End Class
