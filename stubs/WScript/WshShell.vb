' Stands in for the Windows Script Host's shell object (ProgID WScript.Shell): RegRead, reading the registry
' (Mono's emulated registry here).

<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell

    ''' <summary>The value "ROOT\key\name" (a name ending in "\" is the key's default value); an error where there is none.</summary>
    Public Function RegRead(ByVal Name As String) As Object
        Dim root = Name.Substring(0, Math.Max(Name.IndexOf("\"c), 0))
        Dim hive As RegistryKey
        Select Case root.ToUpperInvariant()
            Case "HKEY_CURRENT_USER", "HKCU" : hive = Registry.CurrentUser
            Case "HKEY_LOCAL_MACHINE", "HKLM" : hive = Registry.LocalMachine
            Case "HKEY_CLASSES_ROOT", "HKCR" : hive = Registry.ClassesRoot
            Case Else : Throw New ArgumentException("Invalid root in registry key """ & Name & """.")
        End Select
        Dim split = Name.LastIndexOf("\"c)
        Using key = hive.OpenSubKey(Name.Substring(root.Length + 1, Math.Max(split - root.Length - 1, 0)))
            Dim value = If(key Is Nothing, Nothing, key.GetValue(Name.Substring(split + 1)))
            If value Is Nothing Then Throw New ArgumentException("Unable to open registry key """ & Name & """ for reading.")
            Return value
        End Using
    End Function

End Class
