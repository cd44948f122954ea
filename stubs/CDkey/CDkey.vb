' Stands in for the CDkey licence-key component: MakeKeyCode makes a key code from a name, an expiry date and a
' product code under the Modulus; Status makes it again to tell whether a key is okay, expired or invalid.

Public Class CDkey

    Public Enum CDStatus
        CDOkay = 0
        CDExpired = 1
        CDInvalid = 2
    End Enum

    Public Property Modulus As Integer

    ''' <summary>Four groups of three digits, each a part of the MD5 of name, expiry and product code taken modulo Modulus.</summary>
    Public Function MakeKeyCode(ByVal Name As Object, ByVal Expiry As Date, ByVal ProductCode As String) As String
        Dim text = KeyText(Name).ToUpperInvariant() & "|" & Expiry.ToString("yyyyMMdd", CultureInfo.InvariantCulture) & "|" & UCase(ProductCode)
        Dim hash As Byte()
        Using md5 = System.Security.Cryptography.MD5.Create()
            hash = md5.ComputeHash(Encoding.UTF8.GetBytes(text))
        End Using
        Dim code As New StringBuilder()
        For i = 0 To 3
            code.Append((BitConverter.ToUInt32(hash, i * 4) Mod CUInt(Modulus)).ToString("D3"))
        Next
        Return code.ToString()
    End Function

    ''' <summary>Invalid unless the key (dashes and case aside) is the code made from the same inputs; expired after the expiry day.</summary>
    Public Function Status(ByVal Name As Object, ByVal Key As String, ByVal Expiry As Date, ByVal ProductCode As String) As CDStatus
        If StrComp(Replace(If(Key, ""), "-", ""), MakeKeyCode(Name, Expiry, ProductCode), CompareMethod.Text) <> 0 Then Return CDStatus.CDInvalid
        If Date.Today > Expiry.Date Then Return CDStatus.CDExpired
        Return CDStatus.CDOkay
    End Function

    Private Shared Function KeyText(ByVal value As Object) As String
        If TypeOf value Is Date Then Return CDate(value).ToString("yyyyMMdd", CultureInfo.InvariantCulture)
        Return CStr(value)
    End Function

End Class
