Option Strict Off
Option Explicit On
Option Compare Text


''' <summary>
''' The state of the Layouts table of contents, one for the application, so that every DormeNiaManager
''' and the window see the same: the active and current layout, the tree (the window's, or one of its own
''' while there is no window), the page display setting and the copied item. The tree holds the three roots
''' and, under them, the page layouts, the series templates with their pages, and the books with their
''' sections, templates and pages; each node's Name is its key and its ImageIndex its kind.
''' </summary>
Friend Module TOCLayouts

    Friend Const c_PageLayoutsKey As String = "PageLayouts"
    Friend Const c_SeriesLayoutsKey As String = "SeriesLayouts"
    Friend Const c_BookLayoutsKey As String = "BookLayouts"
    Friend Const c_ActiveMarker As String = " (Active)"
    Friend Const c_MaxSeriesPagesDisplayed As Integer = 100

    Private m_pTree As System.Windows.Forms.TreeView
    Private m_pDocument As IDocument
    Private m_pDocEvents As IDocumentEvents_Event
    Private m_sActiveKey As String = ""
    Private m_sActiveType As String = ""
    Private m_sCurrentKey As String = ""
    Private m_sCurrentType As String = ""

    Friend SeriesPagesDisplayed As Boolean = True

    ' The copied item: a layout ("Layout", with its name), a section or a book.
    Friend CopiedItem As Object
    Friend CopiedKind As String = ""
    Friend CopiedName As String = ""

    ''' <summary>
    ''' The running application's document. A new document object (the application started again) starts
    ''' the state afresh; a new or opened document rebuilds the tree.
    ''' </summary>
    Friend Function Document() As IMxDocument
        Dim pApp As IApplication

        pApp = CType(CreateObject("esriFramework.AppRef"), IApplication)
        If Not pApp.Document Is m_pDocument Then
            If Not m_pDocEvents Is Nothing Then
                RemoveHandler m_pDocEvents.NewDocument, AddressOf OnDocumentChanged
                RemoveHandler m_pDocEvents.OpenDocument, AddressOf OnDocumentChanged
            End If
            m_pDocument = pApp.Document
            m_pDocEvents = CType(m_pDocument, IDocumentEvents_Event)
            AddHandler m_pDocEvents.NewDocument, AddressOf OnDocumentChanged
            AddHandler m_pDocEvents.OpenDocument, AddressOf OnDocumentChanged
            m_sActiveKey = "" : m_sActiveType = ""
            m_sCurrentKey = "" : m_sCurrentType = ""
        End If
        Document = CType(m_pDocument, IMxDocument)
    End Function

    Private Sub OnDocumentChanged()
        m_sActiveKey = "" : m_sActiveType = ""
        m_sCurrentKey = "" : m_sCurrentType = ""
        RefreshTree()
    End Sub

    Friend Function Tree() As System.Windows.Forms.TreeView
        If m_pTree Is Nothing OrElse m_pTree.IsDisposed Then m_pTree = New System.Windows.Forms.TreeView
        Tree = m_pTree
    End Function

    ''' <summary>
    ''' The window's tree becomes the table of contents.
    ''' </summary>
    Friend Sub SetTree(ByVal pTree As System.Windows.Forms.TreeView)
        m_pTree = pTree
        RefreshTree()
    End Sub

    Friend Function TreeNodes() As System.Windows.Forms.TreeNodeCollection
        Document()
        If Tree().Nodes.Count = 0 Then RefreshTree()
        TreeNodes = Tree().Nodes
    End Function

