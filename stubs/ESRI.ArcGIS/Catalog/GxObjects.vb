' Stands in for the host's catalog objects (Catalog IGxObject, IEnumGxObject, IGxObjectFilter, GxFilterdBASEFiles):
' files picked in the catalog dialog, and the filter that names the kind of file to pick.
Namespace ESRI.ArcGIS.Catalog

    Public Interface IGxObject
        ReadOnly Property Category As String
        ReadOnly Property FullName As String
    End Interface

    Public Interface IEnumGxObject
        Function [Next]() As IGxObject
        Sub Reset()
    End Interface

    ''' <summary>What the dialog shows: a description and the file pattern it matches.</summary>
    Public Interface IGxObjectFilter
        ReadOnly Property Description As String
        ReadOnly Property Pattern As String
    End Interface

    Public Class GxFilterdBASEFiles
        Implements IGxObjectFilter

        Public ReadOnly Property Description As String Implements IGxObjectFilter.Description
            Get
                Return "dBASE tables"
            End Get
        End Property

        Public ReadOnly Property Pattern As String Implements IGxObjectFilter.Pattern
            Get
                Return "*.dbf"
            End Get
        End Property
    End Class

    Public Class GxFilterdBASEFilesClass
        Inherits GxFilterdBASEFiles
    End Class

    ''' <summary>A file on disk; a .dbf file is a dBASE table.</summary>
    Public Class GxFile
        Implements IGxObject

        Private ReadOnly m_path As String

        Public Sub New(path As String)
            m_path = path
        End Sub

        Public ReadOnly Property Category As String Implements IGxObject.Category
            Get
                Return If(IO.Path.GetExtension(m_path).Equals(".dbf", StringComparison.OrdinalIgnoreCase), "dBASE Table", "File")
            End Get
        End Property

        Public ReadOnly Property FullName As String Implements IGxObject.FullName
            Get
                Return m_path
            End Get
        End Property
    End Class

    Public Class EnumGxObject
        Implements IEnumGxObject

        Private ReadOnly m_items As List(Of IGxObject)
        Private m_position As Integer

        Public Sub New(items As IEnumerable(Of IGxObject))
            m_items = items.ToList()
        End Sub

        Public Function [Next]() As IGxObject Implements IEnumGxObject.Next
            If m_position >= m_items.Count Then Return Nothing
            m_position += 1
            Return m_items(m_position - 1)
        End Function

        Public Sub Reset() Implements IEnumGxObject.Reset
            m_position = 0
        End Sub
    End Class

End Namespace
