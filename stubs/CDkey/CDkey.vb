' Stands in for the outside licence-key component CDkey: MakeKeyCode computes a code from its inputs and
' Modulus; Status computes it again and answers whether the key given is that code, and whether it has expired.
Public Class CDkey

    Public Enum CDStatus
        CDOkay = 0
        CDExpired = 1
        CDInvalid = 2
    End Enum

    Private m_lModulus As Integer = 1

    Public Property Modulus() As Integer
        Get
            Return m_lModulus
        End Get
        Set(ByVal value As Integer)
            m_lModulus = value
        End Set
    End Property

    ''' <summary>The key of a name (or date), an expiry date and a seed: four groups of four characters.</summary>
    Public Function MakeKeyCode(ByVal First As Object, ByVal Expiry As Date, ByVal Seed As String) As String
        Const sDigits As String = "0123456789ABCDEFGHJKLMNPQRSTUVWXYZ"
        Dim sText As String
        Dim lHash As Long
        Dim sKey As String = ""
        If TypeOf First Is Date Then
            sText = CDate(First).ToString("yyyyMMdd")
        Else
            sText = UCase(Trim(CStr(First)))
        End If
        sText = sText & "|" & Expiry.ToString("yyyyMMdd") & "|" & Seed
        lHash = 17
        For Each c As Char In sText
            lHash = (lHash * 131 + AscW(c) + m_lModulus) Mod 2147483647
        Next
        For i As Integer = 1 To 16
            lHash = (lHash * 48271 + m_lModulus) Mod 2147483647
            sKey = sKey & sDigits.Chars(CInt(lHash Mod sDigits.Length))
            If i Mod 4 = 0 And i < 16 Then sKey = sKey & "-"
        Next
        Return sKey
    End Function

    ''' <summary>CDOkay for the key MakeKeyCode gives these inputs (dashes and case aside) before the expiry date,
    ''' CDExpired for that key after it, CDInvalid for any other key.</summary>
    Public Function Status(ByVal First As Object, ByVal Key As String, ByVal Expiry As Date, ByVal Seed As String) As CDStatus
        Dim sKey As String = UCase(Replace(Trim(Key & ""), "-", ""))
        If sKey = "" Or sKey <> Replace(MakeKeyCode(First, Expiry, Seed), "-", "") Then Return CDStatus.CDInvalid
        If Expiry < Today Then Return CDStatus.CDExpired
        Return CDStatus.CDOkay
    End Function

End Class
