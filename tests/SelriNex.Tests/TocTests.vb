''' <summary>
''' The Layouts table of contents (DormeNia) docked in the running host, worked through its window's tree and menus
''' and through DormeNiaManager. Adding layouts sits behind the licence check, so the document opened already holds
''' layouts and books, its streams written in the formats the stores save.
''' </summary>
Public Class TocTests

    ''' <summary>
    ''' The UID value by which the host is asked for the docked table-of-contents window;
    ''' Fixture.Window and the first test both look the window up by it, so it has to match the
    ''' window's registration exactly.
    ''' </summary>
    Friend Const TocWindowID As String = "{F5B05993-4898-461E-BD8C-DC3A3B13E47C}"

    ''' <summary>
    ''' A started host on a document of three page layouts (the first shown), two series layouts ("Road Series" a map
    ''' series over the four sheets) and two books: "Atlas"
    ''' with section "Sheets" (templates "Sheet", a map series of 4 sheets; "Cover"; "Key", a series of 2 sheets) and
    ''' section "Appendix" (template "Notes"); "Guide" with section "Main" (template "Plan").
    ''' </summary>
    Friend Class Fixture
        Implements IDisposable
        ''' <summary>
        ''' Field initializers run before the constructor body, so Folder already exists when New
        ''' calls WriteDocument, which puts the shapefile and the document in it; Dispose deletes
        ''' the folder with everything in it.
        ''' </summary>
        Public ReadOnly Folder As String = LayoutTests.NewFolder()
        Public ReadOnly App As MxApplication
        ''' <summary>
        ''' The first test asserts that this manager's TreeNodes is the docked tree's own
        ''' collection, so a manager created here reads and drives the window without being handed
        ''' it.
        ''' </summary>
        Public ReadOnly Toc As New DormeNiaManager()
        ''' <summary>
        ''' The three store managers let the tests change layouts behind the tree's back, or read
        ''' back what the menus did to them, and compare that with the nodes.
        ''' </summary>
        Public ReadOnly Books As New FENDEVEXBookLayoutManager()
        Public ReadOnly Pages As New SelteVia.FENDEVEXPageLayoutManager()
        Public ReadOnly Series As New BriteZa.FENDEVEXSeriesLayoutManager()

        Public Sub New()
            ' The document is written before the host starts, so the host opens with the layouts,
            ' series and books already in its streams.
            App = MxApplication.Start(WriteDocument(), showWindow:=True)
        End Sub

        Public ReadOnly Property Window As TOCWindow
            Get
                ' The window is looked up afresh on each access rather than cached, so it also
                ' works after the View command has hidden and shown it again.
                Return CType(App.GetDockableWindow(New UID() With {.Value = TocWindowID}).UserData, TOCWindow)
            End Get
        End Property

        Public ReadOnly Property Tree As TreeView
            Get
                ' Single requires exactly one TreeView among the window's direct controls and
                ' throws otherwise.
                Return Window.Controls.OfType(Of TreeView)().Single()
            End Get
        End Property

        Public Function Node(key As String) As TreeNode
            ' Find with searchAllChildren True matches node Name (the key), not the label, at any
            ' depth; Single makes a missing or duplicated key throw rather than pass silently.
            Return Tree.Nodes.Find(key, True).Single()
        End Function

        ''' <summary>Clicks the node (it becomes the current one) and then the menu item.</summary>
        Public Sub Click(key As String, item As ToolStripMenuItem)
            ' The node is selected before the click because the menu handlers act on the current
            ' node; the first test shows that selecting a node sets CurrentKey.
            Tree.SelectedNode = Node(key)
            item.PerformClick()
        End Sub

        ''' <summary>Renames through the menu item: the node's label is edited and the edit ended.</summary>
        Public Sub Rename(key As String, item As ToolStripMenuItem, name As String)
            Click(key, item)
            ' The menu click must have started label editing, which puts a TextBox into the tree's
            ' controls; Single fails if it did not. EndEdit(False) commits the typed text rather
            ' than cancelling it.
            Tree.Controls.OfType(Of TextBox)().Single().Text = name
            Node(key).EndEdit(False)
        End Sub

        Public Function Children(key As String) As String()
            ' Only direct children are listed, as "Name=Text", so one assertion checks both the
            ' keys and the labels, including any " (Active)" suffix.
            Return Node(key).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name & "=" & n.Text).ToArray()
        End Function

        Private Function WriteDocument() As String
            Dim sheets = WriteSheets()
            ' Three plain layouts; the first becomes the document's own layout and focus map,
            ' which is why the tree starts with "Overview (Active)".
            Dim pageLayouts = {"Overview", "Detail", "Index"}.Select(Function(n) MakeLayout(n)).ToArray()
            Dim file As New DocumentFile() With {.PageLayout = pageLayouts(0), .FocusMap = pageLayouts(0).FocusMap}
            file.Maps.Add(file.FocusMap)
            file.Streams("FENDEVEXLayouts") = LayoutTests.LayoutStream("PageLayout", {"Overview", "Detail", "Index"}, pageLayouts)
            ' "Town Series" has no shapefile; "Road Series" uses the sheets with an empty query,
            ' so its series covers all four sheets.
            file.Streams("FENDEVEXSeries") = LayoutTests.LayoutStream("SeriesLayout", {"Town Series", "Road Series"}, {MakeLayout("Town Series"), MakeLayout("Road Series", sheets, "")})

            Dim books As New VariantStream()
            books.Write(1S)
            books.Write(1S)
            ' These three header values are written in this order and with these types (two
            ' Shorts, then an Integer); the Integer 2 equals the number of WriteBook calls that
            ' follow.
            books.Write(2)
            ' Page numbering runs across the whole book: Sheet covers sheets 1–4 (book pages 1–4),
            ' Cover is page 5, and Key's query "SHEET <= 2" keeps two sheets (pages 6–7). The
            ' first test checks these numbers.
            WriteBook(books, "BookLayout1", "Atlas", {("Sheets", {("Sheet", MakeLayout("Sheet", sheets, "")), ("Cover", MakeLayout("Cover")), ("Key", MakeLayout("Key", sheets, "SHEET <= 2"))}),
                                                      ("Appendix", {("Notes", MakeLayout("Notes"))})})
            WriteBook(books, "BookLayout2", "Guide", {("Main", {("Plan", MakeLayout("Plan"))})})
            file.Streams("FENDEVEXBooks") = books

            Dim docPath = System.IO.Path.Combine(Folder, "layouts.mxd")
            file.Save(docPath)
            Return docPath
        End Function

        ''' <summary>A book in the book store's format: key, name, sections (key, name, properties, templates (key, name, layout)).</summary>
        Private Shared Sub WriteBook(stream As VariantStream, key As String, name As String, sections As (String, (String, PageLayout)())())
            stream.Write(key)
            stream.Write(name)
            stream.Write(sections.Length)
            For s = 0 To sections.Length - 1
                ' Keys are built from the book key and 1-based positions; for example key
                ' "BookLayout1" with s = 0 gives "BookLayout1Section1", and its third template is
                ' "BookLayout1Section1Template3". The tree uses these strings as its node names.
                Dim sectionKey = key & "Section" & (s + 1)
                Dim props As New PropertySet()
                ' Every section gets the same properties; ContinuePageNumbers True is why "Notes"
                ' in the second section carries on to book page 8.
                props.SetProperty("ContinuePageNumbers", True)
                props.SetProperty("NewPageNumber", 1)
                props.SetProperty("MasterTemplate", "")
                props.SetProperty("Version", 1)
                For t = 0 To sections(s).Item2.Length - 1
                    ' Each template gets one alternate set, stored under that template's key, so
                    ' these keys must be built exactly as the template keys written at the second
                    ' loop.
                    props.SetProperty(sectionKey & "Template" & (t + 1), AlternateSet("Add", "AddToEnd", 1, "SubstituteAlternating", 1))
                Next
                stream.Write(sectionKey)
                stream.Write(sections(s).Item1)
                stream.Write(props)
                ' The template count is written ahead of the templates so a reader knows how many
                ' key, name and layout triples follow.
                stream.Write(sections(s).Item2.Length)
                For t = 0 To sections(s).Item2.Length - 1
                    stream.Write(sectionKey & "Template" & (t + 1))
                    stream.Write(sections(s).Item2(t).Item1)
                    stream.Write(sections(s).Item2(t).Item2)
                Next
            Next
        End Sub

        ''' <summary>Four square sheets numbered by SHEET.</summary>
        Private Function WriteSheets() As String
            ' The x values 0, 10, 20, 30 with size 10 give four adjacent 10 × 10 squares covering
            ' x 0–40 and y 0–10, whose SHEET values are 1 to 4 in order.
            Return WriteSquares(System.IO.Path.Combine(Folder, "sheets.shp"), {0, 10, 20, 30}, 10, "SHEET", {1, 2, 3, 4})
        End Function

        ''' <summary>A page with a data frame and the layout's name as a text; with a shapefile, the frame shows it and
        ''' is a map series frame over it (the definition query choosing its sheets).</summary>
        Private Shared Function MakeLayout(name As String, Optional shp As String = Nothing, Optional query As String = "") As PageLayout
            Dim layout As New PageLayout()
            Dim bounds As New ESRI.ArcGIS.Geometry.Envelope()
            ' The frame spans 0.5 to 8 horizontally; the title is placed at x = (0.5 + 8) / 2 =
            ' 4.25, centred over the frame, and at y = 10, just above the frame's top edge at 9.5.
            bounds.PutCoords(0.5, 0.5, 8, 9.5)
            ' The map is named after the layout plus " map", which lets the activation test
            ' recognise the focus map as "Detail map".
            Dim frame As New MapFrame() With {.Map = New Map() With {.Name = name & " map"}}
            frame.Geometry = bounds
            Dim place As New ESRI.ArcGIS.Geometry.Point()
            place.PutCoords(4.25, 10)
            Dim title As New TextElement() With {.Text = name}
            title.Geometry = place
            CType(layout, IGraphicsContainer).AddElement(frame, 0)
            CType(layout, IGraphicsContainer).AddElement(title, 0)
            If shp IsNot Nothing Then
                ' The shapefile's folder is opened as a workspace and the class is opened by the
                ' fixed name "sheets", so the file passed in must be sheets.shp, as WriteSheets
                ' writes it.
                Dim ws = CType(New ESRI.ArcGIS.DataSourcesFile.ShapefileWorkspaceFactory().OpenFromFile(System.IO.Path.GetDirectoryName(shp), 0), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
                Dim layer As New FeatureLayer() With {.FeatureClass = ws.OpenFeatureClass("sheets")}
                ' An empty query keeps every sheet, while "SHEET <= 2" keeps only the first two.
                layer.DefinitionExpression = query
                frame.Map.AddLayer(layer)
                Dim series As New FENDEVEXMapSeriesManager()
                Dim props = series.MakeSeriesProperties()
                ' The index layer name matches the class opened above, and pages are ordered by
                ' the SHEET values that WriteSquares wrote.
                props.SetProperty("IndexLayerName", "sheets")
                props.SetProperty("PageOrderFieldName", "SHEET")
                series.AddSeriesProperties(frame, props)
            End If
            Return layout
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The host is shut down first, so the folder holding the document and shapefile it
            ' opened is deleted only after the host has gone.
            App.Shutdown()
            Directory.Delete(Folder, True)
        End Sub
    End Class

    ''' <summary>
    ''' Builds the per-template property set that WriteBook stores; each argument lands under its
    ''' own key.
    ''' </summary>
    Friend Shared Function AlternateSet(method As String, addMethod As String, addPage As Integer, substituteMethod As String, substitutePage As Integer) As IPropertySet
        Dim alternate As New PropertySet()
        alternate.SetProperty("Method", method)
        alternate.SetProperty("AddMethod", addMethod)
        alternate.SetProperty("AddPageNumber", addPage)
        alternate.SetProperty("SubstituteMethod", substituteMethod)
        alternate.SetProperty("SubstitutePageList", substitutePage)
        Return alternate
    End Function

    ''' <summary>Writes the shapefile: a square of the size at each x (from y = 0), its field holding the value at the same place.</summary>
    Friend Shared Function WriteSquares(shp As String, xs As Double(), size As Double, field As String, values As Object()) As String
        Dim gf As New GeometryFactory()
        ' Each ring has five coordinates, ending where it starts, because NetTopologySuite accepts
        ' only closed rings. values is read by position i, so it needs at least as many entries as
        ' xs.
        Dim features = xs.Select(Function(x, i) CType(New NtsFeature(gf.CreatePolygon({New Coordinate(x, 0), New Coordinate(x, size), New Coordinate(x + size, size), New Coordinate(x + size, 0), New Coordinate(x, 0)}),
                                                                    New NetTopologySuite.Features.AttributesTable(New Dictionary(Of String, Object) From {{field, values(i)}})), NetTopologySuite.Features.IFeature))
        Shapefile.WriteAllFeatures(features, shp)
        Return shp
    End Function

    <Fact>
    Public Sub TheTocIsDockedAtStartAndShowsTheDocumentsLayoutsSeriesAndBooks()
        Using f As New Fixture()
            Dim docked = f.App.GetDockableWindow(New UID() With {.Value = TocWindowID})
            Assert.True(docked.IsVisible())
            Assert.Same(f.App.MainForm.DockArea, f.Window.Parent)
            ' The manager's node collection is the window's own, not a copy.
            Assert.Same(f.Tree.Nodes, f.Toc.TreeNodes)

            Assert.Equal({"PageLayouts=Page Layouts", "SeriesLayouts=Series Layouts", "BookLayouts=Book Layouts"}, f.Toc.TreeNodes.Cast(Of TreeNode)().Select(Function(n) n.Name & "=" & n.Text))
            Assert.Equal({1, 3, 5}, f.Toc.TreeNodes.Cast(Of TreeNode)().Select(Function(n) n.ImageIndex))
            Assert.Equal({"PageLayout1=Overview (Active)", "PageLayout2=Detail", "PageLayout3=Index"}, f.Children("PageLayouts"))
            Assert.Equal({"SeriesLayout1=Town Series", "SeriesLayout2=Road Series"}, f.Children("SeriesLayouts"))
            ' A series layout without a shapefile still lists a single page.
            Assert.Equal({"SeriesLayout1Page1=Page 1 (1)"}, f.Children("SeriesLayout1"))
            Assert.Equal({"BookLayout1=Atlas", "BookLayout2=Guide"}, f.Children("BookLayouts"))
            Assert.Equal({"BookLayout1Section1=Sheets", "BookLayout1Section2=Appendix"}, f.Children("BookLayout1"))
            ' Book pages under their templates: the template's page and, in brackets, the book page.
            Assert.Equal({"BookLayout1Section1Template1Page1=Page 1 (1)", "BookLayout1Section1Template1Page2=Page 2 (2)",
                          "BookLayout1Section1Template1Page3=Page 3 (3)", "BookLayout1Section1Template1Page4=Page 4 (4)"}, f.Children("BookLayout1Section1Template1"))
            ' Sheet has four pages and Cover one (4 + 1 = 5), so Key's two pages become book pages
            ' 6 and 7.
            Assert.Equal({"BookLayout1Section1Template3Page1=Page 1 (6)", "BookLayout1Section1Template3Page2=Page 2 (7)"}, f.Children("BookLayout1Section1Template3"))
            Assert.Equal({"BookLayout1Section2Template1Page1=Page 1 (8)"}, f.Children("BookLayout1Section2Template1"))
            ' Each kind of node, including a section, a template and a page, has its own image
            ' index.
            Assert.Equal({2, 4, 9, 6, 7, 8, 10}, {"PageLayout2", "SeriesLayout1", "SeriesLayout1Page1", "BookLayout1", "BookLayout1Section1", "BookLayout1Section1Template1", "BookLayout1Section1Template1Page1"}.Select(Function(k) f.Node(k).ImageIndex))
            Assert.Equal("PageLayout1", f.Toc.ActiveKey)
            Assert.Equal("PageLayout", f.Toc.ActiveType)
            Assert.Equal("Overview", f.Toc.ActiveName)

            ' A click makes a node current; a change in a store shows after Refresh.
            f.Tree.SelectedNode = f.Node("BookLayout1Section2")
            Assert.Equal("BookLayout1Section2", f.Toc.CurrentKey)
            Assert.Equal("Section", f.Toc.CurrentType)
            ' Changes made through the stores do not reach the tree until Refresh is called.
            f.Books.RenameSection("BookLayout1Section2", "Annex")
            f.Pages.Remove("PageLayout3")
            f.Toc.Refresh()
            Assert.Equal({"BookLayout1Section1=Sheets", "BookLayout1Section2=Annex"}, f.Children("BookLayout1"))
            Assert.Equal({"PageLayout1=Overview (Active)", "PageLayout2=Detail"}, f.Children("PageLayouts"))
            ' After Refresh the node found by the same key is still the selected one, so the
            ' selection survives the rebuild.
            Assert.Same(f.Node("BookLayout1Section2"), f.Tree.SelectedNode)

            ' The View menu's command hides and shows the window, checked while it is shown.
            Dim command = f.App.CommandBars.Item("DormeNia.TOCCommand")
            ' The command starts checked because the window is docked and shown at start.
            Assert.True(command.Checked)
            command.Execute()
            Assert.False(docked.IsVisible())
            Assert.False(command.Checked)
            command.Execute()
            Assert.True(docked.IsVisible())
        End Using
    End Sub

    <Fact>
    Public Sub ActivateFromTheTocShowsTheLayoutMarksItAndKeepsTheOldLayoutsChanges()
        Using f As New Fixture()
            f.Click("PageLayout2", f.Window.mnuPageLayoutActivate)
            ' After activation the document holds the very object that the store keeps, not a
            ' copy.
            Assert.Same(f.Pages.Layout("PageLayout2"), f.App.MxDocument.PageLayout)
            Assert.Equal("Detail map", f.App.MxDocument.FocusMap.Name)
            Assert.Equal("Detail (Active)", f.Node("PageLayout2").Text)
            Assert.Equal("Overview", f.Node("PageLayout1").Text)
            Assert.Equal({"PageLayout2", "PageLayout"}, {f.Toc.ActiveKey, f.Toc.ActiveType})

            ' The store keeps a copy from here on, the document its own layout, which gets a north arrow.
            f.Pages.Update("PageLayout2")
            f.App.InsertText("North arrow")
            f.Click("SeriesLayout2", f.Window.mnuSeriesTemplateActivate)
            Assert.Same(f.Series.Template("SeriesLayout2"), f.App.MxDocument.PageLayout)
            Assert.Equal({"SeriesLayout2", "SeriesLayout", "Road Series"}, {f.Toc.ActiveKey, f.Toc.ActiveType, f.Toc.ActiveName})
            ' The north arrow, inserted while Detail was shown, is in the stored copy after
            ' switching away, so leaving a layout saves its changes back to its store.
            Assert.Equal({"Detail", "North arrow"}, LayoutTests.Texts(f.Pages.Layout("PageLayout2")).OrderBy(Function(t) t))
            Assert.Equal("Detail", f.Node("PageLayout2").Text)

            f.App.InsertText("Scale bar")
            f.Click("BookLayout1Section1Template2", f.Window.mnuActivateTemplate)
            Assert.Same(f.Books.Template("BookLayout1Section1Template2"), f.App.MxDocument.PageLayout)
            Assert.Equal({"BookLayout1Section1Template2", "SectionTemplate"}, {f.Toc.ActiveKey, f.Toc.ActiveType})
            Assert.Equal("Cover (Active)", f.Node("BookLayout1Section1Template2").Text)
            ' The series template keeps the scale bar in the same way when a book template is
            ' activated.
            Assert.Equal({"Road Series", "Scale bar"}, LayoutTests.Texts(f.Series.Template("SeriesLayout2")).OrderBy(Function(t) t))

            ' Other parts switch by key through new managers: SetCurrent, then Activate.
            f.App.InsertText("Legend")
            ' A new manager that was never given the window can still switch layouts by key, and
            ' the docked tree's labels follow the change.
            Dim other As New DormeNiaManager()
            other.SetCurrent("PageLayout1")
            other.Activate()
            Assert.Same(f.Pages.Layout("PageLayout1"), f.App.MxDocument.PageLayout)
            Assert.Equal({"Cover", "Legend"}, LayoutTests.Texts(f.Books.Template("BookLayout1Section1Template2")).OrderBy(Function(t) t))
            Assert.Equal("Overview (Active)", f.Node("PageLayout1").Text)
            ' A book or section is no layout: activating it changes nothing.
            other.SetCurrent("BookLayout1")
            other.Activate()
            Assert.Equal("PageLayout1", f.Toc.ActiveKey)
        End Using
    End Sub

    <Fact>
    Public Sub RenameMoveCopyPasteAndRemoveThroughTheMenus()
        Using f As New Fixture()
            Dim w = f.Window
            f.Rename("PageLayout2", w.mnuRenamePageLayout, "Detail North")
            f.Rename("PageLayout1", w.mnuRenamePageLayout, "Town")
            f.Rename("SeriesLayout1", w.mnuSeriesTemplateRename, "Town Sheets")
            f.Rename("BookLayout2", w.mnuRenameBookLayout, "Field Guide")
            f.Rename("BookLayout1Section2", w.mnuRenameSection, "Annex")
            f.Rename("BookLayout1Section1Template2", w.mnuRenameTemplate, "Title Page")
            ' A name of only spaces is refused: the template keeps "Key", as the next assertion
            ' shows.
            f.Rename("BookLayout1Section1Template3", w.mnuRenameTemplate, "  ")
            Assert.Equal({"Town", "Detail North", "Town Sheets", "Field Guide", "Annex", "Title Page", "Key"},
                         {f.Pages.Name("PageLayout1"), f.Pages.Name("PageLayout2"), f.Series.Name("SeriesLayout1"), f.Books.BookName("BookLayout2"),
                          f.Books.SectionName("BookLayout1Section2"), f.Books.TemplateName("BookLayout1Section1Template2"), f.Books.TemplateName("BookLayout1Section1Template3")})
            Assert.Equal({"PageLayout1=Town (Active)", "PageLayout2=Detail North", "PageLayout3=Index"}, f.Children("PageLayouts"))

            ' The pages start as 1, 2, 3; moving PageLayout1 down gives 2, 1, 3, and moving
            ' PageLayout3 to the top gives 3, 2, 1.
            f.Click("PageLayout1", w.mnuMovePageLayoutDown)
            f.Click("PageLayout3", w.mnuMovePageLayoutTop)
            f.Click("SeriesLayout2", w.mnuSeriesTemplateMoveUp)
            f.Click("BookLayout1", w.mnuBookLayoutMoveBottom)
            f.Click("BookLayout1Section2", w.mnuSectionMoveTop)
            ' Template1 moved to the bottom gives Template2, Template3, Template1, and the
            ' selection stays on the node that moved.
            f.Click("BookLayout1Section1Template1", w.mnuTemplateMoveBottom)
            Assert.Equal({"PageLayout3", "PageLayout2", "PageLayout1"}, f.Pages.Keys.Cast(Of String)())
            Assert.Equal({"SeriesLayout2", "SeriesLayout1"}, f.Series.Keys.Cast(Of String)())
            Assert.Equal({"BookLayout2", "BookLayout1"}, f.Books.BookKeys.Cast(Of String)())
            Assert.Equal({"BookLayout1Section2", "BookLayout1Section1"}, f.Books.SectionKeys("BookLayout1").Cast(Of String)())
            Assert.Equal({"BookLayout1Section1Template2", "BookLayout1Section1Template3", "BookLayout1Section1Template1"}, f.Books.TemplateKeys("BookLayout1Section1").Cast(Of String)())
            Assert.Equal({"PageLayout3=Index", "PageLayout2=Detail North", "PageLayout1=Town (Active)"}, f.Children("PageLayouts"))
            Assert.Equal({"BookLayout2=Field Guide", "BookLayout1=Atlas"}, f.Children("BookLayouts"))
            Assert.Same(f.Node("BookLayout1Section1Template1"), f.Tree.SelectedNode)

            ' Pasting adds, which is behind the licence check: without a licence nothing is added.
            f.Click("PageLayout2", w.mnuCopyPageLayout)
            f.Click("PageLayouts", w.mnuPageLayoutsPaste)
            f.Click("SeriesLayouts", w.mnuSeriesLayoutsPaste)
            f.Click("BookLayout1Section2", w.mnuSectionPaste)
            f.Click("BookLayout1Section1", w.mnuSectionCopy)
            f.Click("BookLayout2", w.mnuBookLayoutPaste)
            f.Click("PageLayouts", w.mnuNewPageLayout)
            f.Click("SeriesLayouts", w.mnuNewSeriesTemplate)
            f.Click("BookLayouts", w.mnuNewBookLayout)
            f.Click("BookLayout2", w.mnuNewSection)
            f.Click("BookLayout2Section1", w.mnuSectionNewTemplate)
            ' The counts are the fixture's own: 3 pages, 2 series, 2 books, 5 templates (Sheet,
            ' Cover, Key, Notes, Plan).
            Assert.Equal(3, CInt(f.Pages.Count))
            Assert.Equal(2, CInt(f.Series.Count))
            Assert.Equal(2, f.Books.BookKeys.Count)
            Assert.Single(f.Books.SectionKeys("BookLayout2"))
            Assert.Equal(5, f.Books.AllTemplateKeys.Count)

            ' The layout shown, and the section and book holding it, are not removed.
            f.Click("BookLayout1Section1Template3", w.mnuActivateTemplate)
            f.Click("BookLayout1Section1Template3", w.mnuRemoveTemplate)
            f.Click("BookLayout1Section1", w.mnuRemoveSection)
            f.Click("BookLayout1", w.mnuRemoveBookLayout)
            Assert.Equal(5, f.Books.AllTemplateKeys.Count)
            ' Removing Cover, the Appendix section (which holds Notes) and the Guide book (which
            ' holds Plan) drops 5 templates to 2. PageLayout1 can now be removed because Key, not
            ' PageLayout1, is active.
            f.Click("BookLayout1Section1Template2", w.mnuRemoveTemplate)
            f.Click("BookLayout1Section2", w.mnuRemoveSection)
            f.Click("BookLayout2", w.mnuRemoveBookLayout)
            f.Click("PageLayout1", w.mnuRemovePageLayout)
            f.Click("SeriesLayout1", w.mnuSeriesTemplateRemove)
            Assert.Equal({"BookLayout1Section1Template3", "BookLayout1Section1Template1"}, f.Books.AllTemplateKeys.Cast(Of String)())
            Assert.Equal({"BookLayout1Section1"}, f.Books.SectionKeys("BookLayout1").Cast(Of String)())
            Assert.Equal({"BookLayout1=Atlas"}, f.Children("BookLayouts"))
            Assert.Equal({"PageLayout3=Index", "PageLayout2=Detail North"}, f.Children("PageLayouts"))
            Assert.Equal({"SeriesLayout2"}, f.Series.Keys.Cast(Of String)())
            ' The labels follow the key order set by the earlier move: Template3 (Key) comes
            ' before Template1 (Sheet).
            Assert.Equal({"Key (Active)", "Sheet"}, f.Node("BookLayout1Section1").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))

            ' A template page made the default page is shown in bold; pages can be hidden, and the toolbar.
            f.Click("BookLayout1Section1Template1Page3", w.mnuTemplatePageSetDefault)
            Assert.Equal(3, f.Books.TemplateDefaultPage("BookLayout1Section1Template1"))
            Assert.True(f.Node("BookLayout1Section1Template1Page3").NodeFont.Bold)
            f.Click("PageLayouts", w.mnuHideShowPages)
            Assert.False(f.Toc.SeriesPagesDisplayed)
            ' While pages are hidden, template and series nodes have no children; a second click
            ' restores Sheet's four pages.
            Assert.Empty(f.Node("BookLayout1Section1Template1").Nodes)
            Assert.Empty(f.Node("SeriesLayout2").Nodes)
            f.Click("PageLayouts", w.mnuHideShowPages)
            Assert.Equal(4, f.Node("BookLayout1Section1Template1").Nodes.Count)
            f.Click("PageLayouts", w.mnuShowToolbar)
            ' MenuStrip derives from ToolStrip, so the type check excludes the menu and leaves the
            ' toolbar as the single remaining strip.
            Assert.False(f.Window.Controls.OfType(Of ToolStrip)().Single(Function(t) Not TypeOf t Is MenuStrip).Visible)
        End Using
    End Sub

End Class
