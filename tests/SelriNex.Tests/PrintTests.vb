''' <summary>
''' Print (VelteTro's frmPrint) as the Print command opens it, on the TOC tests' document: "Road Series", a map series
''' over four sheets (SHEET 1 to 4, each 10 wide along x), and the book "Atlas" (section "Sheets": the 4 sheets, a
''' cover, a key of 2 sheets; section "Appendix": notes). The host's printer spools each sheet as a PNG file named after
''' the job into ARCMAP_SPOOL.
''' </summary>
Public Class PrintTests

    Private Const Dpi As Short = 50

    ''' <summary>Runs Print with the dialog set up as given (then OK; a save dialog answered Save); the spooled files' names.</summary>
    Friend Shared Function Print(f As TocTests.Fixture, d As Answers, setUp As Action(Of VelteTro.frmPrint)) As String()
        Dim spool = System.IO.Path.Combine(f.Folder, "spool")
        If Directory.Exists(spool) Then Directory.Delete(spool, True)
        f.App.Printer.Resolution = Dpi
        Environment.SetEnvironmentVariable("ARCMAP_SPOOL", spool)
        Try
            d.OnForm = Sub(form)
                           Dim dialog = TryCast(form, VelteTro.frmPrint)
                           If dialog Is Nothing Then
                               LetDialogList()
                               form.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                               Return
                           End If
                           setUp(dialog)
                           dialog.cmdOK.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.Print")
        Finally
            Environment.SetEnvironmentVariable("ARCMAP_SPOOL", Nothing)
        End Try
        Return If(System.IO.Directory.Exists(spool), System.IO.Directory.GetFiles(spool).Select(Function(p) System.IO.Path.GetFileName(p)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray(), {})
    End Function

    Private Shared Function Names(prefix As String, ParamArray pages As String()) As String()
        Return pages.Select(Function(p) prefix & " Page " & p & ".png").ToArray()
    End Function

    ''' <summary>The colour the spooled sheet has at the page position (inches from the page's lower left).</summary>
    Private Shared Function ColourAt(f As TocTests.Fixture, file As String, x As Double, y As Double) As Color
        Using sheet As New Bitmap(System.IO.Path.Combine(f.Folder, "spool", file))
            Return sheet.GetPixel(CInt(x * Dpi), sheet.Height - CInt(y * Dpi))
        End Using
    End Function

    ''' <summary>All pages of a series layout: one spooled sheet per page, each showing its sheet (only page 1's map has
    ''' nothing left of its sheet); the layout goes back to its default page.</summary>
    <Fact>
    Public Sub PrintAllSpoolsEveryPageOfTheSeries()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "SeriesLayout2")
            Dim files = Print(f, d, Sub(p) p.optPrintAll.Checked = True)
            Assert.Equal(Names("Road Series", "1", "2", "3", "4"), files)
            Assert.Equal({True, False, False, False}, files.Select(Function(n) ColourAt(f, n, 0.8, 5).ToArgb() = Color.White.ToArgb()))
            Dim frame = Elements(f.App).OfType(Of IMapFrame)().Single()
            Dim centre = CType(CType(frame.Map, IActiveView).Extent, IArea).Centroid
            Assert.Equal({5.0, 5.0}, {Math.Round(centre.X, 6), Math.Round(centre.Y, 6)})
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Page ranges: listed pages and runs (pages past the series' end skipped), odd or even pages of the range
    ''' or of all, and copies (a spooled job of the same name gets " (2)"; the pause box, emptied, is not read).</summary>
    <Fact>
    Public Sub PagesOddEvenAndCopies()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "SeriesLayout2")
            Assert.Equal(Names("Road Series", "1", "3"), Print(f, d, Sub(p) p.txtPrintPages.Text = "1,3,5-9"))
            Assert.Equal(Names("Road Series", "2 (2)", "2", "4 (2)", "4"), Print(f, d, Sub(p)
                                                                                          p.txtPrintPages.Text = "1-4"
                                                                                          p.cmbPrintSides.Text = "Even Pages"
                                                                                          p.txtCopies.Value = 2
                                                                                          p.txtPause.Text = ""
                                                                                      End Sub))
            Assert.Equal(Names("Road Series", "1", "3"), Print(f, d, Sub(p)
                                                                         p.optPrintAll.Checked = True
                                                                         p.cmbPrintSides.Text = "Odd Pages"
                                                                     End Sub))
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' A book: the current section (its templates' pages in book order, each template shown in turn, the one shown before
    ''' shown again at the end) and a range of book pages, spooled under the book's name and the job's page count; a
    ''' book page in two sections, printed to file.
    ''' </summary>
    <Fact>
    Public Sub TheCurrentSectionAndARangeOfABook()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template3")
            Assert.Equal(Names("Atlas", "1", "2", "3", "4", "5", "6", "7"), Print(f, d, Sub(p) p.OptPrintCurrentSection.Checked = True))
            Assert.Equal("BookLayout1Section1Template3", f.Toc.ActiveKey)
            Assert.Equal(Names("Atlas", "1", "2", "3"), Print(f, d, Sub(p) p.txtPrintPages.Text = "4-5,8"))
            Assert.Equal("BookLayout1Section1Template3", f.Toc.ActiveKey)

            ' With "Appendix" numbered from 1, book page 1 is in both sections: printed to file, each has its own file.
            BookTests.EditSection(f.Books, "BookLayout1Section2", Sub(s)
                                                                      s.SetProperty("ContinuePageNumbers", False)
                                                                      s.SetProperty("NewPageNumber", 1)
                                                                  End Sub)
            Assert.Empty(Print(f, d, Sub(p)
                                         p.txtPrintPages.Text = "1"
                                         p.chkPrintToFile.Checked = True
                                         p.CommonDialog1Save.FileName = System.IO.Path.Combine(f.Folder, "atlas.prn")
                                     End Sub))
            Assert.Equal({"atlas_1-1.prn", "atlas_1.prn"}, System.IO.Directory.GetFiles(f.Folder, "atlas*").Select(Function(p) System.IO.Path.GetFileName(p)).OrderBy(Function(n) n, StringComparer.Ordinal))
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' Tiles: a page larger than the paper goes out as one sheet per tile of the paper's size (top half, then bottom
    ''' half); the "to" box caps the tiles; printed to file, each page and tile gets the file name the dialog builds from
    ''' the name chosen (in a folder with a dot as well), nothing is spooled; a later job without Print to file is spooled.
    ''' </summary>
    <Fact>
    Public Sub TilesAndPrintToFile()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "SeriesLayout2")
            f.App.Printer.Paper.PutPaperSize(8.5, 5.5)
            Dim tiled = Sub(p As VelteTro.frmPrint)
                            p.txtPrintPages.Text = "2"
                            p.optTile.Checked = True
                        End Sub
            Dim files = Print(f, d, tiled)
            Assert.Equal(Names("Road Series", "2 Tile 1", "2 Tile 2"), files)
            Using sheet As New Bitmap(System.IO.Path.Combine(f.Folder, "spool", files(0)))
                Assert.Equal(New Size(CInt(8.5 * Dpi), CInt(5.5 * Dpi)), sheet.Size)
            End Using
            ' 5 inches up the sheet: above the frame on the top tile (page 10.5), the map left of sheet 2 on the bottom one.
            Assert.Equal({True, False}, files.Select(Function(n) ColourAt(f, n, 0.8, 5).ToArgb() = Color.White.ToArgb()))
            Assert.Equal(Names("Road Series", "2"), Print(f, d, Sub(p)
                                                                    tiled(p)
                                                                    p.optPages.Checked = True
                                                                    p.txtTo.Text = "1"
                                                                End Sub))

            Dim base = System.IO.Path.Combine(f.Folder, "road")
            Assert.Empty(Print(f, d, Sub(p)
                                         tiled(p)
                                         p.txtPrintPages.Text = "1,3"
                                         p.chkPrintToFile.Checked = True
                                         p.CommonDialog1Save.FileName = base & ".prn"
                                     End Sub))
            f.App.Printer.Paper.PutPaperSize(8.5, 11)
            Print(f, d, Sub(p)
                            p.optPrintAll.Checked = True
                            p.chkPrintToFile.Checked = True
                            p.CommonDialog1Save.FileName = base & ".prn"
                        End Sub)
            ' Unticked again, the next job reaches the printer.
            Assert.Equal(Names("Road Series", "2"), Print(f, d, Sub(p) p.txtPrintPages.Text = "2"))
            ' A dot in a folder's name is not the extension's.
            Dim dotted = Directory.CreateDirectory(System.IO.Path.Combine(f.Folder, "my.out")).FullName
            Print(f, d, Sub(p)
                            p.txtPrintPages.Text = "2"
                            p.chkPrintToFile.Checked = True
                            p.CommonDialog1Save.FileName = System.IO.Path.Combine(dotted, "road.prn")
                        End Sub)
            Assert.Equal({"road_2.prn"}, System.IO.Directory.GetFiles(dotted).Select(Function(p) System.IO.Path.GetFileName(p)))
            Assert.Equal({"road_1.prn", "road_1_1.prn", "road_1_2.prn", "road_2.prn", "road_3.prn", "road_3_1.prn", "road_3_2.prn", "road_4.prn"},
                         System.IO.Directory.GetFiles(f.Folder, "road*").Select(Function(p) System.IO.Path.GetFileName(p)).OrderBy(Function(n) n, StringComparer.Ordinal))
            Assert.Empty(d.Errors)
        End Using
    End Sub

End Class
