' Stands in for the host's GxDialog coclass (CatalogUI IGxDialog): the catalog's open dialog as a plain file dialog
' filtered by the object filter (in any case of its letters). The path chosen is given in the host's form, with
' backslashes; a rooted path (/dir/file) as a network path (\\dir\file), which Mono opens as /dir/file under
' MONO_IOMAP=all, so that code splitting paths on "\" keeps the root.

Namespace ESRI.ArcGIS.CatalogUI

    Public Interface IGxDialog
        Property ObjectFilter As IGxObjectFilter
        Property AllowMultiSelect As Boolean
        Property Title As String
        Property Name As String
        Function DoModalOpen(parentWindow As Integer, ByRef Selection As IEnumGxObject) As Boolean
    End Interface

    Public Class GxDialog
        Implements IGxDialog

        ''' <summary>Where set, it is given the dialog's title in place of the dialog; its answer is the path chosen ("" for
        ''' Cancel).</summary>
        Public Shared Answer As Func(Of String, String)

        Private m_filter As IGxObjectFilter
        Private m_multi As Boolean
        Private m_title As String = ""
        Private m_name As String = ""

        Public Property ObjectFilter As IGxObjectFilter Implements IGxDialog.ObjectFilter
            Get
                Return m_filter
            End Get
            Set(value As IGxObjectFilter)
                m_filter = value
            End Set
        End Property

        Public Property AllowMultiSelect As Boolean Implements IGxDialog.AllowMultiSelect
            Get
                Return m_multi
            End Get
            Set(value As Boolean)
                m_multi = value
            End Set
        End Property

        Public Property Title As String Implements IGxDialog.Title
            Get
                Return m_title
            End Get
            Set(value As String)
                m_title = value
            End Set
        End Property

        ''' <summary>The name of the object chosen (the file name).</summary>
        Public Property Name As String Implements IGxDialog.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Function DoModalOpen(parentWindow As Integer, ByRef Selection As IEnumGxObject) As Boolean Implements IGxDialog.DoModalOpen
            Dim paths As String()
            If Answer IsNot Nothing Then
                Dim chosen = Answer(m_title)
                paths = If(String.IsNullOrEmpty(chosen), {}, {chosen})
            Else
                Using dlg As New OpenFileDialog() With {.Title = m_title, .Multiselect = m_multi}
                    If m_filter IsNot Nothing Then dlg.Filter = m_filter.Description & " (" & m_filter.Pattern & ")|" & AnyCase(m_filter.Pattern)
                    paths = If(dlg.ShowDialog(Control.FromHandle(New IntPtr(parentWindow))) = DialogResult.OK, dlg.FileNames, {})
                End Using
            End If
            If paths.Length = 0 Then Return False
            paths = paths.Select(Function(p) If(p.StartsWith("/"), "\\" & p.Substring(1), p).Replace("/"c, "\"c)).ToArray()
            m_name = paths(0).Split("\"c, "/"c).Last()
            Selection = New EnumGxObject(paths.Select(Function(p) CType(New GxFile(p), IGxObject)))
            Return True
        End Function
    End Class

End Namespace
