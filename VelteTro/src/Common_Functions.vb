Option Strict Off
Option Explicit On

Module Common_Functions

    ''' <summary>
    ''' Commands enable at FENDEVEXBasic or above, so FENDEVEXDemo is the only level that disables
    ''' them.
    ''' </summary>
    Public Enum FENDEVEXLicense
        FENDEVEXDemo = -1
        FENDEVEXBasic = 1
        FENDEVEXAdvanced = 2
        FENDEVEXPro = 3
    End Enum

    Private Const bIsBeta As Boolean = False
    Private Const dBetaExpiration As Date = #6/15/2010#
    Private Const lBetaLevel As Short = 3

    Private m_dLicenseChecked As Date
    Private m_lLicenseLevel As FENDEVEXLicense

    'check license status and reveal popup only once
    Public Function LicenseLevel(ByRef PopupStatus As Boolean) As FENDEVEXLicense
        ' Any runtime error jumps to LicenseError, which grants FENDEVEXPro rather than disabling
        ' the commands. PopupStatus is ByRef and ends True on every path, so a caller reusing its
        ' variable suppresses the beta message later.
        On Error GoTo LicenseError
        If bIsBeta = True Then
            LicenseLevel = lBetaLevel
            If Now() > dBetaExpiration Then
                MsgBox("This beta package has expired.", vbExclamation, "Beta Expired")
                LicenseLevel = FENDEVEXLicense.FENDEVEXBasic

                If PopupStatus = False Then
                    PopupStatus = True
                End If
            Else
                If PopupStatus = False Then
                    MsgBox("This is a Beta version of FENDEVEX Layouts." & vbCrLf & _
                    "This code will expire on " & CStr(dBetaExpiration) & ".", vbExclamation, "Beta Version")
                    PopupStatus = True
                End If
            End If
            m_dLicenseChecked = Now()
            m_lLicenseLevel = LicenseLevel
            Exit Function
        Else
            LicenseLevel = FENDEVEXLicense.FENDEVEXPro
            If PopupStatus = False Then
                PopupStatus = True
            End If
            m_dLicenseChecked = Now()
            m_lLicenseLevel = LicenseLevel
            Exit Function
        End If
        Exit Function
LicenseError:
        LicenseLevel = FENDEVEXLicense.FENDEVEXPro
        If PopupStatus = False Then
            PopupStatus = True
        End If

        m_dLicenseChecked = Now()
        m_lLicenseLevel = LicenseLevel
    End Function

    Private Function RemoveFileName(ByVal sPath As String) As String
        Dim sBreakPath() As String, sNewPath As String

        sBreakPath = Split(sPath, "\")
        sNewPath = ""

        ' The loop stops before the last part, dropping the file name. For example,
        ' "C:\maps\a.mxd" gives "C:\maps\", and a path with no backslash gives just "\".
        For i As Short = 0 To (UBound(sBreakPath) - 1)
            If sNewPath = "" Then
                sNewPath = sBreakPath(i)
            Else
                sNewPath = sNewPath & "\" & sBreakPath(i)
            End If
        Next

        ' For "\\host\share\a.mxd" the two leading empty parts leave sNewPath empty and the loop
        ' builds "host\share", so the "\\" prefix has to be put back here.
        If Left(sPath, 2) = "\\" Then
            sNewPath = "\\" & sNewPath
        End If

        If Right(sNewPath, 1) <> "\" Then
            sNewPath &= "\"
        End If

        RemoveFileName = sNewPath
    End Function

End Module
