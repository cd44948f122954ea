''' <summary>
''' The series text engine on a layout with a map series frame (three sheets numbered from page 4), a thematic series
''' frame and a series index, driven through its manager as the page renderer drives it.
''' </summary>
Public Class SeriesTextTests

    ''' <summary>
    ''' Frame and index names that the series texts use as their parents. The managers look parents
    ''' up by these names, and the failure cases build their expected messages from them.
    ''' </summary>
    Private Const SeriesName As String = "Sheets Frame"
    Private Const ThemesName As String = "Themes Frame"
    ''' <summary>
    ''' No code here gives the index element a name, yet texts find it by this one, as the
    ''' Assert.Same on ParentSeriesIndexElement shows.
    ''' </summary>
    Private Const IndexName As String = "Series Index 1"

    ''' <summary>
    ''' Builds all three sources in its constructor. The frames and the index are kept in read-only
    ''' fields so that tests can compare them by identity with what the manager resolves from names.
    ''' </summary>
    Private Class Fixture
        Inherits MapSeriesTests.HostFixture
        Public ReadOnly Series, Themes As IMapFrame
        Public ReadOnly Index As IGroupElement

        ''' <summary>
        ''' A started host with a map series frame over "sheets" (ordered by SHEET: North, Middle, South; named by NAME;
        ''' numbered from 4), a thematic series frame with the themes Roads, Rivers (off), Towns and Parks, and a series
        ''' index listing six streets from a dBASE table, two to a page (Listing without breaks, then Page).
        ''' </summary>
        Public Sub New()
            Dim gf As New GeometryFactory()

            Series = Frame(SeriesName)
            ' Rows are listed out of SHEET order (South 3, North 1, Middle 2) so that
            ' PageOrderFieldName visibly takes effect: sorted, pages 4, 5 and 6 are North, Middle
            ' and South. Row i is a closed 10 by 10 square starting at x = i * 10, so i = 2 spans
            ' x 20 to 30.
            Dim sheets = {("South", 3), ("North", 1), ("Middle", 2)}.Select(Function(s, i) Row(gf.CreatePolygon({New Coordinate(i * 10, 0), New Coordinate(i * 10, 10), New Coordinate(i * 10 + 10, 10), New Coordinate(i * 10 + 10, 0), New Coordinate(i * 10, 0)}),
                                                                                              "NAME", s.Item1, "SHEET", s.Item2))
            ' The shapefile is added after the Series frame is inserted and before the Themes
            ' frame exists.
            App.AddShapefile(Write("sheets", sheets))
            Dim mapSeries As New FENDEVEXMapSeriesManager()
            Dim props = mapSeries.MakeSeriesProperties()
            props.SetProperty("IndexLayerName", "sheets")
            props.SetProperty("PageOrderFieldName", "SHEET")
            ' With StartingPage 4 the series' own numbers run from 4 to 6. That is why tests pass
            ' k + 3 for the sheet drawn on layout page k.
            props.SetProperty("StartingPage", 4)
            ' A failure case later switches SetPageName off in the stored properties, which makes
            ' PageName texts of this frame undrawable.
            props.SetProperty("SetPageName", True)
            props.SetProperty("PageNameFieldName", "NAME")
            mapSeries.AddSeriesProperties(Series, props)

            Themes = Frame(ThemesName)
            Dim thematic As New FENDEVEXThematicSeriesManager()
            props = thematic.MakeSeriesProperties()
            ' Tuples are (theme ID, name, enabled, custom text 1). Rivers is disabled, so the
            ' enabled themes T1, T3 and T4 give pages 1 to 3 as Roads, Towns and Parks. The custom
            ' texts of pages 1 and 2 read Road network and Town centres.
            For Each t In {("T1", "Roads", True, "Road network"), ("T2", "Rivers", False, ""), ("T3", "Towns", True, "Town centres"), ("T4", "Parks", True, "")}
                CType(props.GetProperty("Themes"), IPropertySet).SetProperty(t.Item1, t.Item2)
                CType(props.GetProperty("ThemeStatus"), IPropertySet).SetProperty(t.Item1, t.Item3)
                ' General_Functions is reached by reflection, as ThematicSeriesTests.CallGeneral
                ' does. This yields a theme property set whose CustomTexts subset already exists.
                Dim theme = CType(GetType(FENDEVEXThematicSeriesManager).Assembly.GetType("ElveVex.General_Functions").GetMethod("NewThemeProperties").Invoke(Nothing, Nothing), IPropertySet)
                CType(theme.GetProperty("CustomTexts"), IPropertySet).SetProperty("CustomText1", t.Item4)
                CType(props.GetProperty("ThemeProperties"), IPropertySet).SetProperty(t.Item1, theme)
            Next
            props.SetProperty("ActiveTheme", "T1")
            ' Set explicitly, because ThematicSeriesTests shows that a frame holding only the
            ' manager's fresh properties reports CanDrawThemes False.
            props.SetProperty("CanDrawThemes", True)
            thematic.AddSeriesProperties(Themes, props)

            ' Integer division puts two streets on each index page: i = 0 and 1 give page 1, 2 and
            ' 3 give page 2, and 4 and 5 give page 3.
            Dim streets = {"Adams St", "Baker Rd", "Carter Ln", "Dixon Ave", "Evans Way", "Foster Ct"}.Select(Function(n, i) New SeriesIndexTests.Listing(n, i \ 2 + 1, 1, 1))
            Dim table = SeriesIndexTests.WriteTable(Folder, "streets", streets)
            ' The height fits the title plus two and a half rows, so a page holds two listings and
            ' never a third.
            Index = SeriesIndexTests.NewIndexElement(App, 4, SeriesIndexTests.TitleHeight() + 2.5 * SeriesIndexTests.RowHeight())
            ' The Listing column shows the table field, and the Page column shows the page number
            ' token.
            SeriesIndexTests.SetUpIndex(Index, SeriesIndexTests.HostPath(table), {SeriesIndexTests.Column("Listing", "[Listing]", False), SeriesIndexTests.Column("Page", "$$PAGE_NUMBER", False)})
        End Sub

        Private Function Frame(name As String) As IMapFrame
            ' The name is set through IElementProperties because series texts and their managers
            ' look frames up by this element name.
            Dim f = App.InsertDataFrame()
            CType(f, IElementProperties).Name = name
            Return f
        End Function

        ''' <summary>
        ''' fields alternates a field name with its value. A trailing name with no value makes
        ''' fields(i + 1) raise.
        ''' </summary>
        Private Shared Function Row(shape As Geometry, ParamArray fields As Object()) As NetTopologySuite.Features.IFeature
            Dim attributes As New AttributesTable()
            For i = 0 To fields.Length - 1 Step 2
                attributes.Add(CStr(fields(i)), fields(i + 1))
            Next
            Return New NetTopologySuite.Features.Feature(shape, attributes)
        End Function

        Private Function Write(name As String, features As IEnumerable(Of NetTopologySuite.Features.IFeature)) As String
            Dim shp = System.IO.Path.Combine(Folder, name & ".shp")
            Shapefile.WriteAllFeatures(features, shp)
            Return shp
        End Function

        ''' <summary>A text element on the layout given series text properties.</summary>
        Public Function SeriesText(name As String, source As String, parent As String, type As String, Optional prefix As String = "", Optional suffix As String = "") As ITextElement
            ' The new text starts out reading its own name. A page the manager does not set
            ' therefore leaves text such as "Series Text 1", which the out-of-range checks compare
            ' against.
            Dim text = App.InsertText(name)
            CType(text, IElementProperties).Name = name
            Dim manager As New FENDEVEXSeriesTextManager()
            Dim props = manager.MakeSeriesTextProperties()
            props.SetProperty("TextSourceType", source)
            ' The parent key follows the source. SeriesIndexElement and ThematicSeriesFrame get
            ' their own keys, while Layout and any unknown source such as "Page" store the parent
            ' under ParentMapSeriesFrameName.
            props.SetProperty(If(source = "SeriesIndexElement", "ParentSeriesIndexElementName", If(source = "ThematicSeriesFrame", "ParentThematicSeriesFrameName", "ParentMapSeriesFrameName")), parent)
            props.SetProperty("TextType", type)
            props.SetProperty("Prefix", prefix)
            props.SetProperty("Suffix", suffix)
            manager.AddSeriesTextProperties(text, props)
            Return text
        End Function
    End Class

    ''' <summary>
    ''' Single raises unless the sheet has exactly one page titled Series Text holding exactly one
    ''' PropertySetGrid, so an ambiguous sheet fails the test instead of editing the wrong grid.
    ''' </summary>
    Private Shared Function Grid(sheet As ComPropertySheet) As PropertySetGrid
        Return CType(sheet.Pages.Single(Function(p) p.Title = "Series Text"), Control).Controls.OfType(Of PropertySetGrid)().Single()
    End Function

    ''' <summary>The text after the manager has set it to a page, as the renderer sets each series text.</summary>
    Private Shared Function TextOn(manager As FENDEVEXSeriesTextManager, text As ITextElement, page As Integer) As String
        ' Reset comes first so that no element or page from an earlier call carries over.
        ' SetTextElement must come before SetTextToPageNumber; without it, SetTextToPageNumber
        ' reports that no TextElement has been set and leaves the text alone.
        manager.Reset()
        manager.SetTextElement(text)
        manager.SetTextToPageNumber(page)
        Return text.Text
    End Function

    ''' <summary>Series text properties are added, found, edited on the Series Text page of the host's property sheet and removed.</summary>
    <Fact>
    Public Sub PropertiesAreAddedEditedOnTheirPageAndRemoved()
        Using f As New Fixture()
            Dim manager As New FENDEVEXSeriesTextManager()
            Dim text = f.App.InsertText("Page 1")
            Assert.False(manager.IsSeriesTextElement(text))
            ' Without series text properties no sheet opens, so EditProperties reports False
            ' whatever the answer would have been.
            Assert.False(f.EditProperties(text, Function(s) DialogResult.OK))

            manager.AddSeriesTextProperties(text, manager.MakeSeriesTextProperties())
            Assert.True(manager.IsSeriesTextElement(text))
            ' Fresh properties draw at once. Their source is Layout, as the check after the
            ' overwriting Add shows, so page 3 reads Page 3.
            Assert.True(manager.CanDrawText(text))
            Assert.Equal("Page 3", TextOn(manager, text, 3))

            ' The sheet shows only the Series Text page. The four grid values reach the element
            ' only because the answer is OK.
            Assert.True(f.EditProperties(text, Function(sheet)
                                                   Assert.Equal("Series Text", Assert.Single(sheet.Pages).Title)
                                                   Grid(sheet).Value("TextSourceType") = "MapSeriesFrame"
                                                   Grid(sheet).Value("ParentMapSeriesFrameName") = SeriesName
                                                   Grid(sheet).Value("TextType") = "PageName"
                                                   Grid(sheet).Value("Prefix") = "Sheet "
                                                   Return DialogResult.OK
                                               End Function))
            ' A cancelled sheet stores nothing.
            f.EditProperties(text, Function(sheet)
                                       Grid(sheet).Value("Prefix") = "Map "
                                       Return DialogResult.Cancel
                                   End Function)
            ' SetTextElement on its own resolves the parent by name, so ParentMapSeriesFrame is
            ' the fixture's Series frame itself.
            manager.SetTextElement(text)
            Assert.Equal("MapSeriesFrame", manager.TextSourceType)
            Assert.Same(f.Series, manager.ParentMapSeriesFrame)
            ' Page 5 is the series' second page, since the first is numbered 4. In SHEET order
            ' that sheet is Middle (SHEET 2), giving Sheet Middle.
            Assert.Equal("Sheet Middle", TextOn(manager, text, 5))

            ' Add overwrites; Remove takes only the series text set.
            manager.AddSeriesTextProperties(text, manager.MakeSeriesTextProperties())
            Assert.Equal("Layout", f.Props(text, "SeriesTextProperties").GetProperty("TextSourceType"))
            manager.RemoveSeriesTextProperties(text)
            Assert.False(manager.IsSeriesTextElement(text))
            Assert.False(manager.CanDrawText(text))
            ' Only the series text entry goes away; the SelriNexProperties container stays on the
            ' element's custom property.
            Assert.NotNull(CType(CType(text, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties"))
            Assert.False(f.EditProperties(text, Function(s) DialogResult.OK))
            ' None of the steps, including the cancelled sheet, reported a message.
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Each page of a series of three gives each series text the words of its source: the layout's page number, the map
    ''' series' page number (in its own numbering) and page name, the theme's name and the index page's first and last
    ''' listing.
    ''' </summary>
    <Fact>
    Public Sub EachPageGivesEachTextTheWordsOfItsSource()
        Using f As New Fixture()
            Dim layout = f.SeriesText("Series Text 1", "Layout", "", "PageNumber", "Page ")
            Dim number = f.SeriesText("Series Text 2", "MapSeriesFrame", SeriesName, "PageNumber", "Sheet ")
            Dim name = f.SeriesText("Series Text 3", "MapSeriesFrame", SeriesName, "PageName", "", " sheet")
            Dim theme = f.SeriesText("Series Text 4", "ThematicSeriesFrame", ThemesName, "PageName", "Theme: ")
            Dim listing = f.SeriesText("Series Text 5", "SeriesIndexElement", IndexName, "PageName")
            Dim manager As New FENDEVEXSeriesTextManager()
            ' Each of the five sources resolves and can give its text type before any page is set.
            For Each t In {layout, number, name, theme, listing}
                Assert.True(manager.CanDrawText(t))
            Next

            For k = 1 To 3
                Assert.Equal("Page " & k, TextOn(manager, layout, k))
                ' The series' own number follows the prefix, so layout page 1 (series page 4)
                ' gives Sheet 4.
                Assert.Equal("Sheet " & (k + 3), TextOn(manager, number, k + 3))
                Assert.Equal({"North", "Middle", "South"}(k - 1) & " sheet", TextOn(manager, name, k + 3))
                ' Theme pages skip the disabled Rivers, so page 2 is Towns rather than Rivers.
                Assert.Equal("Theme: " & {"Roads", "Towns", "Parks"}(k - 1), TextOn(manager, theme, k))
                ' An index page's name joins the first three letters of its first and last
                ' listing. Page 1 holds Adams St and Baker Rd, which gives Ada - Bak.
                Assert.Equal({"Ada - Bak", "Car - Dix", "Eva - Fos"}(k - 1), TextOn(manager, listing, k))
            Next

            ' After Reset, SetTextElement alone exposes the source type and the resolved index
            ' element, without setting any page.
            manager.Reset()
            manager.SetTextElement(theme)
            Assert.Equal("ThematicSeriesFrame", manager.TextSourceType)
            manager.SetTextElement(listing)
            Assert.Equal("SeriesIndexElement", manager.TextSourceType)
            Assert.Same(f.Index, manager.ParentSeriesIndexElement)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A page below 1 or one a series or index does not reach leaves the text; pages past a thematic frame's last theme
    ''' give its last theme (where the renderer leaves the frame); a theme's custom text and an index page's first and last
    ''' listing are written whole.
    ''' </summary>
    <Fact>
    Public Sub PagesOutsideTheSourceLeaveTheTextAndThemesStopAtTheLast()
        Using f As New Fixture()
            Dim manager As New FENDEVEXSeriesTextManager()
            Dim layout = f.SeriesText("Series Text 1", "Layout", "", "PageNumber", "Page ")
            Dim number = f.SeriesText("Series Text 2", "MapSeriesFrame", SeriesName, "PageNumber", "Sheet ")
            Dim theme = f.SeriesText("Series Text 3", "ThematicSeriesFrame", ThemesName, "PageName")
            Dim custom = f.SeriesText("Series Text 4", "ThematicSeriesFrame", ThemesName, "CustomText1")
            Dim first = f.SeriesText("Series Text 5", "SeriesIndexElement", IndexName, "FirstListing", "From ")
            Dim last = f.SeriesText("Series Text 6", "SeriesIndexElement", IndexName, "LastListing", "To ")

            ' Page 0 is below 1, so the layout text keeps its name.
            Assert.Equal("Series Text 1", TextOn(manager, layout, 0))
            ' Page 3 is below the series' first number, 4, so the text keeps its name.
            Assert.Equal("Series Text 2", TextOn(manager, number, 3))
            Assert.Equal("Sheet 6", TextOn(manager, number, 6))
            ' Page 7 is past the last sheet (6), so the text keeps what the page 6 call wrote.
            Assert.Equal("Sheet 6", TextOn(manager, number, 7))
            ' There are only three enabled themes, so any page past 3, such as page 5, gives the
            ' last one, Parks.
            Assert.Equal("Parks", TextOn(manager, theme, 5))
            Assert.Equal("Road network", TextOn(manager, custom, 1))
            ' The custom text of page 2 is that of T3, because T2 is disabled.
            Assert.Equal("Town centres", TextOn(manager, custom, 2))
            ' Page 2 holds Carter Ln and Dixon Ave. The first listing is written whole after the
            ' prefix, unlike the three-letter page name.
            Assert.Equal("From Carter Ln", TextOn(manager, first, 2))
            Assert.Equal("To Foster Ct", TextOn(manager, last, 3))
            ' The index has three pages, so page 4 leaves the text as page 3 wrote it.
            Assert.Equal("To Foster Ct", TextOn(manager, last, 4))
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' A text whose source is not on the layout, cannot draw, or cannot give its text type is not drawn: SetTextElement
    ''' reports why, its members then raise and SetTextToPageNumber leaves the text.
    ''' </summary>
    <Fact>
    Public Sub TextsWhoseSourceCannotGiveTheirWordsAreNotDrawn()
        Using f As New Fixture()
            Dim manager As New FENDEVEXSeriesTextManager()
            ' This element has the name a text will give as its index source, but it is no series
            ' index; it serves the "no series index" case.
            Dim plain As New GroupElement() With {.Name = "Plain Group"}
            CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(plain, 0)
            ' This text is made while the series still sets page names. Turning SetPageName off
            ' afterwards, in the stored map series properties, is what makes it undrawable.
            Dim noPageNames = f.SeriesText("Series Text 0", "MapSeriesFrame", SeriesName, "PageName")
            f.Props(f.Series, "MapSeriesProperties").SetProperty("SetPageName", False)
            ' Each case pairs a text with the end of the one message that SetTextElement reports
            ' for it.
            Dim cases = {
                (f.App.InsertText("No Properties"), "Text element has no series text properties."),
                (noPageNames, "Map series frame '" & SeriesName & "' sets no page names."),
                (f.SeriesText("Series Text 1", "MapSeriesFrame", "Lost Frame", "PageNumber"), "Map series frame 'Lost Frame' not found on the layout."),
                (f.SeriesText("Series Text 2", "MapSeriesFrame", ThemesName, "PageNumber"), "Data frame '" & ThemesName & "' is no map series frame that can draw pages."),
                (f.SeriesText("Series Text 3", "ThematicSeriesFrame", SeriesName, "PageName"), "Data frame '" & SeriesName & "' is no thematic series frame that can draw themes."),
                (f.SeriesText("Series Text 4", "SeriesIndexElement", "Plain Group", "PageName"), "Element 'Plain Group' is no series index that can be drawn."),
                (f.SeriesText("Series Text 5", "SeriesIndexElement", "Series Index 9", "PageName"), "Series index 'Series Index 9' not found on the layout."),
                (f.SeriesText("Series Text 6", "MapSeriesFrame", SeriesName, "FirstListing"), "Text type 'FirstListing' is none of a MapSeriesFrame source's (PageNumber PageName)."),
                (f.SeriesText("Series Text 7", "Layout", "", "PageName"), "Text type 'PageName' is none of a Layout source's (PageNumber)."),
                (f.SeriesText("Series Text 8", "Page", "", "PageNumber"), "Unknown text source type 'Page'.")}
            For Each c In cases
                Dim before = c.Item1.Text
                ' Messages are cleared for each case so that Assert.Single sees only this case's
                ' message.
                f.Messages.Clear()
                Assert.False(manager.CanDrawText(c.Item1))
                manager.SetTextElement(c.Item1)
                Assert.EndsWith(c.Item2, Assert.Single(f.Messages))
                ' After a failed SetTextElement the manager holds no element, so its source
                ' members raise.
                Assert.ThrowsAny(Of Exception)(Function() manager.TextSourceType)
                Assert.ThrowsAny(Of Exception)(Function() manager.ParentMapSeriesFrame)
                ' With no element set, this call reports a message of its own and changes no text.
                manager.SetTextToPageNumber(4)
                Assert.EndsWith("TextElement has not been set.", f.Messages.Last())
                Assert.Equal(before, c.Item1.Text)
            Next
        End Using
    End Sub

End Class
