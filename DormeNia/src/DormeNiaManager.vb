Option Strict Off
Option Explicit On


''' <summary>
''' The Layouts table of contents for the other parts: the active layout (the one the document shows), the
''' current one (selected in the table of contents), switching between them, and the tree. Every instance
''' works on the one shared state (TOCLayouts), also while the window has never been shown.
''' </summary>
<ComClass(DormeNiaManager.ClassId, DormeNiaManager.InterfaceId, DormeNiaManager.EventsId), _
ProgId("DormeNia.DormeNiaManager")> _
Public Class DormeNiaManager

#Region "COM GUIDs"
    Public Const ClassId As String = "64C79B94-A6B6-49AD-A4EA-50BFB35BCAB1"
    Public Const InterfaceId As String = "8018351D-7A1C-4E7B-B448-9EA24E2A415C"
    Public Const EventsId As String = "DD4F7F1B-A32E-483B-A19A-03C8C3BD057B"
#End Region

    ''' <summary>
    ''' The key of the layout the document shows: a page layout, a series template or a section template.
    ''' </summary>
    Public ReadOnly Property ActiveKey() As String
        Get
            Return TOCLayouts.ActiveKey()
        End Get
    End Property

    ''' <summary>
    ''' "PageLayout", "SeriesLayout" or "SectionTemplate"; "" with no active layout.
    ''' </summary>
    Public ReadOnly Property ActiveType() As String
        Get
            Return TOCLayouts.ActiveType()
        End Get
    End Property

    Public ReadOnly Property ActiveName() As String
        Get
            Return TOCLayouts.KeyName(TOCLayouts.ActiveKey())
        End Get
    End Property

    Public ReadOnly Property CurrentKey() As String
        Get
            Return TOCLayouts.CurrentKey()
        End Get
    End Property

    ''' <summary>
    ''' The kind of the current key: as ActiveType, or "Book", "Section", a root ("PageLayouts",
    ''' "SeriesLayouts", "BookLayouts") or a page ("SeriesLayoutPage", "TemplatePage").
    ''' </summary>
    Public ReadOnly Property CurrentType() As String
        Get
            Return TOCLayouts.CurrentType()
        End Get
    End Property

    Public Sub SetCurrent(ByVal Key As String)
        TOCLayouts.SetCurrent(Key)
    End Sub

    ''' <summary>
    ''' Makes the current layout the active one: the old active layout is stored as the document has it,
    ''' the current one becomes the document's page layout.
    ''' </summary>
    Public Sub Activate()
        TOCLayouts.Activate()
    End Sub

    Public Sub Refresh()
        TOCLayouts.RefreshTree()
    End Sub

    ''' <summary>
    ''' The roots of the table of contents; each node's Name is its key.
    ''' </summary>
    Public ReadOnly Property TreeNodes() As System.Windows.Forms.TreeNodeCollection
        Get
            Return TOCLayouts.TreeNodes()
        End Get
    End Property

    Public ReadOnly Property SeriesPagesDisplayed() As Boolean
        Get
            Return TOCLayouts.SeriesPagesDisplayed
        End Get
    End Property

    Public ReadOnly Property MaxSeriesPagesDisplayed() As Integer
        Get
            Return TOCLayouts.c_MaxSeriesPagesDisplayed
        End Get
    End Property

End Class
