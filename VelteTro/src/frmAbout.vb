' Fills an About dialog on load with user, organization and license-type text, and opens the
' default mail or web handler when two labels are clicked. Identity values come from a
' machine-wide registry key. Only when that key is absent does Load read a License.ini file beside
' the running assembly, whose folder it finds through RemoveFileName. The license label comes from
' the numeric level that LicenseLevel returns, and the version label gets a build date taken from
' the assembly file's last write time.
Option Strict Off
Option Explicit On


Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports Microsoft.Win32
imports Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmAbout
    Inherits System.Windows.Forms.Form

#Region "Win32 API Declarations"
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpParameters As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
#End Region


    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim LicLevel As Integer

        Dim sSerialNbr, sUserName, sOrg, sLicenseType As String
        Dim CurRegKey, CurRegAppKey As RegistryKey

        sSerialNbr = ""
        sOrg = ""
        sUserName = ""
        sLicenseType = ""

        CurRegKey = Registry.LocalMachine
        ' The key is opened read-only, and OpenSubKey returns Nothing when it is missing, which
        ' sends control to the license-file branch below.
        CurRegAppKey = CurRegKey.OpenSubKey("Software\SelriNex\SelriNexLayoutManager", False) 'access key

        If (Not CurRegAppKey Is Nothing) Then 'if the key is found in the registry
            sUserName = CurRegAppKey.GetValue("User Name")
            sOrg = CurRegAppKey.GetValue("Organization Name")
            sSerialNbr = CurRegAppKey.GetValue("Serial Number")

        Else  'Appkey not found in HKEY_LOCAL_MACHINE ..look in the license file instead
            Dim RegValue As String
            Dim lic As String
            Dim sLicLines As Object
            Dim RegFile As String

            RegFile = Reflection.Assembly.GetExecutingAssembly.Location
            RegFile = RemoveFileName(RegFile)

            'verify the license file exists
            RegFile = RegFile & "License.ini"
            If Dir(RegFile) <> "" Then
                FileOpen(1, RegFile, OpenMode.Input)
                RegValue = InputString(1, LOF(1))
                FileClose(1)

                ' Splitting on CR LF means a file with other line endings arrives as a single
                ' element and fails the four-line check.
                sLicLines = Split(RegValue, vbNewLine)

                'make sure there are enough lines in the file
                If UBound(sLicLines) >= 3 Then

                    'verify that this is a  valid licence file for this program
                    If StrComp(sLicLines(0), "APPLICATION=SelriNex Layout Manager", CompareMethod.Text) = 0 And _
                            StrComp(Microsoft.VisualBasic.Left(sLicLines(1), 18), "ORGANIZATION_NAME=", CompareMethod.Text) = 0 And _
                            StrComp(Microsoft.VisualBasic.Left(sLicLines(2), 14), "SERIAL_NUMBER=", CompareMethod.Text) = 0 And _
                            StrComp(Microsoft.VisualBasic.Left(sLicLines(3), 18), "INSTALLATION_DATE=", CompareMethod.Text) = 0 Then

                        'It is a valid file so get the user information
                        lic = sLicLines(1)
                        ' Everything after the first '=' is kept and trimmed, so
                        ' 'ORGANIZATION_NAME= North Office' has '=' at position 18 and yields
                        ' 'North Office'. The user name is not read from this file and stays
                        ' empty.
                        sOrg = Trim(Microsoft.VisualBasic.Right(lic, Len(lic) - InStr(lic, "=")))
                        lic = sLicLines(2)
                        sSerialNbr = Trim(Microsoft.VisualBasic.Right(lic, Len(lic) - InStr(lic, "=")))

                    End If
                End If
            End If
        End If

        Dim bEvaluationCopy As Boolean = False
        ' Levels 1 to 3 map to named tiers, while zero, negative or larger values all fall through
        ' to Viewer.
        LicLevel = LicenseLevel(bEvaluationCopy)
        If LicLevel = 1 Then
            sLicenseType = "Basic"
        ElseIf LicLevel = 2 Then
            sLicenseType = "Advanced"
        ElseIf LicLevel = 3 Then
            sLicenseType = "Pro"
        Else  'any other level is Viewer only
            sLicenseType = "Viewer"
        End If


        lblUserName.Text = sUserName
        lblOrganizationName.Text = sOrg
        lblSerialNumber.Text = "FREE"
        lblLicenseType.Text = sLicenseType



        Dim FileName As String
        Dim myFileInfo As IO.FileInfo

        FileName = System.Reflection.Assembly.GetExecutingAssembly.Location 'retrieves the program name and path
        If FileName <> "" Then
            myFileInfo = My.Computer.FileSystem.GetFileInfo(FileName)
            'NOTE: BE SURE TO CHANGE PROGRAM VERSION NUMBER WHEN UPDATING VERSIONS WITH UPDATE NUMBERS ADD TO THE LABEL VERSIONTEXT IN THE IDE NOT THIS ROUTINE
            VersionText.Text = VersionText.Text & " (Build " & Format(myFileInfo.LastWriteTime.Date, "Short Date").ToString & ")"
        End If

        Image1.Focus()

    End Sub

    Private Sub txtSupportEmail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSupportEmail.Click
        Dim Ret As Integer
        ' The mailto target goes to the shell's default mail handler, and 1 is the normal
        ' show-window command.
        Ret = ShellExecute(Handle.ToInt32(), "open", "mailto:support@selrinex.example", vbNullString, vbNullString, 1)
    End Sub

    Private Sub txtWebSite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWebSite.Click
        Dim Ret As Integer
        Ret = ShellExecute(Handle.ToInt32(), "open", "http://www.selrinex.example", vbNullString, vbNullString, 1)
    End Sub

    ''' <summary>
    ''' Returns the folder part of a path with a trailing backslash. For example, 'C:\Prog\App.dll'
    ''' splits into three parts, the loop joins all but the last into 'C:\Prog', and a backslash is
    ''' added. A path with no backslash returns just '\'.
    ''' </summary>
    Private Function RemoveFileName(ByVal sPath As String) As String
        'strips the file name from a path
        Dim i As Short
        Dim astring() As String
        Dim curstring As String

        astring = Split(sPath, "\")
        curstring = ""
        For i = 0 To UBound(astring) - 1
            ' Empty parts are skipped while nothing has been built yet, so the two leading empty
            ' parts of a UNC path are lost here.
            If curstring = "" Then 'first time through
                curstring = astring(i)
            Else
                curstring = curstring & "\" & astring(i)
            End If

        Next i
        ' This restores the UNC prefix lost in the loop, so '\\srv\share\a.dll' goes from
        ' 'srv\share' to '\\srv\share', then to '\\srv\share\'.
        If Microsoft.VisualBasic.Left(sPath, 2) = "\\" Then curstring = "\\" & curstring
        If Microsoft.VisualBasic.Right(curstring, 1) <> "\" Then curstring = curstring & "\" 'Add the final backslash
        RemoveFileName = curstring

    End Function

End Class