#Region "Active and current layout"
    Friend Function ActiveKey() As String
        FindActive()
        ActiveKey = m_sActiveKey
    End Function

    Friend Function ActiveType() As String
        FindActive()
        ActiveType = m_sActiveType
    End Function

    Friend Function CurrentKey() As String
        Document()
        CurrentKey = m_sCurrentKey
    End Function

    Friend Function CurrentType() As String
        Document()
        CurrentType = m_sCurrentType
    End Function

    Friend Sub SetCurrent(ByVal Key As String)
        Document()
        m_sCurrentKey = Key
        m_sCurrentType = KeyType(Key)
    End Sub

    ''' <summary>
    ''' The active layout is the one last activated while it is still stored; else the stored layout that is
    ''' the document's page layout (stores activate their layout object itself), as after opening a document.
    ''' </summary>
    Private Sub FindActive()
        Dim pDoc As IMxDocument
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        pDoc = Document()
        If m_sActiveKey <> "" AndAlso KeyType(m_sActiveKey) = m_sActiveType Then Exit Sub

        m_sActiveKey = "" : m_sActiveType = ""
        For Each sKey As String In pPageLayouts.Keys
            If pPageLayouts.Layout(sKey) Is pDoc.PageLayout Then m_sActiveKey = sKey : m_sActiveType = "PageLayout"
        Next
        For Each sKey As String In pSeriesLayouts.Keys
            If pSeriesLayouts.Template(sKey) Is pDoc.PageLayout Then m_sActiveKey = sKey : m_sActiveType = "SeriesLayout"
        Next
        For Each sKey As String In pBookLayouts.AllTemplateKeys
            If pBookLayouts.Template(sKey) Is pDoc.PageLayout Then m_sActiveKey = sKey : m_sActiveType = "SectionTemplate"
        Next
    End Sub

    ''' <summary>
    ''' Stores the document's layout as the old active layout (Update), makes the current layout the
    ''' document's (Activate) and marks it active. Only layouts (page layout, series or section template)
    ''' can be activated.
    ''' </summary>
    Friend Sub Activate()
        Dim pDoc As IMxDocument
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager
        Dim sOldKey As String

        pDoc = Document()
        If m_sCurrentType <> "PageLayout" And m_sCurrentType <> "SeriesLayout" And m_sCurrentType <> "SectionTemplate" Then Exit Sub
        FindActive()
        sOldKey = m_sActiveKey
        Select Case m_sActiveType
            Case "PageLayout" : pPageLayouts.Update(sOldKey)
            Case "SeriesLayout" : pSeriesLayouts.Update(sOldKey)
            Case "SectionTemplate" : pBookLayouts.Update(sOldKey)
        End Select
        Select Case m_sCurrentType
            Case "PageLayout" : pPageLayouts.Activate(m_sCurrentKey)
            Case "SeriesLayout" : pSeriesLayouts.Activate(m_sCurrentKey)
            Case "SectionTemplate" : pBookLayouts.Activate(m_sCurrentKey)
        End Select
        m_sActiveKey = m_sCurrentKey
        m_sActiveType = m_sCurrentType

        MarkNode(sOldKey)
        MarkNode(m_sActiveKey)
        pDoc.UpdateContents()
        CType(pDoc.ActiveView, IActiveView).Refresh()
    End Sub

    ''' <summary>
    ''' The kind of a key: a root ("PageLayouts", "SeriesLayouts", "BookLayouts"), "PageLayout",
    ''' "SeriesLayout", "Book", "Section", "SectionTemplate", a page ("SeriesLayoutPage", "TemplatePage"),
    ''' or "" for none.
    ''' </summary>
    Friend Function KeyType(ByVal Key As String) As String
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager
        Dim i As Integer

        KeyType = ""
        If Key = "" Then Exit Function
        If Key = c_PageLayoutsKey Or Key = c_SeriesLayoutsKey Or Key = c_BookLayoutsKey Then Return Key
        If ExistsInCollection(pPageLayouts.Keys, Key) Then Return "PageLayout"
        If ExistsInCollection(pSeriesLayouts.Keys, Key) Then Return "SeriesLayout"
        If ExistsInCollection(pBookLayouts.BookKeys, Key) Then Return "Book"
        If pBookLayouts.ParentBookKey(Key) <> "" Then Return "Section"
        If pBookLayouts.ParentSectionKey(Key) <> "" Then Return "SectionTemplate"

        ' A page node: its layout's key, "Page" and the page number.
        i = InStrRev(Key, "Page")
        If i > 1 AndAlso IsNumeric(Mid(Key, i + 4)) Then
            Select Case KeyType(Left(Key, i - 1))
                Case "SeriesLayout" : Return "SeriesLayoutPage"
                Case "SectionTemplate" : Return "TemplatePage"
            End Select
        End If
    End Function

    ''' <summary>
    ''' The name of a layout, book or section in its store.
    ''' </summary>
    Friend Function KeyName(ByVal Key As String) As String
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager

        Select Case KeyType(Key)
            Case "PageLayout" : KeyName = pPageLayouts.Name(Key)
            Case "SeriesLayout" : KeyName = pSeriesLayouts.Name(Key)
            Case "Book" : KeyName = pBookLayouts.BookName(Key)
            Case "Section" : KeyName = pBookLayouts.SectionName(Key)
            Case "SectionTemplate" : KeyName = pBookLayouts.TemplateName(Key)
            Case Else : KeyName = ""
        End Select
    End Function
#End Region

#Region "Tree"
    ''' <summary>
    ''' Rebuilds the tree from the page, series and book stores. A document whose page layout is in no
    ''' store and that has no page layouts gets its layout as "Page Layout 1" (AddDefault), so there is
    ''' always a layout to go back to.
    ''' </summary>
    Friend Sub RefreshTree()
        Dim pPageLayouts As New FENDEVEXPageLayoutManager
        Dim pSeriesLayouts As New FENDEVEXSeriesLayoutManager
        Dim pBookLayouts As New FENDEVEXBookLayoutManager
        Dim pTree As System.Windows.Forms.TreeView
        Dim pRoot As System.Windows.Forms.TreeNode
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pBookNode As System.Windows.Forms.TreeNode
        Dim pSectionNode As System.Windows.Forms.TreeNode
        Dim pPageNames As Collection
        Dim pPages As Collection
        Dim pDefaultPages As Collection
        Dim lDefaultPage As Integer
        Dim lStartingPage As Integer
        Dim sPart() As String
        Dim sCurrentKey As String

        Document()
        FindActive()
        If m_sActiveKey = "" And pPageLayouts.Count = 0 Then
            pPageLayouts.AddDefault()
            FindActive()
        End If
        If KeyType(m_sCurrentKey) = "" Then m_sCurrentKey = "" : m_sCurrentType = ""
        ' Clearing and filling the tree may move its selection, which sets the current key: it is kept here.
        sCurrentKey = m_sCurrentKey

        pTree = Tree()
        pTree.BeginUpdate()
        pTree.Nodes.Clear()

        pRoot = pTree.Nodes.Add(c_PageLayoutsKey, "Page Layouts", 1, 1)
        For Each sKey As String In pPageLayouts.Keys
            pRoot.Nodes.Add(sKey, pPageLayouts.Name(sKey), 2, 2)
        Next
        pRoot.Expand()

        pRoot = pTree.Nodes.Add(c_SeriesLayoutsKey, "Series Layouts", 3, 3)
        For Each sKey As String In pSeriesLayouts.Keys
            pNode = pRoot.Nodes.Add(sKey, pSeriesLayouts.Name(sKey), 4, 4)
            If SeriesPagesDisplayed Then
                pPageNames = pSeriesLayouts.PartialTemplatePageNames(sKey, c_MaxSeriesPagesDisplayed)
                lDefaultPage = pSeriesLayouts.TemplateDefaultPage(sKey)
                For i As Integer = 1 To pPageNames.Count
                    AddPageNode(pNode, sKey & "Page" & i, pPageNames.Item(i), 9, i = lDefaultPage)
                Next
            End If
        Next
        pRoot.Expand()

        pRoot = pTree.Nodes.Add(c_BookLayoutsKey, "Book Layouts", 5, 5)
        For Each sBookKey As String In pBookLayouts.BookKeys
            pBookNode = pRoot.Nodes.Add(sBookKey, pBookLayouts.BookName(sBookKey), 6, 6)
            For Each sSectionKey As String In pBookLayouts.SectionKeys(sBookKey)
                pSectionNode = pBookNode.Nodes.Add(sSectionKey, pBookLayouts.SectionName(sSectionKey), 7, 7)
                pDefaultPages = New Collection
                For Each sKey As String In pBookLayouts.TemplateKeys(sSectionKey)
                    pSectionNode.Nodes.Add(sKey, pBookLayouts.TemplateName(sKey), 8, 8)
                    If SeriesPagesDisplayed Then pDefaultPages.Add(pBookLayouts.TemplateDefaultPage(sKey), sKey)
                Next
                If SeriesPagesDisplayed Then
                    ' Each book page under its template: "Page n (book page)".
                    pPages = pBookLayouts.SectionPageTemplateKeys(sSectionKey)
                    lStartingPage = pBookLayouts.SectionStartingPageNumber(sSectionKey)
                    For i As Integer = 1 To pPages.Count
                        sPart = Split(pPages.Item(i), "$")
                        pNode = pSectionNode.Nodes.Item(sPart(0))
                        If pNode.Nodes.Count < c_MaxSeriesPagesDisplayed Then
                            AddPageNode(pNode, sPart(0) & "Page" & sPart(1), "Page " & sPart(1) & " (" & (lStartingPage + i - 1) & ")", 10, _
                                CInt(sPart(1)) = pDefaultPages.Item(sPart(0)))
                        End If
                    Next
                End If
                pSectionNode.Expand()
            Next
            pBookNode.Expand()
        Next
        pRoot.Expand()

        MarkNode(m_sActiveKey)
        pTree.EndUpdate()
        pTree.SelectedNode = FindNode(sCurrentKey)
        SetCurrent(sCurrentKey)
    End Sub

    Private Sub AddPageNode(ByVal pParent As System.Windows.Forms.TreeNode, ByVal Key As String, ByVal Text As String, ByVal ImageIndex As Integer, ByVal bDefault As Boolean)
        Dim pNode As System.Windows.Forms.TreeNode

        pNode = pParent.Nodes.Add(Key, Text, ImageIndex, ImageIndex)
        ' The default page is shown in bold.
        If bDefault Then pNode.NodeFont = New System.Drawing.Font(Tree().Font, System.Drawing.FontStyle.Bold)
    End Sub

    Friend Function FindNode(ByVal Key As String) As System.Windows.Forms.TreeNode
        Dim pFound() As System.Windows.Forms.TreeNode

        FindNode = Nothing
        If Key = "" Then Exit Function
        pFound = Tree().Nodes.Find(Key, True)
        If pFound.Length > 0 Then FindNode = pFound(0)
    End Function

    ''' <summary>
    ''' Gives a layout's node its name, with " (Active)" for the active layout.
    ''' </summary>
    Friend Sub MarkNode(ByVal Key As String)
        Dim pNode As System.Windows.Forms.TreeNode

        pNode = FindNode(Key)
        If pNode Is Nothing Then Exit Sub
        pNode.Text = KeyName(Key)
        If Key = m_sActiveKey Then pNode.Text = pNode.Text & c_ActiveMarker
    End Sub
#End Region

    Friend Function ExistsInCollection(ByVal pCollection As Collection, ByVal pItem As Object) As Boolean
        ExistsInCollection = False
        If pCollection Is Nothing Then Exit Function
        For Each vItem As Object In pCollection
            If vItem = pItem Then Return True
        Next
    End Function

End Module
