' Stands in for the host's FieldChecker coclass (Geodatabase): makes field names valid for the workspace they go to
' (shapefiles: at most 10 characters of letters, digits and underscores, unique, not starting with a digit).
Namespace ESRI.ArcGIS.Geodatabase

    Public Class FieldChecker
        Implements IFieldChecker

        Private m_workspace As IWorkspace

        Public WriteOnly Property ValidateWorkspace As IWorkspace Implements IFieldChecker.ValidateWorkspace
            Set(value As IWorkspace)
                m_workspace = value
            End Set
        End Property

        ''' <summary>FixedFields gets the fields with valid names; Error is Nothing (renamed fields are not listed).</summary>
        Public Sub Validate(Fields As IFields, ByRef [Error] As IEnumFieldError, ByRef FixedFields As IFields) Implements IFieldChecker.Validate
            Dim fixedList As New Fields()
            Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For i = 0 To Fields.FieldCount - 1
                Dim f = Fields.Field(i)
                Dim name = Text.RegularExpressions.Regex.Replace(f.Name, "[^A-Za-z0-9_]", "_")
                If name = "" OrElse Char.IsDigit(name(0)) Then name = "F" & name
                If TypeOf m_workspace Is DataSourcesFile.ShapefileWorkspace AndAlso name.Length > 10 Then name = name.Substring(0, 10)
                Dim baseName = name, n = 1
                While used.Contains(name)
                    name = baseName.Substring(0, Math.Min(baseName.Length, 10 - CStr(n).Length)) & n
                    n += 1
                End While
                used.Add(name)
                Dim copy As New Field(name, f.Type, f.Length, f.Precision, f.Scale)
                If TypeOf f Is Field Then CType(copy, IFieldEdit).GeometryDef = CType(f, Field).GeometryDef
                fixedList.Add(copy)
            Next
            [Error] = Nothing
            FixedFields = fixedList
        End Sub
    End Class

End Namespace
