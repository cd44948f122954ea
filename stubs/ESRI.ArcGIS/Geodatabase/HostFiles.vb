' Stands in for the host's file system (Windows): names are matched without regard to case and "\" separates them, so
' a path the product upper-cases or writes with backslashes still names the file here.
Namespace ESRI.ArcGIS.Geodatabase

    Public Module HostFiles

        ''' <summary>The existing file or folder the path names, each part matched without case; else the path itself.</summary>
        Friend Function Resolve(path As String) As String
            If IO.File.Exists(path) OrElse IO.Directory.Exists(path) Then Return path
            Dim found = If(path.StartsWith("/") OrElse path.StartsWith("\"), "/", ".")
            For Each part In path.Split({"/"c, "\"c}, StringSplitOptions.RemoveEmptyEntries)
                If Not IO.Directory.Exists(found) Then Return path
                found = IO.Directory.EnumerateFileSystemEntries(found).FirstOrDefault(Function(e) IO.Path.GetFileName(e).Equals(part, StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then Return path
            Next
            Return found
        End Function

        ''' <summary>A file dialog's pattern in every case of its letters ("*.dbf;*.dbF;...;*.DBF"): Mono's dialog matches with case.</summary>
        Public Function AnyCase(pattern As String) As String
            Dim variants = {""}
            For Each c In pattern
                variants = variants.SelectMany(Function(v) {v & Char.ToLower(c), v & Char.ToUpper(c)}.Distinct()).ToArray()
            Next
            Return String.Join(";", variants)
        End Function

    End Module

End Namespace
