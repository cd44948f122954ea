''' <summary>
''' The Tools dialogs Merge PDFs and Export Layouts to MXDs and the SelriNex element browser, opened by their commands
''' in the running host and worked through their own controls; the toolkit's file and folder dialogs are answered as a
''' user answers them.
''' </summary>
Public Class ToolsBrowserTests

    ''' <summary>Answers the toolkit's open or save dialog: goes to "/" and types the files (in the host's backslash form), then Open/Save.</summary>
    Private Shared Sub ChooseFiles(dialog As Form, ParamArray files As String())
        Dim box = AllControls(dialog).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
        Dim ok = AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save")
        LetDialogList()
        box.Text = "/"
        ok.PerformClick()
        LetDialogList()
        box.Text = String.Join(" ", files.Select(Function(f) If(files.Length > 1, """" & f.Replace("/"c, "\"c) & """", f.Replace("/"c, "\"c))))
        ok.PerformClick()
    End Sub

    ''' <summary>Makes the row with the first index the current one and selects the rows.</summary>
    Private Shared Sub SelectRows(grid As DataGridView, ParamArray rows As Integer())
        grid.CurrentCell = grid(0, rows(0))
        grid.ClearSelection()
        For Each r In rows
            grid.Rows(r).Selected = True
        Next
    End Sub

    ''' <summary>A PDF of the given number of pages, each the given width in points.</summary>
    Private Shared Function MakePdf(file As String, pages As Integer, width As Double) As String
        Using doc As New PdfDocument()
            For i = 1 To pages
                doc.AddPage().Width = PdfSharp.Drawing.XUnit.FromPoint(width)
            Next
            doc.Save(file)
        End Using
        Return file
    End Function

    ''' <summary>The pages' widths of the PDF once the merge started in the background has written it (or Nothing).</summary>
    Friend Shared Function MergedWidths(file As String) As Double()
        Dim limit = Date.Now.AddSeconds(60)
        Do
            Try
                If System.IO.File.Exists(file) Then
                    Using doc = PdfReader.Open(file, PdfDocumentOpenMode.Import)
                        Return doc.Pages.Cast(Of PdfPage)().Select(Function(p) Math.Round(p.Width.Point)).ToArray()
                    End Using
                End If
            Catch ex As Exception When Date.Now < limit
            End Try
            If Date.Now > limit Then Return Nothing
            Threading.Thread.Sleep(200)
        Loop
    End Function

    ''' <summary>
    ''' Tools: Merge PDFs lists the files chosen, moves and removes them (a block already at the top or bottom stays
    ''' where it is), writes the merge script beside the output chosen and runs it with the host's Python (found past an
    ''' older version's key that names no Python): the merged file holds the files' pages in the list's order; the
    ''' listed files are then deleted, as asked.
    ''' </summary>
    <Fact>
    Public Sub MergePdfsMergesTheListedFilesInTheirOrder()
        Dim folder = LayoutTests.NewFolder()
        Dim app = MxApplication.Start()
        Try
            Dim files = {("a", 1, 200), ("b", 2, 300), ("c", 3, 400), ("d", 1, 500)}.Select(Function(x) MakePdf(System.IO.Path.Combine(folder, x.Item1 & ".pdf"), x.Item2, x.Item3)).ToArray()
            Using d As New Answers()
                Click(app, "VelteTro.MergePDFs")
                Dim merge = Application.OpenForms.OfType(Of VelteTro.frmMergePDFs)().Single()
                Dim grid = merge.DataGridViewPDFList
                Dim names = Function() String.Join(",", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                d.OnForm = Sub(dialog) ChooseFiles(dialog, files)
                merge.ButtonLoadPDFs.PerformClick()
                Assert.Equal("a.pdf,b.pdf,c.pdf,d.pdf", names())
                Assert.False(merge.OK_Button.Enabled)
                SelectRows(grid, 2, 3)
                merge.ButtonDownOne.PerformClick()
                SelectRows(grid, 0, 1)
                merge.ButtonUpOne.PerformClick()
                Assert.Equal("a.pdf,b.pdf,c.pdf,d.pdf", names())
                SelectRows(grid, 3)
                merge.ButtonToTop.PerformClick()
                SelectRows(grid, 2)
                merge.ButtonDownOne.PerformClick()
                SelectRows(grid, 1)
                merge.ButtonToBottom.PerformClick()
                SelectRows(grid, 1)
                merge.ButtonUpOne.PerformClick()
                SelectRows(grid, 2)
                merge.ButtonDeletePDFs.PerformClick()
                Assert.Equal("c.pdf,d.pdf,a.pdf", names())

                d.OnForm = Sub(dialog) ChooseFiles(dialog, System.IO.Path.Combine(folder, "merged.pdf"))
                merge.cmdBrowse.PerformClick()
                Assert.True(merge.OK_Button.Enabled)
                Registry.LocalMachine.CreateSubKey("Software\ESRI\Python10.0").Close()
                merge.chkDeletePDFs.Checked = True
                merge.OK_Button.PerformClick()
                Assert.True(merge.IsDisposed)
                Assert.Equal({"b.pdf", "merged.pdf"}, Directory.GetFiles(folder, "*.pdf").Select(Function(p) System.IO.Path.GetFileName(p)).OrderBy(Function(n) n))
                Assert.Empty(d.Captions)
                Assert.Empty(d.Errors)
            End Using
            Assert.Equal({400.0, 400, 400, 500, 200}, MergedWidths(System.IO.Path.Combine(folder, "merged.pdf")))
            Assert.StartsWith("# SelriNex Layout Manager", System.IO.File.ReadAllText(System.IO.Path.Combine(folder, "merged.py")))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("Software\ESRI\Python10.0", False)
            CloseAll(Of VelteTro.frmMergePDFs)()
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>Answers the toolkit's folder dialog: the folder opened down its tree and selected, then OK.</summary>
    Private Shared Sub ChooseFolder(dialog As Form, folder As String)
        Dim tree = AllControls(dialog).OfType(Of TreeView)().Single()
        Dim node = tree.Nodes(0)
        Do
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) (folder & "/").StartsWith(CStr(CallByName(n, "RealPath", CallType.Get)).TrimEnd("/"c) & "/"))
        Loop Until CStr(CallByName(node, "RealPath", CallType.Get)) = folder
        tree.SelectedNode = node
        AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
    End Sub

    ''' <summary>
    ''' Tools: Export Layouts to MXDs (from the host's Commands menu) saves each checked page layout, series layout and
    ''' book template as its own document, named by its kind (a template by its book and section), and shows the
    ''' layout that was active again; a document saved opens in the host with its layout.
    ''' </summary>
    <Fact>
    Public Sub ExportLayoutsToMxdsSavesEachCheckedLayoutAsADocument()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim output = System.IO.Path.Combine(f.Folder, "mxds")
            Directory.CreateDirectory(output)
            Dim enabledBefore As Boolean
            d.OnForm = Sub(form)
                           If TypeOf form IsNot VelteTro.frmExportLayoutstoMXDs Then
                               ChooseFolder(form, output)
                               Return
                           End If
                           Dim dialog = CType(form, VelteTro.frmExportLayoutstoMXDs)
                           For Each key In {"PageLayout2", "SeriesLayout1", "BookLayout1"}
                               dialog.tvwLayouts.Nodes.Find(key, True).Single().Checked = True
                           Next
                           enabledBefore = dialog.cmdExportLayouts.Enabled
                           dialog.cmdBrowse.PerformClick()
                           dialog.cmdExportLayouts.PerformClick()
                           If Not dialog.IsDisposed Then dialog.Close()
                       End Sub
            Click(f.App, "VelteTro.ExportLayoutsToMXDs")
            Assert.False(enabledBefore)
            Assert.Equal({"Export", "Export to MXD"}, d.Captions)
            Assert.Equal({"Atlas_Appendix_Notes.mxd", "Atlas_Sheets_Cover.mxd", "Atlas_Sheets_Key.mxd", "Atlas_Sheets_Sheet.mxd", "Map Series Layouts_Town Series.mxd", "Page Layouts_Detail.mxd"},
                         System.IO.Directory.GetFiles(output).Select(Function(p) System.IO.Path.GetFileName(p)).OrderBy(Function(n) n, StringComparer.Ordinal))
            Assert.Equal("PageLayout1", f.Toc.ActiveKey)
            Assert.Equal({"Overview"}, LayoutTests.Texts(f.App.MxDocument.PageLayout))

            f.App.OpenDocument(System.IO.Path.Combine(output, "Atlas_Sheets_Key.mxd"))
            Assert.Equal({"Key"}, LayoutTests.Texts(f.App.MxDocument.PageLayout))
            Assert.Equal("BookLayout1Section1Template3", f.Toc.ActiveKey)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Closes the forms of the type the test left open.</summary>
    Private Shared Sub CloseAll(Of T As Form)()
        For Each form In Application.OpenForms.OfType(Of T)().ToList()
            form.Close()
        Next
    End Sub

    ''' <summary>The grid's rows as "name=kinds".</summary>
    Private Shared Function Listed(grid As DataGridView) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) $"{r.Cells(0).Value}={r.Cells(1).Value}").ToArray()
    End Function

    ''' <summary>The book template "Sheet" shown (its map series frame and title), its title made series text, a group
    ''' holding the series text "Grouped" and an anchored rectangle "Logo" added.</summary>
    Private Shared Function SheetWithElements(f As TocTests.Fixture) As (Grouped As TextElement, Logo As RectangleElement)
        Activate(f, "BookLayout1Section1Template1")
        Dim seriesText As New FENDEVEXSeriesTextManager(), anchors As New FENDEVEXAnchorManager()
        seriesText.AddSeriesTextProperties(Elements(f.App).OfType(Of ITextElement)().Single(), seriesText.MakeSeriesTextProperties())
        Dim place As New ESRI.ArcGIS.Geometry.Envelope()
        place.PutCoords(1, 1, 2, 2)
        Dim grouped As New TextElement() With {.Text = "Grouped", .Name = "Grouped"}
        grouped.Geometry = place.LowerLeft
        seriesText.AddSeriesTextProperties(grouped, seriesText.MakeSeriesTextProperties())
        Dim group As New GroupElement()
        group.AddElement(grouped)
        Dim logo As New RectangleElement() With {.Name = "Logo"}
        logo.Geometry = place
        anchors.AddAnchorProperties(logo, anchors.MakeAnchorProperties())
        CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(group, 0)
        CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(logo, 0)
        Return (grouped, logo)
    End Function

    ''' <summary>
    ''' SelriNex Element Properties (from the host's Commands menu) lists the shown layout's elements with SelriNex
    ''' properties and their kinds (a series text inside a group by its own name); edits the grouped text on the page for
    ''' its kind; flashes an element; removes the properties of the rows selected (the grouped text's, the anchor's);
    ''' Refresh lists what was added since.
    ''' </summary>
    <Fact>
    Public Sub ElementBrowserListsEditsFlashesAndClearsTheLayoutsElements()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim added = SheetWithElements(f)
            Try
                Click(f.App, "VelteTro.SelriNexObjectBrowser")
                Dim browser = Application.OpenForms.OfType(Of VelteTro.frmElementBrowser)().Single()
                Dim grid = browser.DataGridElementList
                Assert.Equal({"Sheet map=Map Series Frame", "Unnamed Element=Series Text", "Grouped=Series Text", "Logo=Anchor"}, Listed(grid))

                Dim pages As String() = Nothing
                ComPropertySheet.Answer = Function(sheet)
                                              pages = sheet.Pages.Select(Function(p) p.Title).ToArray()
                                              CType(sheet.Pages(0), Control).Controls.OfType(Of PropertySetGrid)().Single().Value("Prefix") = "Sheet "
                                              Return DialogResult.OK
                                          End Function
                SelectRows(grid, 2)
                browser.ButtonEditProperties.PerformClick()
                Assert.Equal({"Series Text"}, pages)
                Dim stored = CType(CType(added.Grouped.CustomProperty, IPropertySet).GetProperty("SelriNexProperties"), IPropertySet).GetProperty("SeriesTextProperties")
                Assert.Equal("Sheet ", stored.GetProperty("Prefix"))

                SelectRows(grid, 0)
                browser.ButtonFlash.PerformClick()
                SelectRows(grid, 2, 3)
                browser.ButtonDeletePropertiess.PerformClick()
                Assert.Equal({"Sheet map=Map Series Frame", "Unnamed Element=Series Text"}, Listed(grid))
                Assert.False(New FENDEVEXSeriesTextManager().IsSeriesTextElement(added.Grouped))
                Assert.False(New FENDEVEXAnchorManager().IsAnchorElement(added.Logo))

                Dim anchors As New FENDEVEXAnchorManager()
                anchors.AddAnchorProperties(added.Logo, anchors.MakeAnchorProperties())
                browser.ButtonRefresh.PerformClick()
                Assert.Equal("Logo=Anchor", Listed(grid).Last())
                Assert.Equal({"Can't Undo"}, d.Captions)
                Assert.Empty(d.Errors)
            Finally
                ComPropertySheet.Answer = Nothing
                CloseAll(Of VelteTro.frmElementBrowser)()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Merge PDFs offers Create PDF only with files listed, an output chosen and the script to be generated; without the
    ''' host's Python it writes the script, says that Python is not found and stays open, merging nothing.
    ''' </summary>
    <Fact>
    Public Sub MergePdfsWithoutPythonWritesTheScriptAndSaysSo()
        Dim folder = LayoutTests.NewFolder()
        Dim app = MxApplication.Start()
        Try
            Using d As New Answers()
                Click(app, "VelteTro.MergePDFs")
                Dim merge = Application.OpenForms.OfType(Of VelteTro.frmMergePDFs)().Single()
                d.OnForm = Sub(dialog) ChooseFiles(dialog, System.IO.Path.Combine(folder, "merged.pdf"))
                merge.cmdBrowse.PerformClick()
                Assert.False(merge.OK_Button.Enabled)
                d.OnForm = Sub(dialog) ChooseFiles(dialog, MakePdf(System.IO.Path.Combine(folder, "a.pdf"), 1, 200))
                merge.ButtonLoadPDFs.PerformClick()
                merge.chkGeneratePythonScript.Checked = False
                Assert.False(merge.OK_Button.Enabled)
                merge.chkGeneratePythonScript.Checked = True
                Dim python = CStr(Registry.LocalMachine.OpenSubKey("Software\ESRI\Python10.8").GetValue("PythonDir"))
                Registry.LocalMachine.DeleteSubKeyTree("Software\ESRI\Python10.8")
                Try
                    merge.OK_Button.PerformClick()
                Finally
                    Registry.LocalMachine.CreateSubKey("Software\ESRI\Python10.8").SetValue("PythonDir", python)
                End Try
                Assert.Equal({"Python Not Found!"}, d.Captions)
                Assert.False(merge.IsDisposed)
                Assert.True(System.IO.File.Exists(System.IO.Path.Combine(folder, "merged.py")))
                Assert.False(System.IO.File.Exists(System.IO.Path.Combine(folder, "merged.pdf")))
                Assert.Empty(d.Errors)
            End Using
        Finally
            CloseAll(Of VelteTro.frmMergePDFs)()
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' The element browser refuses outside layout view; on a layout without SelriNex elements it says so with its buttons
    ''' off; with several rows selected only Delete is offered, and Delete answered No changes nothing.
    ''' </summary>
    <Fact>
    Public Sub ElementBrowserRefusesDataViewAndKeepsPropertiesOnNo()
        Using f As New TocTests.Fixture(), d As New Answers()
            Try
                f.App.MxDocument.ActiveView = CType(Elements(f.App).OfType(Of IMapFrame)().Single().Map, IActiveView)
                Click(f.App, "VelteTro.SelriNexObjectBrowser")
                Assert.Empty(Application.OpenForms.OfType(Of VelteTro.frmElementBrowser)())
                f.App.MxDocument.ActiveView = CType(f.App.MxDocument.PageLayout, IActiveView)
                Click(f.App, "VelteTro.SelriNexObjectBrowser")
                Dim browser = Application.OpenForms.OfType(Of VelteTro.frmElementBrowser)().Single()
                Dim grid = browser.DataGridElementList
                Dim offered = Function() {browser.ButtonEditProperties.Enabled, browser.ButtonFlash.Enabled, browser.ButtonDeletePropertiess.Enabled}
                Assert.Empty(Listed(grid))
                Assert.Equal("No elements with SelriNex properties found on layout!", browser.lblInfo.Text)
                Assert.Equal({False, False, False}, offered())

                Dim added = SheetWithElements(f)
                browser.ButtonRefresh.PerformClick()
                SelectRows(grid, 2, 3)
                Assert.Equal({False, False, True}, offered())
                d.Button = "No"
                browser.ButtonDeletePropertiess.PerformClick()
                Assert.Equal(4, Listed(grid).Length)
                Assert.True(New FENDEVEXAnchorManager().IsAnchorElement(added.Logo))
                Assert.Equal({"Layout View Only", "Can't Undo"}, d.Captions)
                Assert.Empty(d.Errors)
            Finally
                CloseAll(Of VelteTro.frmElementBrowser)()
            End Try
        End Using
    End Sub
End Class
