' Stands in for the host's Python 2 interpreter with arcpy, as the product's PDF merge scripts use it
' (frmExport.GeneratePythonScript, frmMergePDFs): "python script.py" runs exactly the statements such scripts hold:
' print of a string, import of arcpy and os, "name = arcpy.mapping.PDFDocumentCreate(path)", the document's
' appendPages(path), updateDocProperties(title, author, subject, keywords, open view, layout) and saveAndClose(), and
' del; blank lines and comments. The pages are merged with PDFsharp. As on Windows, "\" in a path is a separator. Like the interpreter, it reads the whole script
' first (a statement it does not know is a SyntaxError and nothing runs), and stops at the first error with a
' traceback and exit code 1.

Module Python

    Private Class PyError
        Inherits Exception
        Public ReadOnly Kind As String
        Public Sub New(kind As String, message As String)
            MyBase.New(message)
            Me.Kind = kind
        End Sub
    End Class

    ''' <summary>A token: "name", "str" (the value) or "op" (one of = ( ) , .).</summary>
    Private Structure Token
        Public Kind As String
        Public Text As String
    End Structure

    ''' <summary>arcpy.mapping's PDFDocument: the pages appended, saved to its path.</summary>
    Private Class MappingDocument
        Public Path As String
        Public Doc As New PdfDocument()
    End Class

    Private ReadOnly Modules As String() = {"arcpy", "os"}

    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("python: only scripts are run here: python script.py")
            Return 2
        End If
        Dim script = HostPath(args(0))
        If Not File.Exists(script) Then
            Console.Error.WriteLine("python: can't open file '" & script & "': [Errno 2] No such file or directory")
            Return 2
        End If
        Dim lines = File.ReadAllLines(script)
        Dim statements As New List(Of List(Of Token))
        ' Each physical line is one statement here, so a call split over lines inside parentheses,
        ' which Python joins, fails as a SyntaxError.
        For i = 0 To lines.Length - 1
            Try
                statements.Add(Parse(Tokens(lines(i))))
            Catch ex As PyError
                ' Python also prints a caret line under the error's position; this message leaves
                ' it out.
                Console.Error.WriteLine("  File """ & script & """, line " & (i + 1) & vbLf & "    " & lines(i).Trim() & vbLf & ex.Kind & ": " & ex.Message)
                Return 1
            End Try
        Next
        Dim names As New Dictionary(Of String, Object)
        For i = 0 To statements.Count - 1
            Try
                Run(statements(i), names)
            Catch ex As PyError
                Console.Error.WriteLine("Traceback (most recent call last):" & vbLf & "  File """ & script & """, line " & (i + 1) & ", in <module>" & vbLf & ex.Kind & ": " & ex.Message)
                Return 1
            End Try
        Next
        Return 0
    End Function

    Private Function HostPath(p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Private Function SyntaxError() As PyError
        Return New PyError("SyntaxError", "invalid syntax (only the statements of the PDF merge scripts run here)")
    End Function

    Private Function Tokens(line As String) As List(Of Token)
        Dim list As New List(Of Token)
        Dim i = 0
        While i < line.Length
            Dim c = line(i)
            ' Leading whitespace is skipped like any other, so an indented top-level line runs,
            ' where Python raises IndentationError.
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "#"c Then
                Exit While
            ElseIf c = """"c OrElse c = "'"c OrElse ("rR".Contains(c) AndAlso i + 1 < line.Length AndAlso "'""".Contains(line(i + 1))) Then
                Dim raw = c <> """"c AndAlso c <> "'"c
                If raw Then i += 1
                Dim q = line(i), sb As New Text.StringBuilder()
                i += 1
                While i < line.Length AndAlso line(i) <> q
                    If line(i) = "\"c AndAlso i + 1 < line.Length Then
                        If raw Then sb.Append("\"c) : sb.Append(line(i + 1)) Else sb.Append(Escape(line(i + 1)))
                        i += 2
                    Else
                        sb.Append(line(i)) : i += 1
                    End If
                End While
                If i >= line.Length Then Throw New PyError("SyntaxError", "EOL while scanning string literal")
                i += 1
                list.Add(New Token With {.Kind = "str", .Text = sb.ToString()})
            ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                Dim start = i
                While i < line.Length AndAlso (Char.IsLetterOrDigit(line(i)) OrElse line(i) = "_"c)
                    i += 1
                End While
                list.Add(New Token With {.Kind = "name", .Text = line.Substring(start, i - start)})
            ElseIf "=(),.".Contains(c) Then
                list.Add(New Token With {.Kind = "op", .Text = c}) : i += 1
            Else
                Throw SyntaxError()
            End If
        End While
        Return list
    End Function

    ''' <summary>
    ''' Python also turns \a, \b, \f, \v, octal and \x escapes into characters; here they stay as a
    ''' backslash and the letter.
    ''' </summary>
    Private Function Escape(c As Char) As String
        Select Case c
            Case "n"c : Return vbLf
            Case "t"c : Return vbTab
            Case "r"c : Return vbCr
            Case "\"c, "'"c, """"c : Return c
            Case Else : Return "\" & c
        End Select
    End Function

    Private Function IsOp(t As List(Of Token), i As Integer, op As String) As Boolean
        Return i < t.Count AndAlso t(i).Kind = "op" AndAlso t(i).Text = op
    End Function

    Private Function IsName(t As List(Of Token), i As Integer) As Boolean
        Return i < t.Count AndAlso t(i).Kind = "name"
    End Function

    ''' <summary>Checks the statement's form: print [string]; import/del names; [name =] dotted.name(strings).</summary>
    Private Function Parse(t As List(Of Token)) As List(Of Token)
        If t.Count = 0 Then Return t
        Select Case If(t(0).Kind = "name", t(0).Text, "")
            Case "print"
                ' print("text"), which Python 2 takes as a parenthesized string, is rejected here.
                If t.Count = 1 OrElse (t.Count = 2 AndAlso t(1).Kind = "str") Then Return t
                Throw SyntaxError()
            Case "import", "del"
                For i = 1 To t.Count - 1
                    If Not (If(i Mod 2 = 1, IsName(t, i), IsOp(t, i, ","))) Then Throw SyntaxError()
                Next
                If t.Count Mod 2 = 0 Then Return t
                Throw SyntaxError()
        End Select
        Dim k = If(IsName(t, 0) AndAlso IsOp(t, 1, "="), 2, 0)
        If Not IsName(t, k) Then Throw SyntaxError()
        k += 1
        While IsOp(t, k, ".") AndAlso IsName(t, k + 1)
            k += 2
        End While
        If Not IsOp(t, k, "(") Then Throw SyntaxError()
        k += 1
        ' Arguments must be string literals: a variable or keyword argument, valid in Python,
        ' fails here as a SyntaxError.
        While k < t.Count AndAlso t(k).Kind = "str"
            k += 1
            If IsOp(t, k, ",") AndAlso k + 1 < t.Count AndAlso t(k + 1).Kind = "str" Then k += 1
        End While
        If Not IsOp(t, k, ")") OrElse k <> t.Count - 1 Then Throw SyntaxError()
        Return t
    End Function

    Private Sub Run(t As List(Of Token), names As Dictionary(Of String, Object))
        If t.Count = 0 Then Return
        Select Case t(0).Text
            Case "print"
                Console.WriteLine(If(t.Count = 2, t(1).Text, ""))
                Return
            Case "import"
                For i = 1 To t.Count - 1 Step 2
                    If Not Modules.Contains(t(i).Text) Then Throw New PyError("ImportError", "No module named " & t(i).Text)
                    names(t(i).Text) = "module"
                Next
                Return
            Case "del"
                For i = 1 To t.Count - 1 Step 2
                    If Not names.Remove(t(i).Text) Then Throw New PyError("NameError", "name '" & t(i).Text & "' is not defined")
                Next
                Return
        End Select
        Dim k = If(IsOp(t, 1, "="), 2, 0)
        Dim dotted As New List(Of String)
        Dim j = k
        While t(j).Kind = "name"
            dotted.Add(t(j).Text)
            j += If(IsOp(t, j + 1, "."), 2, 1)
        End While
        Dim callArgs = t.Skip(j + 1).Where(Function(x) x.Kind = "str").Select(Function(x) x.Text).ToArray()
        Dim result = Call_(dotted, callArgs, names)
        If k = 2 Then names(t(0).Text) = result
    End Sub

    Private Sub Expect(name As String, args As String(), count As Integer)
        If args.Length <> count Then Throw New PyError("TypeError", name & "() takes exactly " & count & " arguments (" & args.Length & " given)")
    End Sub

    Private Function Call_(dotted As List(Of String), args As String(), names As Dictionary(Of String, Object)) As Object
        Dim target As Object = Nothing
        If Not names.TryGetValue(dotted(0), target) Then Throw New PyError("NameError", "name '" & dotted(0) & "' is not defined")
        Dim full = String.Join(".", dotted)
        Dim doc = TryCast(target, MappingDocument)
        If doc Is Nothing Then
            ' Only arcpy.mapping.PDFDocumentCreate can be called on a value that is not a
            ' document, so os.remove("x"), which Python runs, fails here; any such value, even
            ' None from a method's result, is reported as a 'module' object, where Python names
            ' its real type.
            If full <> "arcpy.mapping.PDFDocumentCreate" Then Throw New PyError("AttributeError", "'module' object has no attribute '" & dotted.Last() & "'")
            Expect("PDFDocumentCreate", args, 1)
            Return New MappingDocument With {.Path = args(0)}
        End If
        Select Case If(dotted.Count = 2, dotted(1), "")
            Case "appendPages"
                Expect("appendPages", args, 1)
                If Not File.Exists(HostPath(args(0))) Then Throw New PyError("IOError", "[Errno 2] No such file or directory: '" & args(0) & "'")
                Using src = PdfReader.Open(HostPath(args(0)), PdfDocumentOpenMode.Import)
                    For Each p As PdfPage In src.Pages
                        doc.Doc.AddPage(p)
                    Next
                End Using
            Case "updateDocProperties"
                If args.Length > 6 Then Expect("updateDocProperties", args, 6)
                Dim a = args.Concat(Enumerable.Repeat("", 6)).ToArray()
                If a(0) <> "" Then doc.Doc.Info.Title = a(0)
                If a(1) <> "" Then doc.Doc.Info.Author = a(1)
                If a(2) <> "" Then doc.Doc.Info.Subject = a(2)
                If a(3) <> "" Then doc.Doc.Info.Keywords = a(3)
                Select Case a(4)
                    Case "", "USE_NONE" : doc.Doc.PageMode = PdfPageMode.UseNone
                    Case "USE_THUMBS" : doc.Doc.PageMode = PdfPageMode.UseThumbs
                    Case "USE_BOOKMARKS" : doc.Doc.PageMode = PdfPageMode.UseOutlines
                    Case "FULL_SCREEN" : doc.Doc.PageMode = PdfPageMode.FullScreen
                    Case "LAYERS" : doc.Doc.PageMode = PdfPageMode.UseOC
                    Case "ATTACHMENT" : doc.Doc.PageMode = PdfPageMode.UseAttachments
                    Case Else : Throw New PyError("ValueError", "pdf_open_view: " & a(4))
                End Select
                Select Case a(5)
                    Case "", "DONT_CARE"
                    Case "SINGLE_PAGE" : doc.Doc.PageLayout = PdfPageLayout.SinglePage
                    Case "ONE_COLUMN" : doc.Doc.PageLayout = PdfPageLayout.OneColumn
                    Case "TWO_COLUMN_LEFT" : doc.Doc.PageLayout = PdfPageLayout.TwoColumnLeft
                    Case "TWO_COLUMN_RIGHT" : doc.Doc.PageLayout = PdfPageLayout.TwoColumnRight
                    Case "TWO_PAGE_LEFT" : doc.Doc.PageLayout = PdfPageLayout.TwoPageLeft
                    Case "TWO_PAGE_RIGHT" : doc.Doc.PageLayout = PdfPageLayout.TwoPageRight
                    Case Else : Throw New PyError("ValueError", "pdf_layout: " & a(5))
                End Select
            Case "saveAndClose"
                Expect("saveAndClose", args, 0)
                If doc.Doc.PageCount = 0 Then Throw New PyError("ValueError", "The PDF document has no pages: " & doc.Path)
                doc.Doc.Save(HostPath(doc.Path))
            Case Else
                Throw New PyError("AttributeError", "'PDFDocument' object has no attribute '" & dotted.Last() & "'")
        End Select
        Return Nothing
    End Function

End Module
