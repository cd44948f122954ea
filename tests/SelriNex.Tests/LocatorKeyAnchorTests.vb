''' <summary>
''' The series locator, series key and anchor engines on a layout with a map series frame over four square sheets,
''' driven through their managers as the page renderer and the Convert commands drive them.
''' </summary>
Public Class LocatorKeyAnchorTests

    ''' <summary>Centre x of the sheet of each series page: the series is ordered by SHEET (3, 1, 4, 2 at x = 0, 10, 20, 30).</summary>
    Private Shared ReadOnly PageCentreX As Double() = {15, 35, 5, 25}

    ''' <summary>
    ''' Test host with three data frames, each given a layer of the same sheets shapefile. Only
    ''' "Series Frame" carries map series properties, ordered by SHEET. The tests attach locator,
    ''' key and anchor properties to the other frames themselves.
    ''' </summary>
    Private Class Fixture
        Inherits MapSeriesTests.HostFixture
        ''' <summary>
        ''' Series drives the pages. Locator and Key stay plain frames until a test adds properties
        ''' to them.
        ''' </summary>
        Public ReadOnly Series, Locator, Key As IMapFrame

        ''' <summary>Three data frames over "sheets": "Series Frame" made a map series frame, "Locator Frame" and "Key Frame" plain.</summary>
        Public Sub New()
            ' The shapefile is written once and added to every frame, so each frame has its own
            ' "sheets" layer; in the Key frame it is the first layer.
            Dim shp = WriteSheets()
            Series = Frame("Series Frame", shp)
            Locator = Frame("Locator Frame", shp)
            Key = Frame("Key Frame", shp)
            Dim manager As New FENDEVEXMapSeriesManager()
            Dim props = manager.MakeSeriesProperties()
            props.SetProperty("IndexLayerName", "sheets")
            ' Ordering by SHEET makes page 1 the sheet at x 10 to 20, page 2 the one at x 30 to
            ' 40, page 3 the one at x 0 to 10 and page 4 the one at x 20 to 30. This order gives
            ' PageCentreX.
            props.SetProperty("PageOrderFieldName", "SHEET")
            manager.AddSeriesProperties(Series, props)
        End Sub

        Private Function Frame(name As String, shp As String) As IMapFrame
            Dim f = App.InsertDataFrame()
            CType(f, IElementProperties).Name = name
            App.AddShapefile(shp)
            Return f
        End Function

        Private Function WriteSheets() As String
            Dim gf As New GeometryFactory()
            Dim features As New List(Of NetTopologySuite.Features.IFeature)
            ' SHEET values by position: the sheet at x = 0 is 3, the one at 10 is 1, the one at 20
            ' is 4 and the one at 30 is 2.
            Dim sheets = {3, 1, 4, 2}
            For i = 0 To 3
                Dim x = i * 10.0
                Dim square = gf.CreatePolygon({New Coordinate(x, 0), New Coordinate(x, 10), New Coordinate(x + 10, 10), New Coordinate(x + 10, 0), New Coordinate(x, 0)})
                features.Add(New NetTopologySuite.Features.Feature(square, New AttributesTable(New Dictionary(Of String, Object) From {{"SHEET", sheets(i)}})))
            Next
            Dim shp = System.IO.Path.Combine(Folder, "sheets.shp")
            Shapefile.WriteAllFeatures(features, shp)
            Return shp
        End Function

        ''' <summary>
        ''' Width and height of the page in page units, used to place anchored elements against the
        ''' right edge.
        ''' </summary>
        Public Function PageSize() As Double()
            Dim w, h As Double
            App.MxDocument.PageLayout.Page.QuerySize(w, h)
            Return {w, h}
        End Function
    End Class

    ''' <summary>
    ''' Single throws unless exactly one page has the title and that page holds exactly one grid.
    ''' </summary>
    Private Shared Function Grid(sheet As ComPropertySheet, title As String) As PropertySetGrid
        Return CType(sheet.Pages.Single(Function(p) p.Title = title), Control).Controls.OfType(Of PropertySetGrid)().Single()
    End Function

    ''' <summary>
    ''' Rounded to six places so that results such as (10 + 20) / 2 compare equal to exact values
    ''' such as 15.
    ''' </summary>
    Private Shared Function Centre(e As IEnvelope) As Double()
        Return {Math.Round((e.XMin + e.XMax) / 2, 6), Math.Round((e.YMin + e.YMax) / 2, 6)}
    End Function

    ''' <summary>
    ''' QueryBounds fills the envelope passed in; Nothing is given as the display.
    ''' </summary>
    Private Shared Function Bounds(element As IElement) As IEnvelope
        Dim e As New Envelope()
        element.QueryBounds(Nothing, e)
        Return e
    End Function

    Private Shared Function Box(xMin As Double, yMin As Double, xMax As Double, yMax As Double) As IEnvelope
        Dim e As New Envelope()
        e.PutCoords(xMin, yMin, xMax, yMax)
        Return e
    End Function

    Private Shared Function NewRectangle(name As String, e As IEnvelope) As RectangleElement
        Dim r As New RectangleElement() With {.Name = name}
        r.Geometry = e
        Return r
    End Function

    ''' <summary>
    ''' Each page of a 4-page series, as the renderer draws it: the locator is centred on the page's sheet at its own
    ''' scale, the key map shows all sheets, an anchored element sits at its anchor position for the page.
    ''' </summary>
    <Fact>
    Public Sub EachPageOfTheSeriesGivesTheLocatorKeyAndAnchorTheirPlace()
        Using f As New Fixture()
            Dim locators As New FENDEVEXSeriesLocatorManager()
            Dim lp = locators.MakeLocatorProperties()
            lp.SetProperty("ParentMapSeriesFrameName", "Series Frame")
            locators.AddLocatorProperties(f.Locator, lp)
            Dim keys As New FENDEVEXSeriesKeyManager()
            Dim kp = keys.MakeKeyProperties()
            kp.SetProperty("IndexLayerName", "sheets")
            keys.AddKeyProperties(f.Key, kp)
            Dim anchors As New FENDEVEXAnchorManager()
            ' The logo is 2 wide and 1 high, starting at the page origin.
            Dim logo = NewRectangle("Logo", Box(0, 0, 2, 1))
            CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(logo, 0)
            Dim ap = anchors.MakeAnchorProperties()
            ap.SetProperty("AnchorToPosition", "BottomRight")
            ap.SetProperty("ElementPosition", "BottomRight")
            ap.SetProperty("XOffset", -0.5)
            ap.SetProperty("YOffset", 0.25)
            ' On even pages the expected bounds are mirrored left to right: BottomRight with
            ' XOffset -0.5 becomes 0.5 in from the left edge.
            ap.SetProperty("MirrorEvenPages", True)
            anchors.AddAnchorProperties(logo, ap)
            Assert.True(locators.IsSeriesLocatorFrame(f.Locator) And locators.CanDrawMap(f.Locator))
            Assert.True(keys.IsSeriesKeyFrame(f.Key) And keys.CanDrawKeyMap(f.Key))
            Assert.True(anchors.IsAnchorElement(logo) And anchors.CanAnchor(logo))
            ' Priority reads 0 when it was not set.
            Assert.Equal(0, anchors.AnchorPriority(logo))

            Dim locatorView = CType(f.Locator.Map, IActiveView)
            ' The locator starts far from every sheet, so a recentred extent shows the locator
            ' moved. Its scale is kept to check that the move does not zoom.
            locatorView.Extent = Box(100, 100, 104, 104)
            Dim scale = f.Locator.Map.MapScale
            Dim keyView = CType(f.Key.Map, IActiveView)
            Dim page = f.PageSize()
            For k = 1 To 4
                ' The key extent is reset on every page, so RefreshMap has to set it again each
                ' time.
                keyView.Extent = Box(100, 100, 101, 101)
                ' Each page resets the manager and sets its frame afresh, the way the renderer
                ' drives it.
                locators.Reset()
                locators.SetMapFrame(f.Locator)
                Assert.Equal("Series Frame", locators.ParentMapSeriesFrameName)
                Assert.Same(f.Series, locators.ParentMapSeriesFrame)
                locators.SetMapToPageNumber(k)
                ' Page k's sheet centre; for example, page 1 is SHEET 1 at x 10 to 20, so its
                ' centre is (15, 5).
                Assert.Equal({PageCentreX(k - 1), 5.0}, Centre(locatorView.Extent))
                Assert.Equal(scale, f.Locator.Map.MapScale, 6)

                keys.Reset()
                keys.SetKeyFrame(f.Key)
                Assert.True(keys.AutoRefresh)
                keys.RefreshMap()
                Dim e = keyView.Extent
                ' All four sheets together span x 0 to 40 and y 0 to 10, so the key centres on
                ' (20, 5).
                Assert.Equal({20.0, 5.0}, Centre(e))
                ' The frame's shape may widen one side. The extent therefore matches 40 by 10 in
                ' at least one dimension and is not smaller in either.
                Assert.True(Math.Abs(e.Width - 40) < 0.000001 Or Math.Abs(e.Height - 10) < 0.000001)
                Assert.True(e.Width >= 40 - 0.000001 And e.Height >= 10 - 0.000001)

                anchors.Reset()
                anchors.SetAnchorElement(logo)
                anchors.AnchorElement(k)
                ' Odd pages: its bottom right 0.5 left of and 0.25 above the page's; even pages mirrored.
                Dim b = Bounds(logo)
                ' On an odd page of width w, the right edge sits at w - 0.5 and the 2-wide logo
                ' starts at w - 2.5, spanning y 0.25 to 1.25. Even pages mirror this to x 0.5 to
                ' 2.5 at the same heights.
                Assert.Equal(If(k Mod 2 = 1, {page(0) - 2.5, 0.25, page(0) - 0.5, 1.25}, {0.5, 0.25, 2.5, 1.25}),
                             {Math.Round(b.XMin, 6), Math.Round(b.YMin, 6), Math.Round(b.XMax, 6), Math.Round(b.YMax, 6)})
            Next
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Each engine's properties are added, found, edited on its page in the host's property sheet and removed.</summary>
    <Fact>
    Public Sub PropertiesAreAddedEditedOnTheirPagesAndRemoved()
        Using f As New Fixture()
            Dim locators As New FENDEVEXSeriesLocatorManager()
            Dim keys As New FENDEVEXSeriesKeyManager()
            Dim anchors As New FENDEVEXAnchorManager()
            Dim logo = NewRectangle("Logo", Box(1, 1, 2, 2))
            CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(logo, 0)
            ' Nothing to edit before the properties are added.
            Assert.False(f.EditProperties(f.Locator, Function(s) DialogResult.OK))
            Assert.False(f.EditProperties(logo, Function(s) DialogResult.OK))

            locators.AddLocatorProperties(f.Locator, locators.MakeLocatorProperties())
            ' The locator frame gets anchor properties too, so its sheet shows two pages.
            anchors.AddAnchorProperties(f.Locator, anchors.MakeAnchorProperties())
            keys.AddKeyProperties(f.Key, keys.MakeKeyProperties())
            anchors.AddAnchorProperties(logo, anchors.MakeAnchorProperties())

            Assert.True(f.EditProperties(f.Locator, Function(sheet)
                                                        Assert.Equal({"Anchor", "Series Locator"}, sheet.Pages.Select(Function(p) p.Title).OrderBy(Function(t) t))
                                                        Grid(sheet, "Series Locator").Value("ParentMapSeriesFrameName") = "Series Frame"
                                                        ' Grid values are typed as text, yet below they read
                                                        ' back as a Boolean and a number.
                                                        Grid(sheet, "Series Locator").Value("HideMap") = "True"
                                                        Grid(sheet, "Anchor").Value("AnchorPriority") = "2"
                                                        Return DialogResult.OK
                                                    End Function))
            Assert.True(f.EditProperties(f.Key, Function(sheet)
                                                    Grid(sheet, "Series Key Map").Value("IndexLayerName") = "sheets"
                                                    Grid(sheet, "Series Key Map").Value("AutoRefresh") = "False"
                                                    Return DialogResult.OK
                                                End Function))
            Assert.True(f.EditProperties(logo, Function(sheet)
                                                   Grid(sheet, "Anchor").Value("AnchorTo") = "Locator Frame"
                                                   Grid(sheet, "Anchor").Value("XOffset") = "1.5"
                                                   Return DialogResult.OK
                                               End Function))
            ' A cancelled sheet stores nothing.
            f.EditProperties(logo, Function(sheet)
                                       Grid(sheet, "Anchor").Value("XOffset") = "9"
                                       Return DialogResult.Cancel
                                   End Function)

            ' The locator's values are read from the manager only after SetMapFrame has been given
            ' the frame.
            locators.SetMapFrame(f.Locator)
            Assert.Equal("Series Frame", locators.ParentMapSeriesFrameName)
            Assert.True(locators.HideMap)
            Assert.True(locators.CanDrawMap(f.Locator))
            Assert.Equal(2, anchors.AnchorPriority(f.Locator))
            keys.SetKeyFrame(f.Key)
            Assert.False(keys.AutoRefresh)
            Assert.Equal(1.5, CDbl(f.Props(logo, "AnchorProperties").GetProperty("XOffset")))
            Assert.True(anchors.CanAnchor(logo))
            Assert.Empty(f.Messages)

            ' Add overwrites; Remove takes only its own kind.
            locators.AddLocatorProperties(f.Locator, locators.MakeLocatorProperties())
            Assert.Equal("", f.Props(f.Locator, "SeriesLocatorProperties").GetProperty("ParentMapSeriesFrameName"))
            ' Removing the locator properties leaves the anchor properties on the same frame,
            ' whose sheet then has a single Anchor page.
            locators.RemoveLocatorProperties(f.Locator)
            Assert.False(locators.IsSeriesLocatorFrame(f.Locator))
            Assert.True(anchors.IsAnchorElement(f.Locator))
            Assert.True(f.EditProperties(f.Locator, Function(sheet)
                                                        Assert.Equal("Anchor", Assert.Single(sheet.Pages).Title)
                                                        Return DialogResult.OK
                                                    End Function))
            anchors.RemoveAnchorProperties(f.Locator)
            keys.RemoveKeyProperties(f.Key)
            anchors.RemoveAnchorProperties(logo)
            Assert.False(anchors.IsAnchorElement(f.Locator) Or keys.IsSeriesKeyFrame(f.Key) Or anchors.IsAnchorElement(logo))
            ' With all properties removed, the key frame has nothing to edit.
            Assert.False(f.EditProperties(f.Key, Function(s) DialogResult.OK))
        End Using
    End Sub

    ''' <summary>A locator draws only under a map series frame of the layout; pages outside the series and a lost parent are reported.</summary>
    <Fact>
    Public Sub LocatorNeedsItsParentSeriesAndAPageOfIt()
        Using f As New Fixture()
            Dim locators As New FENDEVEXSeriesLocatorManager()
            Dim lp = locators.MakeLocatorProperties()
            ' The default parent name is empty, so the locator cannot draw yet.
            locators.AddLocatorProperties(f.Locator, lp)
            Assert.False(locators.CanDrawMap(f.Locator))
            ' None of these is a map series frame of the layout. The Key and Locator frames are
            ' plain, and "series frame" differs from "Series Frame" only in case, yet it is still
            ' refused.
            For Each parent In {"Key Frame", "Locator Frame", "series frame"}
                lp.SetProperty("ParentMapSeriesFrameName", parent)
                Assert.False(locators.CanDrawMap(f.Locator), parent)
            Next
            ' A manager not set to a drawable frame throws when HideMap is read.
            Assert.ThrowsAny(Of Exception)(Function() locators.HideMap)

            lp.SetProperty("ParentMapSeriesFrameName", "Series Frame")
            locators.SetMapFrame(f.Locator)
            locators.SetMapToPageNumber(1)
            Dim view = CType(f.Locator.Map, IActiveView)
            ' Page 1 centres the locator on (15, 5), and the later failures must leave it there.
            Dim before = Centre(view.Extent)
            ' Page 5 lies outside the four pages, and "Series" names no frame. Each attempt
            ' reports its problem and leaves the extent unchanged.
            For Each attempt In {(5, "Page number out of range", "Series Frame"), (1, "'Series' not found", "Series")}
                f.Messages.Clear()
                lp.SetProperty("ParentMapSeriesFrameName", attempt.Item3)
                locators.SetMapFrame(f.Locator)
                locators.SetMapToPageNumber(attempt.Item1)
                Assert.Contains(f.Messages, Function(m) m.Contains(attempt.Item2))
                Assert.Equal(before, Centre(view.Extent))
            Next
        End Using
    End Sub

    ''' <summary>The key map's extent is that of the index layer's features its definition query keeps; without them it can't draw.</summary>
    <Fact>
    Public Sub KeyMapFollowsTheIndexLayersDefinitionQuery()
        Using f As New Fixture()
            Dim keys As New FENDEVEXSeriesKeyManager()
            Dim kp = keys.MakeKeyProperties()
            keys.AddKeyProperties(f.Key, kp)
            ' The default IndexLayerName is empty, so no layer matches and the key cannot draw.
            Assert.False(keys.CanDrawKeyMap(f.Key))
            keys.SetKeyFrame(f.Key)
            Assert.Contains("Index layer '' not found", Assert.Single(f.Messages))
            ' SetKeyFrame could not find the index layer, so reading AutoRefresh throws.
            Assert.ThrowsAny(Of Exception)(Function() keys.AutoRefresh)

            ' "SHEETS" finds the layer named "sheets", so this name match ignores case, unlike the
            ' locator's parent frame name.
            kp.SetProperty("IndexLayerName", "SHEETS")
            Dim layer = CType(f.Key.Map.Layer(0), IFeatureLayerDefinition)
            ' SHEET 1 spans x 10 to 20 and SHEET 2 spans x 30 to 40. Together they span 10 to 40,
            ' giving a centre x of 25.
            layer.DefinitionExpression = "SHEET = 1 OR SHEET = 2"
            keys.SetKeyFrame(f.Key)
            keys.RefreshMap()
            Assert.Equal({25.0, 5.0}, Centre(CType(f.Key.Map, IActiveView).Extent))
            ' No sheet has SHEET above 4, so the query keeps nothing. RefreshMap reports this and
            ' leaves the previous extent.
            layer.DefinitionExpression = "SHEET > 4"
            Assert.False(keys.CanDrawKeyMap(f.Key))
            f.Messages.Clear()
            keys.RefreshMap()
            Assert.Contains("has no features", Assert.Single(f.Messages))
            Assert.Equal({25.0, 5.0}, Centre(CType(f.Key.Map, IActiveView).Extent))
        End Using
    End Sub

    ''' <summary>
    ''' An element anchored to another follows it (after the target moved, as with anchors of higher priority);
    ''' a missing target, the element itself, or an unknown position leave it where it is.
    ''' </summary>
    <Fact>
    Public Sub AnchorFollowsItsTargetElementAndRefusesWhatItCannotUse()
        Using f As New Fixture()
            Dim anchors As New FENDEVEXAnchorManager()
            ' The caption is 3 wide and 0.5 high.
            Dim caption = NewRectangle("Caption", Box(0, 0, 3, 0.5))
            CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(caption, 0)
            Dim ap = anchors.MakeAnchorProperties()
            ap.SetProperty("AnchorPriority", 1)
            ap.SetProperty("AnchorTo", "Locator Frame")
            ap.SetProperty("AnchorToPosition", "Bottom")
            ap.SetProperty("ElementPosition", "Top")
            ' The caption's top goes 0.25 below the target's bottom.
            ap.SetProperty("YOffset", -0.25)
            anchors.AddAnchorProperties(caption, ap)
            Assert.Equal(1, anchors.AnchorPriority(caption))
            ' The locator frame moves to x 1 to 5, y 4 to 7, so its bottom centre is (3, 4). The
            ' caption's top therefore goes to 3.75 and, being 0.5 high, its centre to (3, 3.5).
            CType(f.Locator, IElement).Geometry = Box(1, 4, 5, 7)
            anchors.SetAnchorElement(caption)
            anchors.AnchorElement(2)
            Assert.Equal({3.0, 3.5}, Centre(Bounds(caption)))
            Assert.Equal(3.0, Bounds(caption).Width, 6)

            Dim before = Centre(Bounds(caption))
            ' An element not on the layout and the element itself are both refused as targets.
            For Each target In {"Nothing Here", "Caption"}
                ap.SetProperty("AnchorTo", target)
                Assert.False(anchors.CanAnchor(caption), target)
            Next
            ' "<Page>" anchors to the page and is accepted.
            ap.SetProperty("AnchorTo", "<Page>")
            Assert.True(anchors.CanAnchor(caption))
            For Each attempt In {("AnchorTo", "Nothing Here", "'Nothing Here' to anchor to not found"), ("ElementPosition", "Middle", "'Middle' is no anchor position")}
                ' Fresh properties with one bad value replace the current ones. Anchoring then
                ' reports the problem and leaves the caption where it was.
                Dim again = anchors.MakeAnchorProperties()
                again.SetProperty(attempt.Item1, attempt.Item2)
                anchors.AddAnchorProperties(caption, again)
                f.Messages.Clear()
                anchors.SetAnchorElement(caption)
                anchors.AnchorElement(1)
                Assert.Contains(attempt.Item3, Assert.Single(f.Messages))
                Assert.Equal(before, Centre(Bounds(caption)))
            Next
            ' This manager never had SetAnchorElement called.
            Dim unset As New FENDEVEXAnchorManager()
            f.Messages.Clear()
            unset.AnchorElement(1)
            Assert.Contains("has not been set", Assert.Single(f.Messages))
        End Using
    End Sub

End Class
