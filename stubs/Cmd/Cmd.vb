' Stands in for the Windows command interpreter (cmd.exe) as the product starts it (General_Functions.ExecuteCommand:
' "cmd /c <program> <arguments>"): runs the program with its arguments, waits for it and ends with its exit code.
' Mono hands the command line over split as a POSIX shell splits it, which drops each unquoted backslash, so a Windows
' path such as PythonDir & "ArcGIS10.8\python.exe" arrives as ".../ArcGIS10.8python.exe": a word that names no file
' (the program, or an argument such as an unquoted script path) is handed on as the file it names once its separators
' are put back, found by matching the folder entries from the longest part of the path that exists.
Module Cmd

    Function Main(args As String()) As Integer
        If args.Length < 2 OrElse Not args(0).Equals("/c", StringComparison.OrdinalIgnoreCase) Then
            Console.Error.WriteLine("The syntax of the command is incorrect.")
            Return 1
        End If
        Dim program = Locate(args(1))
        If program Is Nothing Then
            Console.Error.WriteLine("'" & args(1) & "' is not recognized as an internal or external command," & vbLf & "operable program or batch file.")
            Return 9009
        End If
        Using p = Process.Start(New ProcessStartInfo(program, String.Join(" ", args.Skip(2).Select(Function(a) Quote(If(Locate(a), a))))) With {.UseShellExecute = False})
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>The argument as one word of the command line Mono splits again.</summary>
    Private Function Quote(arg As String) As String
        Return """" & arg.Replace("\", "\\").Replace("""", "\""").Replace("$", "\$").Replace("`", "\`") & """"
    End Function

    ''' <summary>The file the word names (its separators put back where they were dropped), or Nothing.</summary>
    Private Function Locate(word As String) As String
        Dim path = word.Replace("\"c, "/"c)
        If File.Exists(path) OrElse Directory.Exists(path) Then Return path
        Dim folder = IO.Path.GetDirectoryName(path)
        While Not String.IsNullOrEmpty(folder) AndAlso Not Directory.Exists(folder)
            folder = IO.Path.GetDirectoryName(folder)
        End While
        Dim rest = If(String.IsNullOrEmpty(folder), path, path.Substring(folder.Length).TrimStart("/"c))
        Return If(rest = "", Nothing, Find(If(String.IsNullOrEmpty(folder), Directory.GetCurrentDirectory(), folder), rest))
    End Function

    ''' <summary>The file in the folder whose path, its separators left out, is the rest.</summary>
    Private Function Find(folder As String, rest As String) As String
        If File.Exists(IO.Path.Combine(folder, rest)) Then Return IO.Path.Combine(folder, rest)
        For Each d In Directory.GetDirectories(folder)
            Dim name = IO.Path.GetFileName(d)
            If rest.Length > name.Length AndAlso rest.StartsWith(name, StringComparison.Ordinal) Then
                Dim found = Find(d, rest.Substring(name.Length))
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

End Module
