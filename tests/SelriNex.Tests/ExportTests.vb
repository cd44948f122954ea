''' <summary>
''' Layout, Export (VelteTro) on a series layout: one file per page, named as the dialog builds the names, and the PDF
''' merge script run through the host's Python. Paths are given in the host's backslash form.
''' </summary>
Public Class ExportTests

    ''' <summary>Stands in for the TerraGo GeoPDF extension, which the export dialog looks for by its name.</summary>
    <Guid("6C1F0D9E-3E51-4F0C-9B7A-2D55A0A5C1E7")>
    Public Class GeoPdfExtension
        Implements IExtension
        Public ReadOnly Property Name As String Implements IExtension.Name
            Get
                Return "TerraGo Technologies GeoPDF Extension"
            End Get
        End Property
        Public ReadOnly Property ID As UID Implements IExtension.ID
            Get
                Return New UID() With {.Value = GetType(GeoPdfExtension).GUID.ToString("B")}
            End Get
        End Property
        Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
        End Sub
        Public Sub Shutdown() Implements IExtension.Shutdown
        End Sub
    End Class

    ''' <summary>The path in the host's backslash form (\dir\file; Mono opens it as /dir/file under MONO_IOMAP=all).</summary>
    Private Shared Function HostPath(folder As String, name As String) As String
        Return System.IO.Path.Combine(folder, name).Replace("/"c, "\"c)
    End Function

    ''' <summary>
    ''' Runs Layout, Export as the user does: the type picked, the file typed into the save dialog, the page range, the
    ''' naming options checked in their dialog, any other choice, then OK.
    ''' </summary>
    Private Shared Sub Export(app As MxApplication, folder As String, d As Answers, type As String, file As String, Optional pages As String = "",
                              Optional naming As String() = Nothing, Optional more As Action(Of VelteTro.frmExport) = Nothing)
        d.OnForm = Sub(form)
                       Select Case form.GetType().Name
                           Case "frmExport"
                               Dim dialog = CType(form, VelteTro.frmExport)
                               dialog.cmbExportType.Text = type
                               ' Opened in an empty folder: Mono's dialog starts where it was last, which may be a folder gone.
                               dialog.dlgExportSave.InitialDirectory = Directory.CreateDirectory(System.IO.Path.Combine(folder, "dialog")).FullName
                               dialog.cmdBrowse.PerformClick()
                               If pages <> "" Then dialog.txtPrintPages.Text = pages
                               If naming IsNot Nothing Then dialog.cmdNamingOptions.PerformClick()
                               If more IsNot Nothing Then more(dialog)
                               dialog.cmdOK.PerformClick()
                           Case "frmExportAdvancedNaming"
                               For Each name In naming
                                   CType(form.Controls.Find(name, True).Single(), CheckBox).Checked = True
                               Next
                               CType(form, VelteTro.frmExportAdvancedNaming).cmdDone.PerformClick()
                           Case Else
                               ' The save dialog: the file name box is the lower of its two boxes above the type box.
                               AllControls(form).OfType(Of ComboBox)().OrderByDescending(Function(c) c.Top).ElementAt(1).Text = HostPath(folder, file)
                               LetDialogList()
                               AllControls(form).OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                       End Select
                   End Sub
        ' VelteTro's path helpers drop the root of \dir\file, leaving dir\file: the files go where the user means from "/".
        Dim current = Environment.CurrentDirectory
        Environment.CurrentDirectory = "/"
        Try
            Click(app, "VelteTro.Export")
        Finally
            Environment.CurrentDirectory = current
        End Try
    End Sub

    Private Shared Function Written(folder As String, ParamArray extensions As String()) As String()
        Return System.IO.Directory.GetFiles(folder).Select(Function(p) System.IO.Path.GetFileName(p)).Where(Function(n) extensions.Contains(System.IO.Path.GetExtension(n))).OrderBy(Function(n) n).ToArray()
    End Function

    Private Shared Function PdfPages(file As String) As Integer
        Using document = PdfReader.Open(file, PdfDocumentOpenMode.Import)
            Return document.PageCount
        End Using
    End Function

    ''' <summary>
    ''' Export of every page of a four-page series: to PNG, named by page name, each the page's size at 96 dpi and each
    ''' showing its own sheet; to PDF (in a folder with a space), one page per file, and the merge script, run, merges
    ''' them into one PDF of four pages. The layout is left on its default page.
    ''' </summary>
    <Fact>
    Public Sub ExportWritesEachPageOfASeriesAndTheScriptMergesThePdfs()
        Using f As New SeriesDocument(), d As New Answers()
            Dim w, h As Double
            f.App.MxDocument.PageLayout.Page.QuerySize(w, h)
            Export(f.App, f.Folder, d, "PNG (*.png)", "sheets.png", naming:={"ChkMapSeriesName"})
            Dim png = {"sheets_East_Vale_2.png", "sheets_North_Ridge_1.png", "sheets_South_Bay_3.png", "sheets_West_End_4.png"}
            Assert.Equal(png, Written(f.Folder, ".png"))
            For Each name In png
                Using image = Bitmap.FromFile(System.IO.Path.Combine(f.Folder, name))
                    Assert.Equal(New Size(CInt(w * 96), CInt(h * 96)), image.Size)
                End Using
            Next
            Assert.Equal(4, png.Select(Function(n) Convert.ToBase64String(System.IO.File.ReadAllBytes(System.IO.Path.Combine(f.Folder, n)))).Distinct().Count())

            Dim pdfs = Directory.CreateDirectory(System.IO.Path.Combine(f.Folder, "my pdfs")).FullName
            Export(f.App, pdfs, d, "PDF (*.pdf)", "atlas.pdf")
            Assert.Equal(4, ToolsBrowserTests.MergedWidths(System.IO.Path.Combine(pdfs, "atlas.pdf"))?.Length)
            Assert.Equal({"atlas.pdf", "atlas.py", "atlas_1.pdf", "atlas_2.pdf", "atlas_3.pdf", "atlas_4.pdf"}, Written(pdfs, ".pdf", ".py"))
            Assert.All(Enumerable.Range(1, 4), Sub(k) Assert.Equal(1, PdfPages(System.IO.Path.Combine(pdfs, "atlas_" & k & ".pdf"))))
            Assert.Equal("15|Sheet: East Vale|East Vale  2|sheets", f.Shown())
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' File names and pages of a series starting at page 5 (layout pages 1 to 8), with the GeoPDF extension present:
    ''' odd pages of a range named by page name; base name and page number dropped; all pages to AI ("atlas.ai" keeps
    ''' its base name); GeoPDF picked and then PNG: the page is drawn; a range with no page left keeps the dialog open.
    ''' </summary>
    <Fact>
    Public Sub ExportNamesFilesByTheNamingOptionsAndPageRanges()
        Dim key = "HKEY_CLASSES_ROOT\CLSID\" & GetType(GeoPdfExtension).GUID.ToString("B")
        MxExtension.Register(key)
        Try
            Using f As New SeriesDocument(startingPage:=5), d As New Answers()
                Export(f.App, f.Folder, d, "PNG (*.png)", "sheets.png", "5-8", {"ChkMapSeriesName"}, Sub(x) x.cmbPrintSides.Text = "Odd Pages")
                Assert.Equal({"sheets_North_Ridge_5.png", "sheets_South_Bay_7.png"}, Written(f.Folder, ".png"))
                Export(f.App, f.Folder, d, "PNG (*.png)", "names.png", "6, 8", {"ChkMapSeriesName", "chkDropBaseFileName", "chkDropPageNumber"})
                Assert.Equal({"East_Vale.png", "West_End.png"}, Written(f.Folder, ".png").Where(Function(n) Not n.StartsWith("sheets")))
                Export(f.App, f.Folder, d, "AI (*.ai)", "atlas.ai")
                Assert.Equal(Enumerable.Range(1, 8).Select(Function(k) "atlas_" & k & ".ai"), Written(f.Folder, ".ai"))

                Export(f.App, f.Folder, d, "PDF (*.pdf)", "plan.pdf", "5", more:=Sub(x)
                                                                       x.cmbExportType.Text = "TerraGo GeoPDF (*.pdf)"
                                                                       x.cmbExportType.Text = "PNG (*.png)"
                                                                   End Sub)
                Using page As New Bitmap(System.IO.Path.Combine(f.Folder, "plan_5.png"))
                    Dim drawn = From x In Enumerable.Range(0, page.Width \ 4) From y In Enumerable.Range(0, page.Height \ 4) Where page.GetPixel(x * 4, y * 4).ToArgb() <> Color.White.ToArgb()
                    Assert.NotEmpty(drawn)
                End Using

                ' No page left by the odd/even filter: the dialog stays open with drawing and the animation back.
                Dim state As Boolean() = Nothing
                Export(f.App, f.Folder, d, "PNG (*.png)", "none.png", "6", more:=Sub(x)
                                                                          x.cmbPrintSides.Text = "Odd Pages"
                                                                          x.cmdOK.PerformClick()
                                                                          state = {f.App.PauseDrawing, f.App.MainForm.StatusProgress.Available}
                                                                          x.cmbPrintSides.Text = "All pages in range"
                                                                      End Sub)
                Assert.Equal({False, False}, state)
                Assert.True(System.IO.File.Exists(System.IO.Path.Combine(f.Folder, "none_6.png")))
                Assert.Empty(d.Errors)
            End Using
        Finally
            MxExtension.Unregister(key)
        End Try
    End Sub

    ''' <summary>
    ''' A range of book pages exported from a section template ("Sheet", its section "Sheets" made to start at page 6):
    ''' book pages 7 to 9 are the template's pages 2 to 4, named by section, template and book page.
    ''' </summary>
    <Fact>
    Public Sub ExportOfBookPagesNamesThemBySectionTemplateAndBookPage()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template1")
            BookTests.EditSection(f.Books, "BookLayout1Section1", Sub(section)
                                                                    section.SetProperty("ContinuePageNumbers", False)
                                                                    section.SetProperty("NewPageNumber", 6)
                                                                End Sub)
            Export(f.App, f.Folder, d, "PNG (*.png)", "atlas.png", "7-9", {"chkSectionName", "chkTemplateName"})
            Dim names = {"atlas_Sheets_Sheet_7.png", "atlas_Sheets_Sheet_8.png", "atlas_Sheets_Sheet_9.png"}
            Assert.Equal(names, Written(f.Folder, ".png"))
            Assert.Empty(d.Errors)
        End Using
    End Sub

End Class
