' Hides the form when Done is clicked, without closing or disposing it.
Partial Class frmExportAdvancedNaming
    Private Sub cmdDone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDone.Click
        Me.Hide()
    End Sub
End Class
