' The host's component registry: loads the product's assemblies from the program's folder, calls their
' registration functions as COM registration would, and finds classes by ProgID or class GUID.

Public NotInheritable Class Components

    Private Shared ReadOnly s_skip As String() = {"System.", "Microsoft.", "NetTopologySuite", "xunit", "mscorlib", "netstandard", "Mono.", "ESRI.ArcGIS"}
    Private Shared ReadOnly s_types As New List(Of Type)
    Private Shared s_loaded As Boolean

    ''' <summary>The folder the host program was started from (its original place, also when shadow-copied).</summary>
    Public Shared Function ProgramFolder() As String
        Return System.IO.Path.GetDirectoryName(New Uri(GetType(Components).Assembly.CodeBase).LocalPath)
    End Function

    ''' <summary>Loads every product assembly (*.dll) of the folder once and calls each public ComRegisterFunction with its type.</summary>
    Public Shared Sub LoadAndRegister(folder As String)
        If s_loaded Then Return
        s_loaded = True
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf Resolve
        For Each file In Directory.GetFiles(folder, "*.dll").OrderBy(Function(f) f)
            Dim name = System.IO.Path.GetFileNameWithoutExtension(file)
            If s_skip.Any(Function(p) name.StartsWith(p, StringComparison.OrdinalIgnoreCase)) Then Continue For
            ' An assembly already loaded (a test's reference, a shadow copy) is used as it is, so its Shared state stays one.
            Dim asm = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name.Equals(name, StringComparison.OrdinalIgnoreCase))
            Try
                If asm Is Nothing Then asm = Assembly.LoadFrom(file)
            Catch ex As BadImageFormatException
                Continue For
            End Try
            Dim types As Type()
            Try
                types = asm.GetTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
            End Try
            s_types.AddRange(types)
            For Each t In types
                For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                    If m.GetCustomAttributes(GetType(ComRegisterFunctionAttribute), False).Length = 0 Then Continue For
                    Try
                        m.Invoke(Nothing, {t})
                    Catch ex As Exception
                        Trace.WriteLine("Registration of " & t.FullName & " failed: " & ex.Message)
                    End Try
                Next
            Next
        Next
    End Sub

    ''' <summary>Finds the loaded assembly of a name (deserialization and late loads ask for them by name).</summary>
    Private Shared Function Resolve(sender As Object, e As ResolveEventArgs) As Assembly
        Dim wanted = New AssemblyName(e.Name).Name
        Return AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = wanted)
    End Function

    ''' <summary>The class whose ProgId attribute or full name is the ProgID, or whose GUID is the "{guid}" given.</summary>
    Public Shared Function FindType(id As String) As Type
        If String.IsNullOrEmpty(id) Then Return Nothing
        Dim g As Guid
        If id.StartsWith("{") AndAlso Guid.TryParse(id, g) Then Return s_types.FirstOrDefault(Function(t) t.IsClass AndAlso Not t.IsAbstract AndAlso t.GUID = g)
        Return s_types.FirstOrDefault(Function(t) t.IsClass AndAlso Not t.IsAbstract AndAlso
            (String.Equals(ProgIdOf(t), id, StringComparison.OrdinalIgnoreCase)))
    End Function

    Public Shared Function ProgIdOf(t As Type) As String
        Dim a = CType(t.GetCustomAttributes(GetType(ProgIdAttribute), False).FirstOrDefault(), ProgIdAttribute)
        Return If(a Is Nothing, t.FullName, a.Value)
    End Function

    ''' <summary>Creates the class of a ProgID or "{guid}", or returns Nothing when there is none.</summary>
    Public Shared Function Create(id As String) As Object
        Dim t = FindType(id)
        Return If(t Is Nothing, Nothing, Activator.CreateInstance(t))
    End Function

    ''' <summary>The classes registered in a component category, in registration order.</summary>
    Public Shared Function InCategory(category As String) As List(Of Type)
        Return ESRI.ArcGIS.ADF.CATIDs.ComponentCategories.Members(category).
            Select(Function(g) s_types.FirstOrDefault(Function(t) t.GUID = g)).Where(Function(t) t IsNot Nothing).ToList()
    End Function

End Class
