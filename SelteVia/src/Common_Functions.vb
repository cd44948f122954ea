' Works out the program's license tier from registry values or, failing those, a License.ini file
' beside the running assembly, and caches the result in module fields for one minute. LicenseLevel
' tries each tier through CDkey.Status, with its own modulus and seed string for each tier. It
' jumps by GoTo to shared exit labels that store the result and the check time. RemoveFileName
' supplies the assembly's folder for the ini lookup. The success, expiry, invalid and error exits
' all refresh the cache, so a failed check is also remembered.
Option Strict Off
Option Explicit On
Imports ESRI.ArcGIS.esriSystem
Module Common_Functions

  Private Const bIsBeta As Boolean = False
  Private Const lBetaLevel As Short = 3
  Private Const dBetaExpiration As Date = #6/15/2010#

  ''' <summary>
  ''' Time of the last check; with m_lLicenseLevel it forms the one-minute cache read at the top of
  ''' LicenseLevel.
  ''' </summary>
  Private m_dLicenseChecked As DateTime
  Private m_lLicenseLevel As FENDEVEXLicense

  ''' <summary>
  ''' PopupStatus True forces a fresh check and shows message boxes on expiry, invalid data or
  ''' errors; False accepts a cached value and stays silent.
  ''' </summary>
  Public Function LicenseLevel(ByRef PopupStatus As Boolean) As FENDEVEXLicense
    On Error GoTo ErrHandler
    Dim oChecker As New CDkey
    Dim oCrypter As New CryptoX
    Dim lVal As Integer
    Dim sMsg As String, ip As Object
    ' Default result; a path that matches no tier keeps this None value.
    lVal = CInt(FENDEVEXLicense.FENDEVEXNone)

    If PopupStatus = False Then
      ' Cache hit when the last check ran under 60 seconds ago, e.g. a check at 10:00:00 and a
      ' call at 10:00:45.
      If m_dLicenseChecked > DateAdd(DateInterval.Second, -60, Now) Then
        lVal = m_lLicenseLevel
        GoTo Done
      End If
    End If

    Dim dStart As Date, sRegNum As String, sPassword As String
    Dim sOrganizationName As String

    Dim objLicense As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
    Dim objRegKey As Microsoft.Win32.RegistryKey
    'Get the information about the product usage period
    objRegKey = objLicense.OpenSubKey("Software\SelriNex\SelriNexLayoutManager", False)
    ' Each missing or empty registry value sends control to the ini-file fallback instead of
    ' failing.
    If objRegKey Is Nothing = True Then GoTo CheckIniFile
    sOrganizationName = CStr(objRegKey.GetValue("Organization Name"))
    If sOrganizationName = "" Then GoTo CheckIniFile
    sRegNum = CStr(objRegKey.GetValue("Serial Number"))
    ' Dashes are stripped so a grouped serial compares as one unbroken string.
    sRegNum = Replace(sRegNum, "-", "")
    If sRegNum = "" Then GoTo CheckIniFile
    Dim sInstallationDate As String
    sInstallationDate = CStr(objRegKey.GetValue("Installation Date"))
    If sInstallationDate = "" Then GoTo CheckIniFile
    Dim cultureProvider As Globalization.CultureInfo
    cultureProvider = New Globalization.CultureInfo("en-US")
    ' The install date is parsed with US culture so month and day order does not depend on the
    ' machine's locale.
    dStart = Convert.ToDateTime(sInstallationDate, cultureProvider)
    If IsDate(dStart) = False Then
      Dim sTmp As String
      ' Second attempt swaps the first two fields, turning "aa-bb-cccc" into "bb-aa-cccc".
      sTmp = Mid(sInstallationDate, 4, 2) & "-" & Left(sInstallationDate, 2) & "-" & Right(sInstallationDate, 4)
      Dim dTmp As Date
      dTmp = Convert.ToDateTime(sTmp, cultureProvider)
      If IsDate(dTmp) = False Then GoTo CheckIniFile
      dStart = dTmp
    End If
    Dim dEnd As Date
    ' The demo end is 30 days after the date part of the install date.
    dEnd = DateAdd(DateInterval.Day, 30, DateValue(dStart))
    ' With a DEMO serial, the key actually checked is read from a second registry location.
    If StrComp(sRegNum, "DEMO", vbTextCompare) = 0 Then
      objRegKey = objLicense.OpenSubKey("Software\Classes\PYPRI\CLSID", False)
      If objRegKey Is Nothing = True Then GoTo CheckIniFile
      sPassword = CStr(objRegKey.GetValue("HJ"))
      sPassword = Replace(sPassword, "-", "")
      If sPassword = "" Then GoTo CheckIniFile
    End If
    If StrComp(sRegNum, "DEMO", vbTextCompare) = 0 Then
      oChecker.Modulus = 943
      ' The demo key is checked against the computed end date, so CDExpired means the 30 days have
      ' passed; any other failing status falls to the ini file.
      ip = oChecker.Status(sOrganizationName, sPassword, dEnd, "MLCLMLF18DN91")
      If ip = CDkey.CDStatus.CDOkay Then
        lVal = CInt(FENDEVEXLicense.FENDEVEXDemo)
        GoTo Done
      ElseIf ip = CDkey.CDStatus.CDExpired Then
        lVal = CInt(FENDEVEXLicense.FENDEVEXNone)
        GoTo ExpiredDemo
      End If
      lVal = FENDEVEXLicense.FENDEVEXNone
      GoTo CheckIniFile
    End If

    ' Paid tiers are tried in the order Editor, Render, Production, and the first match wins.
    oChecker.Modulus = 164
    ip = oChecker.Status(sOrganizationName, sRegNum, CDate(#12/31/2020#), "MLCLMLU83Y8RW")
    If ip = CDkey.CDStatus.CDOkay Then
      lVal = CInt(FENDEVEXLicense.FENDEVEXEditor)
      GoTo Done
    ElseIf ip = CDkey.CDStatus.CDExpired Then
      lVal = CInt(FENDEVEXLicense.FENDEVEXEditor)
      GoTo Done
    End If

    oChecker.Modulus = 686
    ip = oChecker.Status(sOrganizationName, sRegNum, CDate(#12/31/2020#), "MLCLML97UGTGT")
    If ip = CDkey.CDStatus.CDOkay Then
      lVal = CInt(FENDEVEXLicense.FENDEVEXRender)
      GoTo Done
    ElseIf ip = CDkey.CDStatus.CDExpired Then
      lVal = CInt(FENDEVEXLicense.FENDEVEXRender)
      GoTo Done
    End If

    oChecker.Modulus = 485
    ip = oChecker.Status(sOrganizationName, sRegNum, CDate(#12/31/2020#), "MLCLMLKXFCI94")
    If ip = CDkey.CDStatus.CDOkay Then
      lVal = CInt(FENDEVEXLicense.FENDEVEXProduction)
      GoTo Done
    ElseIf ip = CDkey.CDStatus.CDExpired Then
      lVal = CInt(FENDEVEXLicense.FENDEVEXProduction)
      GoTo Done
    End If

    ' Reached when no paid key matches; only a VIEWER serial skips the ini file and reaches Done,
    ' which returns the None value still held in lVal.
    LicenseLevel = FENDEVEXLicense.FENDEVEXViewer
    If StrComp(sRegNum, "VIEWER", vbTextCompare) <> 0 Then GoTo CheckIniFile

' Common success exit that records the result and the check time in the cache fields.
Done:
    sMsg = "Valid Registration"
    LicenseLevel = lVal
    m_dLicenseChecked = Now()
    m_lLicenseLevel = lVal
    Exit Function
' Expired demo: warns only when popups are on, then caches None.
ExpiredDemo:
    If PopupStatus = True Then
      sMsg = "Evaluation period for the SelriNex Layout Manager extension has expired!  License level set to VIEWER."
      MsgBox(sMsg, vbCritical, "Evaluation Period Has Expired!")
    End If
    m_dLicenseChecked = Now()
    m_lLicenseLevel = lVal
    Return lVal

CheckIniFile:
  Dim sKeyName As String
  ' The fallback file is License.ini in the folder that holds the running assembly.
  sKeyName = System.Reflection.Assembly.GetExecutingAssembly.Location
  sKeyName = RemoveFileName(sKeyName)
  sKeyName = sKeyName & "License.ini"
  If Dir(sKeyName) <> "" Then
    ' File number 1 is fixed, and the whole file is read in one InputString call.
    FileOpen(1, sKeyName, OpenMode.Input)
    Dim sKey As String
    sKey = InputString(1, LOF(1))
    FileClose(1)
    Dim vKey As Object
    vKey = Split(sKey, vbNewLine)
    ' Needs at least four lines: the exact header, then the three prefixed fields in fixed order;
    ' otherwise control falls to the invalid-registration message.
    If UBound(vKey) >= 3 Then
      If StrComp(vKey(0), "APPLICATION=SelriNex Layout Manager", vbTextCompare) = 0 And StrComp(Left(vKey(1), 18), "ORGANIZATION_NAME=", vbTextCompare) = 0 And StrComp(Left(vKey(2), 14), "SERIAL_NUMBER=", vbTextCompare) = 0 And StrComp(Left(vKey(3), 18), "INSTALLATION_DATE=", vbTextCompare) = 0 Then
        Dim sLine As String
        sLine = vKey(1)
        ' The value is everything after the first "=", trimmed; e.g. "SERIAL_NUMBER= AB-12" gives
        ' "AB-12" before dashes are removed.
        sOrganizationName = Trim(Right(sLine, Len(sLine) - InStr(sLine, "=")))
        sLine = vKey(2)
        sRegNum = Trim(Right(sLine, Len(sLine) - InStr(sLine, "=")))
        sRegNum = Replace(sRegNum, "-", "")
        sLine = vKey(3)
        sInstallationDate = Trim(Right(sLine, Len(sLine) - InStr(sLine, "=")))
        ' Here a VIEWER serial is accepted as a None result without the invalid message.
        If StrComp(sRegNum, "VIEWER", vbTextCompare) = 0 Then
          lVal = CInt(FENDEVEXLicense.FENDEVEXNone)
          GoTo Done
        End If
        oChecker.Modulus = 164
        ip = oChecker.Status(sOrganizationName, sRegNum, CDate(#12/31/2020#), "MLCLMLU83Y8RW")
        If ip = CDkey.CDStatus.CDOkay Or ip = CDkey.CDStatus.CDExpired Then
          lVal = CInt(FENDEVEXLicense.FENDEVEXEditor)
          GoTo Done
        End If

        oChecker.Modulus = 686
        ip = oChecker.Status(sOrganizationName, sRegNum, CDate(#12/31/2020#), "MLCLML97UGTGT")
        If ip = CDkey.CDStatus.CDOkay Or ip = CDkey.CDStatus.CDExpired Then
          lVal = FENDEVEXLicense.FENDEVEXRender
          GoTo Done
        End If

        oChecker.Modulus = 485
        ip = oChecker.Status(sOrganizationName, sRegNum, CDate(#12/31/2020#), "MLCLMLKXFCI94")
        If ip = CDkey.CDStatus.CDOkay Or ip = CDkey.CDStatus.CDExpired Then
          lVal = FENDEVEXLicense.FENDEVEXProduction
          GoTo Done
        End If

        ' In the ini path, the serial itself is checked as the demo key, and a failed reparse
        ' keeps the first parsed date.
        dStart = Convert.ToDateTime(sInstallationDate, cultureProvider)
        If IsDate(dStart) = False Then
          Dim sTmp1 As String
          sTmp1 = Mid(sInstallationDate, 4, 2) & "-" & Left(sInstallationDate, 2) & "-" & Right(sInstallationDate, 4)
          Dim dTmp1 As Date
          dTmp1 = Convert.ToDateTime(sTmp1, cultureProvider)
          If IsDate(dTmp1) = True Then dStart = dTmp1
        End If
        dEnd = DateAdd(DateInterval.Day, 30, DateValue(dStart))
        oChecker.Modulus = 943
        ip = oChecker.Status(sOrganizationName, sRegNum, dEnd, "MLCLMLF18DN91")
        If ip = CDkey.CDStatus.CDOkay Then
          lVal = CInt(FENDEVEXLicense.FENDEVEXDemo)
          GoTo Done
        ElseIf ip = CDkey.CDStatus.CDExpired Then
          lVal = CInt(FENDEVEXLicense.FENDEVEXNone)
          GoTo ExpiredDemo
        End If
      End If
    End If
  End If
  ' Unmatched or malformed data ends here with lVal still None.
  sMsg = "Invalid Registration Information for the SelriNex Layout Manager extension!  License level set to VIEWER."
  If PopupStatus = True Then MsgBox(sMsg, vbCritical, "Invalid License Information!")
  LicenseLevel = lVal
  m_dLicenseChecked = Now()
  m_lLicenseLevel = lVal
  Exit Function
' On a runtime error, the current lVal is returned and cached; that is None unless an earlier step
' already set a tier.
ErrHandler:
  sMsg = "Error attempting to check Software Registration.  License level set to VIEWER. Description: " & Err.Description
  If PopupStatus = True Then MsgBox(sMsg, vbCritical, "License Manager Error!")
  LicenseLevel = lVal
  m_dLicenseChecked = Now()
  m_lLicenseLevel = lVal
  Exit Function
End Function

''' <summary>
''' Returns the folder part of a path with a trailing backslash, e.g. "C:\a\b.dll" gives "C:\a\".
''' </summary>
Private Function RemoveFileName(ByVal sPath As String) As String

  Dim i As Short
  Dim vPath() As String
  vPath = Split(sPath, "\")
  RemoveFileName = ""
  ' Joins every piece except the last one, which is the file name.
  For i = 0 To UBound(vPath) - 1
    If RemoveFileName = "" Then
      RemoveFileName = vPath(i)
    Else
      RemoveFileName = RemoveFileName & "\" & vPath(i)
    End If
  Next

  ' Splitting "\\srv\share\f.dll" gives two empty leading pieces that the join drops, so the
  ' double backslash is put back here, giving "\\srv\share\".
  If Left(sPath, 2) = "\\" Then RemoveFileName = "\\" & RemoveFileName
  If Right(RemoveFileName, 1) <> "\" Then RemoveFileName = RemoveFileName & "\"

End Function

End Module
