Option Strict Off
Option Explicit On
''' <summary>
''' Writes the organization name and serial number where the licence check (SelteVia's
''' Common_Functions.LicenseLevel) reads them, then shows the level the check now answers. A serial
''' that does not check out leaves the lowest level, and the dialog says it was refused.
''' </summary>
Friend Class frmRegistration

    Private Const c_RegistrationKey As String = "Software\SelriNex\SelriNexLayoutManager"

    Private Sub cmdRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRegister.Click
        Dim pKey As Microsoft.Win32.RegistryKey
        Dim lLevel As SelteVia.FENDEVEXLicense
        Try
            pKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(c_RegistrationKey)
            pKey.SetValue("Organization Name", Trim(txtOrganizationName.Text))
            pKey.SetValue("Serial Number", Trim(txtSerialNumber.Text))
            ' The evaluation period runs from the first installation, so a date already there stays.
            ' The check reads it as an en-US date.
            If CStr(pKey.GetValue("Installation Date", "")) = "" Then
                pKey.SetValue("Installation Date", Today.ToString("MM-dd-yyyy", New Globalization.CultureInfo("en-US")))
            End If
            pKey.Close()

            ' A popup call checks again rather than answering the level kept from the last minute.
            lLevel = SelteVia.Common_Functions.LicenseLevel(True)
            Select Case lLevel
                Case SelteVia.FENDEVEXLicense.FENDEVEXEditor
                    lblStatus.Text = "Registered. License level: Editor."
                Case SelteVia.FENDEVEXLicense.FENDEVEXRender
                    lblStatus.Text = "Registered. License level: Render."
                Case SelteVia.FENDEVEXLicense.FENDEVEXProduction
                    lblStatus.Text = "Registered. License level: Production."
                Case Else
                    lblStatus.Text = "The serial number was refused. License level: Viewer."
            End Select
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to register." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
