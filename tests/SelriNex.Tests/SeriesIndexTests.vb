''' <summary>
''' The series index engine: a group element on the layout listing the rows of a dBASE table (Listing, Page, Row,
''' Column) page by page, driven through its manager the way the page renderer drives it, and its property page.
''' </summary>
Public Class SeriesIndexTests

    ''' <summary>A listing row of the table: its name and where it is found.</summary>
    Friend Structure Listing
        Public Name As String, Page As Integer, Row As Integer, Col As Integer
        Public Sub New(name As String, page As Integer, row As Integer, col As Integer)
            Me.Name = name : Me.Page = page : Me.Row = row : Me.Col = col
        End Sub
    End Structure

    Friend Class Fixture
        Inherits MapSeriesTests.HostFixture
        Public Element As IGroupElement

        ''' <summary>A started host; the index table "index.dbf" of the listings is written into the folder.</summary>
        Public Sub New(listings As IEnumerable(Of Listing))
            WriteTable(Folder, "index", listings)
        End Sub

        Public Function NewIndexElement(width As Double, height As Double) As IGroupElement
            Element = SeriesIndexTests.NewIndexElement(App, width, height)
            Return Element
        End Function

        ''' <summary>The index over "index.dbf" with the columns Listing (a break column) and Page
        ''' ("$$PAGE_NUMBER $$ROW-$$COLUMN") in text of the size given.</summary>
        Public Function SetUpIndex(Optional fontSize As Double = 10, Optional configure As Action(Of IPropertySet) = Nothing) As IPropertySet
            Return SeriesIndexTests.SetUpIndex(Element, HostPath(System.IO.Path.Combine(Folder, "index.dbf")), {Column("Listing", "[Listing]", True, fontSize), Column("Page", "$$PAGE_NUMBER $$ROW-$$COLUMN", False, fontSize)}, configure)
        End Function

        ''' <summary>The manager set to the element, as the page renderer sets it before asking for pages.</summary>
        Public Function Manager() As EvnoLorManager
            Dim m As New EvnoLorManager()
            m.SetIndexElement(Element)
            Return m
        End Function
    End Class

    ''' <summary>Writes NAME.dbf with the fields Listing, Page, Row and Column into the folder.</summary>
    Friend Shared Function WriteTable(folder As String, name As String, listings As IEnumerable(Of Listing)) As String
        Dim file = System.IO.Path.Combine(folder, name & ".dbf")
        Dim fields As New List(Of DbfField) From {New DbfCharacterField("Listing", 40), New DbfNumericInt32Field("Page"), New DbfNumericInt32Field("Row"), New DbfNumericInt32Field("Column")}
        Using writer As New DbfWriter(file, fields, Text.Encoding.UTF8)
            For Each l In listings
                writer.Write(New Dictionary(Of String, Object) From {{"Listing", l.Name}, {"Page", l.Page}, {"Row", l.Row}, {"Column", l.Col}})
            Next
        End Using
        Return file
    End Function

    ''' <summary>A file's path in the form the host's catalog gives it (see GxDialog).</summary>
    Friend Shared Function HostPath(file As String) As String
        Return "\\" & file.TrimStart("/"c).Replace("/"c, "\"c)
    End Function

    ''' <summary>An index element as the New Series Index command makes it (a group around a frame rectangle named
    ''' MLCFRAMEENVELOPE, in draft), of the size given in inches, top left at (1, 10), on the active layout.</summary>
    Friend Shared Function NewIndexElement(app As MxApplication, width As Double, height As Double) As IGroupElement
        Dim rectangle As IElement = New RectangleElement()
        Dim env As IEnvelope = New ESRI.ArcGIS.Geometry.Envelope()
        env.PutCoords(1, 10 - height, 1 + width, 10)
        rectangle.Geometry = env
        CType(rectangle, IElementProperties).Name = "MLCFRAMEENVELOPE"
        Dim group As IGroupElement = New GroupElement()
        group.AddElement(rectangle)
        CType(group, IElementProperties).Name = "Series Index 1"
        CType(group, IFrameElement).DraftMode = True
        CType(app.MxDocument.PageLayout, IGraphicsContainer).AddElement(CType(group, IElement), 0)
        Return group
    End Function

    ''' <summary>The default series index properties over the table with the columns given (by their titles), stored on
    ''' the element through the manager.</summary>
    Friend Shared Function SetUpIndex(element As IGroupElement, table As String, columns As IPropertySet(), Optional configure As Action(Of IPropertySet) = Nothing) As IPropertySet
        Dim manager As New EvnoLorManager()
        Dim props = manager.MakeSeriesIndexProperties()
        props.SetProperty("IndexDatabaseFile", table)
        For Each c In columns
            Dim name = CStr(c.GetProperty("Title"))
            CType(props.GetProperty("ColumnsProperties"), IPropertySet).SetProperty(name, c)
            CType(props.GetProperty("ColumnNames"), IPropertySet).SetProperty(name, name)
            CType(props.GetProperty("ColumnDisplayOrder"), IPropertySet).SetProperty(name, name)
            CType(props.GetProperty("ColumnSortOrder"), IPropertySet).SetProperty(name, True)
        Next
        configure?.Invoke(props)
        manager.AddSeriesIndexProperties(element, props)
        Return props
    End Function

    ''' <summary>A column's settings as the property page makes them by default, in text of the size given.</summary>
    Friend Shared Function Column(title As String, expression As String, break As Boolean, Optional fontSize As Double = 10, Optional fromDatabase As Boolean = True) As IPropertySet
        Dim props As IPropertySet = New PropertySet()
        Dim values As New Dictionary(Of String, Object) From {
            {"FromDatabase", fromDatabase}, {"Expression", expression}, {"ColumnFontSymbol", Font(fontSize, False)},
            {"ColorBackground", True}, {"BackgroundSymbol", Fill(255)}, {"AlternateBackground", False}, {"AlternateBackgroundSymbol", Fill(225)},
            {"ColumnWidth", 2.0}, {"MarginTop", 0.05}, {"MarginBottom", 0.05}, {"MarginLeft", 0.05}, {"MarginRight", 0.05},
            {"Alignment", "Left"}, {"BreakColumn", break}, {"BreakHeading", break}, {"ShowMissingLetters", False},
            {"BreakSpacing", 0.1}, {"BreakFontSymbol", Font(fontSize, True)}, {"Title", title}, {"ShowTitle", True},
            {"TitleFontSymbol", Font(12, True)}, {"TitleBackgroundSymbol", Fill(225)}, {"TitleAlignment", "Left"}, {"Version", 1}}
        For Each kv In values
            props.SetProperty(kv.Key, kv.Value)
        Next
        Return props
    End Function

    Private Shared Function Font(size As Double, bold As Boolean) As ITextSymbol
        Dim symbol As ITextSymbol = New TextSymbol()
        symbol.Font = New stdole.StdFont() With {.Name = "Helvetica", .Size = CDec(size), .Bold = bold}
        Return symbol
    End Function

    Private Shared Function Fill(grey As Integer) As ISymbol
        Dim color As IColor = New RgbColor()
        color.RGB = RGB(grey, grey, grey)
        Dim symbol As IFillSymbol = New SimpleFillSymbol()
        symbol.Color = color
        Return CType(symbol, ISymbol)
    End Function

    ''' <summary>A line of text's height in inches in a font of the size given, as the host's text symbol measures it.</summary>
    Private Shared Function LineHeight(size As Double, bold As Boolean) As Double
        Dim w, h As Double
        Font(size, bold).GetTextSize(0, Nothing, "Ay", w, h)
        Return h / 72
    End Function

    ''' <summary>Heights in inches of a title row (12 pt bold text), a row (10 pt) and a break row (10 pt bold and its
    ''' spacing of 0.1), each with its margins (0.05 above and below).</summary>
    Friend Shared Function TitleHeight() As Double
        Return LineHeight(12, True) + 0.1
    End Function

    Friend Shared Function RowHeight() As Double
        Return LineHeight(10, False) + 0.1
    End Function

    Private Shared Function BreakHeight() As Double
        Return LineHeight(10, True) + 0.2
    End Function

    ''' <summary>The drawn children of the index element of a name (ROWGROUP, BREAKGROUP, TITLEGROUP), top to bottom.</summary>
    Private Shared Function Drawn(group As IGroupElement, name As String) As List(Of IGroupElement)
        Return Enumerable.Range(0, group.ElementCount).Select(Function(i) group.Element(i)).
            Where(Function(e) CType(e, IElementProperties).Name = name).Cast(Of IGroupElement)().
            OrderByDescending(Function(e) CType(e, IElement).Geometry.Envelope.YMax).ToList()
    End Function

    ''' <summary>The texts of a drawn row, title or break group, cell by cell.</summary>
    Private Shared Function Texts(row As IGroupElement) As String()
        Return Enumerable.Range(0, row.ElementCount).Select(Function(i)
                                                                Dim cell = CType(row.Element(i), IGroupElement)
                                                                Dim text = Enumerable.Range(0, cell.ElementCount).Select(Function(j) cell.Element(j)).OfType(Of ITextElement)().Single()
                                                                Return text.Text
                                                            End Function).ToArray()
    End Function

    Private Shared Function Streets(count As Integer, Optional prefix As String = "Main") As List(Of Listing)
        Return Enumerable.Range(1, count).Select(Function(i) New Listing(prefix & " " & i.ToString("000"), 1 + i \ 10, 1 + i Mod 4, 1 + i Mod 3)).ToList()
    End Function

    <Fact>
    Public Sub PagesFollowTheElementsSizeAndFontsAndAPageIsDrawnIntoTheElement()
        Dim listings = Streets(23)
        Using f As New Fixture(listings)
            For Each shape In {(Height:=3.0, Size:=10.0), (Height:=5.0, Size:=10.0), (Height:=3.0, Size:=16.0)}
                f.NewIndexElement(5, shape.Height)
                f.SetUpIndex(shape.Size)
                Dim manager = f.Manager()
                ' A title row heads the column, then rows of the text's height and the margins (0.05 above and below).
                Dim perPage = Math.Floor((shape.Height - (LineHeight(12, True) + 0.1)) / (LineHeight(shape.Size, False) + 0.1))
                Dim pages = CInt(Math.Ceiling(listings.Count / perPage))
                Assert.Equal(pages, CInt(manager.PageCount))
                For k = 1 To pages
                    Assert.Equal(" " & listings(CInt((k - 1) * perPage)).Name, manager.FirstListing(k))
                    Assert.Equal(" " & listings(CInt(Math.Min(k * perPage, listings.Count) - 1)).Name, manager.LastListing(k))
                Next
            Next
            ' On a page in millimetres (the element, columns and margins in them), text is measured in millimetres too.
            f.App.MxDocument.PageLayout.Page.Units = esriUnits.esriMillimeters
            f.NewIndexElement(127, 76.2)
            f.SetUpIndex(configure:=Sub(p)
                                        For Each name In {"Listing", "Page"}
                                            CType(CType(p.GetProperty("ColumnsProperties"), IPropertySet).GetProperty(name), IPropertySet).SetProperty("ColumnWidth", 50.8)
                                        Next
                                    End Sub)
            Dim rows = Math.Floor((76.2 - (LineHeight(12, True) * 25.4 + 0.1)) / (LineHeight(10, False) * 25.4 + 0.1))
            Assert.Equal(CInt(Math.Ceiling(listings.Count / rows)), CInt(f.Manager().PageCount))
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub SetIndexToPageNumberDrawsThePagesListingsIntoTheElementAndAWrongKeyDrawsNothing()
        Dim listings = Streets(23)
        Using f As New Fixture(listings)
            f.NewIndexElement(5, 3)
            f.SetUpIndex()
            Dim frame = CType(f.Element, IElement).Geometry.Envelope
            Dim manager = f.Manager()
            Dim yesterday As New CDkey() With {.Modulus = 609}
            manager.SetIndexToPageNumber(2, yesterday.MakeKeyCode(DateAdd(DateInterval.Day, -1, Today), Today, "MLCLML28H83F"))
            Assert.Contains("Error communicating", Assert.Single(f.Messages))
            Assert.Empty(Drawn(f.Element, "ROWGROUP"))

            manager.SetIndexToPageNumber(2, MapSeriesTests.DayKey())
            Dim rows = Drawn(f.Element, "ROWGROUP")
            Assert.Equal(manager.FirstListing(2), " " & Texts(rows.First())(0))
            Assert.Equal(manager.LastListing(2), " " & Texts(rows.Last())(0))
            Dim first = listings.FindIndex(Function(l) " " & l.Name = manager.FirstListing(2))
            For i = 0 To rows.Count - 1
                Dim l = listings(first + i)
                Assert.Equal({l.Name, l.Page & " " & l.Row & "-" & l.Col}, Texts(rows(i)))
                Dim e = CType(rows(i), IElement).Geometry.Envelope
                Assert.True(e.YMin >= frame.YMin - 0.000001 AndAlso e.YMax <= frame.YMax + 0.000001 AndAlso e.XMin >= frame.XMin AndAlso e.XMax <= frame.XMax)
            Next
            Assert.Equal({"Listing", "Page"}, Texts(Assert.Single(Drawn(f.Element, "TITLEGROUP"))))
            Assert.False(CType(f.Element, IFrameElement).DraftMode)
            Assert.Single(f.Messages)
        End Using
    End Sub

    ''' <summary>Room for a title and five rows: the sixth and last listing goes to the next page, or to the next
    ''' column where the element is wide enough for two (2 columns of 2 inches, 0.1 apart).</summary>
    <Fact>
    Public Sub TheLastListingOverflowingItsColumnGoesToTheNextPageOrColumn()
        Dim listings = Streets(6)
        Using f As New Fixture(listings)
            f.NewIndexElement(5, TitleHeight() + 5 * RowHeight() + RowHeight() / 2)
            f.SetUpIndex()
            Dim manager = f.Manager()
            Assert.Equal(2, CInt(manager.PageCount))
            Assert.Equal({" Main 006", " Main 006"}, {manager.FirstListing(2), manager.LastListing(2)})
            manager.SetIndexToPageNumber(2, MapSeriesTests.DayKey())
            Assert.Equal("Main 006", Texts(Assert.Single(Drawn(f.Element, "ROWGROUP")))(0))

            f.NewIndexElement(9, TitleHeight() + 5 * RowHeight() + RowHeight() / 2)
            f.SetUpIndex()
            manager = f.Manager()
            Assert.Equal(1, CInt(manager.PageCount))
            Assert.Equal(" Main 006", manager.LastListing(1))
            manager.SetIndexToPageNumber(1, MapSeriesTests.DayKey())
            Dim rows = Drawn(f.Element, "ROWGROUP")
            Assert.Equal(listings.Select(Function(l) l.Name), rows.Select(Function(r) Texts(r)(0)).OrderBy(Function(t) t))
            ' The second column under its own title, 4.1 inches to the right.
            Dim last = CType(rows.Single(Function(r) Texts(r)(0) = "Main 006"), IElement).Geometry.Envelope
            Assert.Equal(5.1, last.XMin, 6)
            Assert.Equal(2, Drawn(f.Element, "TITLEGROUP").Count)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Room for a title and five rows: the first B listing overflows the column and starts the next page;
    ''' working out the pages puts nothing on the layout.</summary>
    <Fact>
    Public Sub WorkingOutThePagesAddsNoBreakToTheLayout()
        Dim listings = Streets(5, "Alder").Concat(Streets(2, "Birch")).ToList()
        Using f As New Fixture(listings)
            f.NewIndexElement(5, TitleHeight() + 5 * RowHeight() + RowHeight() / 2)
            f.SetUpIndex()
            Dim manager = f.Manager()
            Assert.Equal(2, CInt(manager.PageCount))
            Assert.Equal(" Birch 001", manager.FirstListing(2))
            Assert.Equal(1, f.Element.ElementCount)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Below five rows there is room for one more row but not for a break row: the first B listing then goes
    ''' with its break to the top of the next column (two fit side by side) rather than to the foot of this one
    ''' without it.</summary>
    <Fact>
    Public Sub AListingWhoseBreakDoesNotFitGoesWithItsBreakToTheNextColumn()
        Dim listings = Streets(5, "Alder").Concat(Streets(2, "Birch")).ToList()
        Using f As New Fixture(listings)
            Dim height = TitleHeight() + 5 * RowHeight() + (RowHeight() + BreakHeight()) / 2
            f.NewIndexElement(9, height)
            f.SetUpIndex()
            Dim manager = f.Manager()
            Assert.Equal(1, CInt(manager.PageCount))
            manager.SetIndexToPageNumber(1, MapSeriesTests.DayKey())
            Dim column = Function(x As Double) Drawn(f.Element, "BREAKGROUP").Concat(Drawn(f.Element, "ROWGROUP")).
                Where(Function(e) Math.Abs(CType(e, IElement).Geometry.Envelope.XMin - x) < 0.000001).
                OrderByDescending(Function(e) CType(e, IElement).Geometry.Envelope.YMax).Select(Function(e) Texts(e)(0)).ToArray()
            Assert.Equal(listings.Take(5).Select(Function(l) l.Name), column(1))
            Assert.Equal({"B", "Birch 001", "Birch 002"}, column(5.1))
            ' The last row's background reaches down to the foot of the first column.
            Dim last = CType(Drawn(f.Element, "ROWGROUP").Single(Function(r) Texts(r)(0) = "Alder 005"), IElement).Geometry.Envelope
            Assert.Equal(10 - height, last.YMin, 6)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>A starting break heads page 1 when its first listing starts with a letter: sorted descending, that is
    ''' Birch Rd, although the table's first row is 12 Oak St. Listings starting with a digit get no break.</summary>
    <Fact>
    Public Sub TheStartingBreakFollowsTheFirstListingOnPageOneAndDigitsGetNoBreak()
        Dim listings = {New Listing("12 Oak St", 1, 1, 1), New Listing("Ash St", 2, 1, 1), New Listing("Birch Rd", 3, 1, 1)}
        Using f As New Fixture(listings)
            f.NewIndexElement(5, 4)
            f.SetUpIndex(configure:=Sub(p)
                                        p.SetProperty("AddStartingBreak", True)
                                        p.SetProperty("SortAscending", False)
                                    End Sub)
            Dim manager = f.Manager()
            manager.SetIndexToPageNumber(1, MapSeriesTests.DayKey())
            Dim drawnRows = Drawn(f.Element, "BREAKGROUP").Concat(Drawn(f.Element, "ROWGROUP")).
                OrderByDescending(Function(e) CType(e, IElement).Geometry.Envelope.YMax).Select(Function(e) Texts(e)(0))
            Assert.Equal({"B", "Birch Rd", "A", "Ash St", "12 Oak St"}, drawnRows)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Listings sort by name without regard to case, then by page with numbers as numbers; a repeated row is
    ''' dropped, and a run of the same name is combined into one listing whose last column joins the run's values
    ''' (all of them, on new lines or with the delimiter, or the first and the last).</summary>
    <Fact>
    Public Sub ListingsSortNumbersAsNumbersAndRunsAreCombined()
        Dim listings = {New Listing("Main St", 10, 1, 1), New Listing("oak Ave", 3, 1, 1), New Listing("Main St", 2, 1, 1), New Listing("Main St", 9, 1, 1),
                        New Listing("Birch Rd", 4, 1, 1), New Listing("Main St", 2, 1, 1), New Listing("ash Lane", 7, 1, 1)}
        Using f As New Fixture(listings)
            f.NewIndexElement(5, 4)
            Dim combine = Sub(newLine As Boolean, firstAndLast As Boolean)
                              f.SetUpIndex(configure:=Sub(p)
                                                          p.SetProperty("CombineWithNewLine", newLine)
                                                          p.SetProperty("CombineFirstAndLast", firstAndLast)
                                                      End Sub)
                              CType(CType(f.Props(f.Element, "SeriesIndexProperties").GetProperty("ColumnsProperties"), IPropertySet).GetProperty("Page"), IPropertySet).SetProperty("Expression", "$$PAGE_NUMBER")
                              f.Manager().SetIndexToPageNumber(1, MapSeriesTests.DayKey())
                          End Sub
            Dim rows = Function() Drawn(f.Element, "ROWGROUP").Select(Function(r) String.Join("|", Texts(r))).ToArray()
            combine(False, False)
            Assert.Equal({"ash Lane|7", "Birch Rd|4", "Main St|2, 9, 10", "oak Ave|3"}, rows())
            combine(True, False)
            Assert.Equal("Main St|2" & vbCrLf & "9" & vbCrLf & "10", rows()(2))
            combine(False, True)
            Assert.Equal("Main St|2, 10", rows()(2))
            Assert.Equal({"B", "M", "O"}, Drawn(f.Element, "BREAKGROUP").Select(Function(b) Texts(b)(0).ToUpper()))
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Right to left, the columns are drawn in the other order against the element's right edge (element from
    ''' x = 1 to 6, two columns of 2 inches).</summary>
    <Fact>
    Public Sub RightToLeftMirrorsTheColumnsIntoTheRightOfTheElement()
        Using f As New Fixture(Streets(3))
            For Each leftToRight In {True, False}
                f.NewIndexElement(5, 4)
                f.SetUpIndex(configure:=Sub(p) p.SetProperty("DisplayLeftToRight", leftToRight))
                f.Manager().SetIndexToPageNumber(1, MapSeriesTests.DayKey())
                For Each group In Drawn(f.Element, "ROWGROUP").Concat(Drawn(f.Element, "TITLEGROUP"))
                    Dim cells = Enumerable.Range(0, group.ElementCount).Select(Function(i) CType(group.Element(i), IElement).Geometry.Envelope.XMin).ToArray()
                    Assert.Equal(If(leftToRight, {1.0, 3.0}, {4.0, 2.0}), cells)
                Next
            Next
            Assert.True(f.Messages.Count = 0, String.Join(vbLf, f.Messages))
        End Using
    End Sub

    ''' <summary>An index whose table is missing, or whose column expression names no field of it, can't be drawn:
    ''' asked for a page, it says so and draws nothing.</summary>
    <Fact>
    Public Sub AnIndexOverAMissingTableOrWithAnInvalidExpressionSaysSoAndDrawsNothing()
        Using f As New Fixture(Streets(3))
            For Each broken In {Sub(p As IPropertySet) p.SetProperty("IndexDatabaseFile", HostPath(System.IO.Path.Combine(f.Folder, "gone.dbf"))),
                                Sub(p As IPropertySet) CType(CType(p.GetProperty("ColumnsProperties"), IPropertySet).GetProperty("Listing"), IPropertySet).SetProperty("Expression", "[Street]")}
                f.Messages.Clear()
                f.NewIndexElement(5, 4)
                f.SetUpIndex(configure:=broken)
                Dim manager As New EvnoLorManager()
                Assert.False(manager.CanDrawIndex(f.Element))
                manager.SetIndexElement(f.Element)
                manager.SetIndexToPageNumber(1, MapSeriesTests.DayKey())
                Assert.Contains("properties have not been set", Assert.Single(f.Messages))
                Assert.Equal(1, f.Element.ElementCount)
            Next
        End Using
    End Sub

    ''' <summary>The default page is set with the day key on the element and kept with the document.</summary>
    <Fact>
    Public Sub TheDefaultPageIsSetWithTheDayKeyAndKeptWithTheDocument()
        Using f As New Fixture(Streets(23))
            f.NewIndexElement(5, 3)
            f.SetUpIndex()
            Dim manager = f.Manager()
            Assert.Equal(1S, manager.DefaultPage)
            Assert.ThrowsAny(Of Exception)(Sub() manager.SetDefaultPageNumber(2, "wrong"))
            manager.SetDefaultPageNumber(2, MapSeriesTests.DayKey())
            Dim document = System.IO.Path.Combine(f.Folder, "index.mxd")
            f.App.SaveAsDocument(document)
            f.App.NewDocument()
            f.App.OpenDocument(document)
            Dim element = CType(CType(f.App.MxDocument.PageLayout, ViewBase).Elements.Single(Function(e) CType(e, IElementProperties).Name = "Series Index 1"), IGroupElement)
            manager = New EvnoLorManager()
            manager.SetIndexElement(element)
            Assert.Equal(2S, manager.DefaultPage)
            Assert.Equal(3, CInt(manager.PageCount))
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>The page's own handler past the licence check that keeps its tabs switched off.</summary>
    Private Shared Sub PastTheGate(page As SeriesIndexPropertyPage, handler As String)
        GetType(SeriesIndexPropertyPage).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(page, {page, EventArgs.Empty})
    End Sub

    ''' <summary>Answers the page's own modal questions from the message loop's idle time: the Add column name box
    ''' with the next name, the Remove question with Yes.</summary>
    Private Shared Function AnswerAddAndRemove(names As Queue(Of String)) As EventHandler
        Return Sub(sender, e)
                   For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                       If form.Text = "Add" AndAlso names.Count > 0 Then
                           form.Controls.OfType(Of TextBox)().Single().Text = names.Dequeue()
                           CType(form.AcceptButton, Button).PerformClick()
                       ElseIf form.Text = "Remove?" Then
                           form.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Yes").PerformClick()
                       End If
                   Next
               End Sub
    End Function

    Private Shared Sub SelectInHost(app As MxApplication, element As IGroupElement)
        Dim selection = CType(app.MxDocument.PageLayout, IGraphicsContainerSelect)
        selection.UnselectAllElements()
        selection.SelectElement(CType(element, IElement))
    End Sub

    ''' <summary>Registered in the ElementPropertyPages category, the page is in the host's property sheet for a series
    ''' index element and for no other group; without a licence (level 0) its tabs are off (below level 2), and so are
    ''' Add and Remove column (below 3).</summary>
    <Fact>
    Public Sub TheHostsPropertySheetShowsTheSeriesIndexPageWithItsTabsOffWithoutALicence()
        Using f As New Fixture(Streets(3))
            SelectInHost(f.App, NewIndexElement(f.App, 5, 4))
            Assert.False(f.App.EditSelectedElementProperties())

            f.NewIndexElement(5, 4)
            f.SetUpIndex()
            SelectInHost(f.App, f.Element)
            Dim shown As SeriesIndexPropertyPage = Nothing
            ComPropertySheet.Answer = Function(sheet)
                                          shown = Assert.IsType(Of SeriesIndexPropertyPage)(Assert.Single(sheet.Pages))
                                          Return DialogResult.Cancel
                                      End Function
            Assert.False(f.App.EditSelectedElementProperties())
            Assert.Equal("Series Index", shown.Title)
            Assert.Equal(HostPath(System.IO.Path.Combine(f.Folder, "index.dbf")), shown.txtDatabaseFile.Text)
            Assert.Equal({"Listing", "Page"}, shown.lstListingColumns.Items.Cast(Of String)())
            Assert.False(shown.SSTabSeriesIndexProperties.Enabled)
            Assert.False(shown.cmdAdd.Enabled)
            Assert.False(shown.cmdRemove.Enabled)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>On the page (past the licence check): the table chosen gives the columns, a column is added with an
    ''' expression and a title, another added and removed, the display order, fonts, backgrounds, margins, sort and
    ''' combine options and the default page set; OK applies them to the element (the layout's refresh,
    ''' VelteTro.RefreshLayout, is not there to run) and the manager draws with them.</summary>
    <Fact>
    Public Sub ThePagesSettingsAreAppliedToTheElementAndDrawnWithThem()
        Using f As New Fixture(Streets(3))
            Dim element = f.NewIndexElement(7, 4)
            Dim manager As New EvnoLorManager()
            manager.AddSeriesIndexProperties(element, manager.MakeSeriesIndexProperties())
            SelectInHost(f.App, element)
            Dim answer = AnswerAddAndRemove(New Queue(Of String)({"Town Name", "Extra"}))
            AddHandler Application.Idle, answer
            Try
                ComPropertySheet.Answer = Function(sheet)
                                              Dim page = CType(sheet.Pages(0), SeriesIndexPropertyPage)
                                              ESRI.ArcGIS.CatalogUI.GxDialog.Answer = Function(title) System.IO.Path.Combine(f.Folder, "index.dbf")
                                              PastTheGate(page, "cmdSetNewFileName_Click")
                                              Assert.Equal({"Listing", "Page"}, page.lstListingColumns.Items.Cast(Of String)())
                                              PastTheGate(page, "cmdAdd_Click")
                                              page.lstListingColumns.SelectedItem = "Town_Nam"
                                              page.txtExpression.Text = "[Listing].UCase"
                                              page.txtColumnTitle.Text = "Town"
                                              PastTheGate(page, "cmdAdd_Click")
                                              page.lstListingColumns.SelectedItem = "Extra"
                                              PastTheGate(page, "cmdRemove_Click")
                                              Assert.Equal({"Listing", "Page", "Town_Nam"}, page.lstListingColumns.Items.Cast(Of String)())
                                              page.lstDisplayOrder.SelectedItem = "Page"
                                              PastTheGate(page, "cmdOrderTop_Click")

                                              page.lstListingColumns.SelectedItem = "Listing"
                                              ESRI.ArcGIS.DisplayUI.SymbolSelector.Answer = Function(symbol)
                                                                                                CType(symbol, ITextSymbol).Size = 14
                                                                                                Return symbol
                                                                                            End Function
                                              PastTheGate(page, "cmdColumnFont_Click")
                                              page.chkAlternateBackground.Checked = True
                                              ESRI.ArcGIS.DisplayUI.SymbolSelector.Answer = Function(symbol)
                                                                                                CType(symbol, IFillSymbol).Color.RGB = RGB(200, 230, 255)
                                                                                                Return symbol
                                                                                            End Function
                                              PastTheGate(page, "cmdAlternateBackgroundSymbol_Click")
                                              PastTheGate(page, "cmdBackgroundToAll_Click")
                                              page.txtTopMargin.Text = "0.1"
                                              PastTheGate(page, "cmdMarginsToAll_Click")

                                              page.optSortOrderDescending.Checked = True
                                              page.lstSortOrder.SetItemChecked(page.lstSortOrder.Items.IndexOf("Page"), False)
                                              page.optCombineListingsChar.Checked = True
                                              page.txtCombineDelimeter.Text = "; "
                                              page.txtDefaultPage.Text = "2"
                                              Assert.True(page.IsPageDirty)
                                              Return DialogResult.OK
                                          End Function
                Assert.True(f.App.EditSelectedElementProperties())
            Finally
                RemoveHandler Application.Idle, answer
            End Try

            Dim props = f.Props(element, "SeriesIndexProperties")
            Dim columns = CType(props.GetProperty("ColumnsProperties"), IPropertySet)
            Dim column = Function(name As String) CType(columns.GetProperty(name), IPropertySet)
            Assert.Equal(HostPath(System.IO.Path.Combine(f.Folder, "index.dbf")), props.GetProperty("IndexDatabaseFile"))
            Assert.Equal(14.0, CType(column("Listing").GetProperty("ColumnFontSymbol"), ITextSymbol).Size)
            Assert.Equal(10.0, CType(column("Page").GetProperty("ColumnFontSymbol"), ITextSymbol).Size)
            For Each name In {"Page", "Listing", "Town_Nam"}
                Assert.True(CBool(column(name).GetProperty("AlternateBackground")))
                Assert.Equal(RGB(200, 230, 255), CType(column(name).GetProperty("AlternateBackgroundSymbol"), IFillSymbol).Color.RGB)
                Assert.Equal(0.1, CDbl(column(name).GetProperty("MarginTop")))
            Next
            Dim sortOrder As Object = Nothing, sorted As Object = Nothing
            CType(props.GetProperty("ColumnSortOrder"), IPropertySet).GetAllProperties(sortOrder, sorted)
            Assert.Equal({False, False, True, "; ", 2}, {props.GetProperty("SortAscending"), props.GetProperty("CombineWithNewLine"), props.GetProperty("HaveSavedListings"), props.GetProperty("CombineDelimeter"), props.GetProperty("DefaultPage")})
            Assert.Equal({True, False, True}, CType(sorted, Object()).Cast(Of Boolean)())

            manager = New EvnoLorManager()
            manager.SetIndexElement(element)
            manager.SetIndexToPageNumber(1, MapSeriesTests.DayKey())
            Assert.Equal({"Page", "Listing", "Town"}, Texts(Assert.Single(Drawn(element, "TITLEGROUP"))))
            Assert.Equal({"1 4-1", "Main 003", "MAIN 003"}, Texts(Drawn(element, "ROWGROUP")(0)))
            Assert.Equal(2S, manager.DefaultPage)
            ' Apply also ran Refresh Layout (VelteTro), which draws the index at its default page: this index has one page.
            Assert.EndsWith("Page number out of range.", Assert.Single(f.Messages).Trim())
        End Using
    End Sub

    ''' <summary>Columns over the map series' index features: the book's atlas (TOC tests' document) has a map series
    ''' frame over four sheets (SHEET 1 to 4) on its template "Sheet"; here the series starts at page 5 and the frame
    ''' has an index grid (columns A, B, C; rows 1 to 4).</summary>
    <Fact>
    Public Sub ColumnsFromTheMapSeriesIndexFeaturesTakeTheSeriesPageNumberAndTheGridsLabels()
        Using toc As New TocTests.Fixture()
            Dim messages = MapSeriesTests.HostFixture.Answering()
            Try
                Dim listings = {New Listing("Ash St", 2, 1, 0), New Listing("Birch Rd", 4, 0, 2), New Listing("Cedar Ln", 1, 3, 1)}
                Dim table = HostPath(WriteTable(toc.Folder, "index", listings))
                Dim template = toc.Books.Template("BookLayout1Section1Template1")
                Dim frame = CType(template, ViewBase).Elements.OfType(Of IMapFrame)().Single()
                CType(frame, IElementProperties).Name = "Sheets Frame"
                Dim series = CType(CType(CType(frame, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties"), IPropertySet)
                CType(series.GetProperty("MapSeriesProperties"), IPropertySet).SetProperty("StartingPage", 5)
                CType(frame, IMapGrids).AddMapGrid(New IndexGrid() With {.ColumnCount = 3, .RowCount = 4})

                Dim element = NewIndexElement(toc.App, 7, 4)
                SetUpIndex(element, table, {Column("Listing", "[Listing]", True), Column("Sheet", "[SHEET] p. $$PAGE_NUMBER $$COLUMN$$ROW", False, fromDatabase:=False), Column("Page", "$$PAGE_NUMBER", False)},
                           Sub(p)
                               p.SetProperty("LinkToMapSeries", True)
                               p.SetProperty("MapSeriesSectionKey", "BookLayout1Section1")
                               p.SetProperty("MapSeriesTemplateKey", "BookLayout1Section1Template1")
                               p.SetProperty("MapSeriesFrameName", "Sheets Frame")
                           End Sub)
                Dim manager As New EvnoLorManager()
                Assert.True(manager.CanDrawIndex(element))
                manager.SetIndexElement(element)
                manager.SetIndexToPageNumber(1, MapSeriesTests.DayKey())
                Assert.Equal({({"Ash St", "2 p. 6 A2", "2"}), ({"Birch Rd", "4 p. 8 C1", "4"}), ({"Cedar Ln", "1 p. 5 B4", "1"})}, Drawn(element, "ROWGROUP").Select(Function(r) Texts(r)))
                Assert.Empty(messages)
            Finally
                MapSeriesTests.HostFixture.Answered()
            End Try
        End Using
    End Sub

End Class
