''' <summary>
''' The geo-text, page index and detail frame engines on a map series of three sheets, driven through their managers
''' the way the page renderer drives them.
''' </summary>
Public Class GeoTextPageIndexDetailTests

    ''' <summary>
    ''' This is the frame name that the geo-text, page index, detail frame and legend property sets
    ''' use to find the series frame.
    ''' </summary>
    Private Const SeriesName As String = "Sheets Frame"

    ''' <summary>
    ''' The fields are set once in the constructor. Tests change the stored property sets through
    ''' Props instead of replacing the elements.
    ''' </summary>
    Private Class Fixture
        Inherits MapSeriesTests.HostFixture
        Public ReadOnly Frame As IMapFrame
        Public ReadOnly GeoText As ITextElement
        Public ReadOnly PageIndex As IGroupElement
        Public ReadOnly DetailFrame As IGroupElement

        ''' <summary>
        ''' A started host with a map series frame over "sheets" (A1, A2, A3 at x = 0, 10, 20, named by NAME) that also
        ''' shows "towns" and "details", and a geo-text, a page index and a detail frame on the layout, made as the
        ''' insert commands make them and given their engines' default properties pointed at that frame.
        ''' </summary>
        Public Sub New()
            Frame = App.InsertDataFrame()
            CType(Frame, IElementProperties).Name = SeriesName
            ' The sheets A1, A2 and A3 cover x 0..10, 10..20 and 20..30. The towns Birch (2,5),
            ' Ash (4,5) and Birch (6,2) fall in A1, Cedar (15,5) falls in A2, and A3 has none. The
            ' only detail feature, the 12..14 square, lies in A2.
            App.AddShapefile(WriteFeatures("sheets", {Square(0, 0, 10), Square(10, 0, 10), Square(20, 0, 10)}, {"A1", "A2", "A3"}))
            App.AddShapefile(WriteFeatures("towns", {Dot(2, 5), Dot(4, 5), Dot(6, 2), Dot(15, 5)}, {"Birch", "Ash", "Birch", "Cedar"}))
            App.AddShapefile(WriteFeatures("details", {Square(12, 2, 2)}, {"Harbour"}))
            ' The series pages come from the features of the "sheets" layer, and each page is
            ' named from the NAME field.
            Dim series As New FENDEVEXMapSeriesManager()
            Dim props = series.MakeSeriesProperties()
            props.SetProperty("IndexLayerName", "sheets")
            props.SetProperty("SetPageName", True)
            props.SetProperty("PageNameFieldName", "NAME")
            series.AddSeriesProperties(Frame, props)

            GeoText = App.InsertText("Geo-Text")
            CType(GeoText, IElementProperties).Name = "Geo-Text 1"
            Dim geoTextManager As New FENDEVEXGeoTextManager()
            props = geoTextManager.MakeGeoTextProperties()
            props.SetProperty("MapFrameName", SeriesName)
            props.SetProperty("LayerName", "towns")
            props.SetProperty("FieldName", "NAME")
            props.SetProperty("Prefix", "Towns: ")
            geoTextManager.AddGeoTextProperties(GeoText, props)

            ' The page index rectangle spans 0.5..2.5 by 1..3, so its lines start at x 0.5 and at
            ' the top edge y 3.
            PageIndex = Placeholder("Page Index 1", 0.5, 1, 2)
            Dim pageIndexManager As New FENDEVEXPageIndexManager()
            props = pageIndexManager.MakePageIndexProperties()
            props.SetProperty("MapSeriesFrameName", SeriesName)
            pageIndexManager.AddPageIndexProperties(PageIndex, props)

            ' The detail frame rectangle spans 5..8 by 1..4, and a detail map is fitted into it.
            DetailFrame = Placeholder("Detail Frame 1", 5, 1, 3)
            Dim detailManager As New FENDEVEXDetailFrameManager()
            props = detailManager.MakeDetailFrameProperties()
            props.SetProperty("MapSeriesFrameName", SeriesName)
            props.SetProperty("DetailLayerName", "details")
            detailManager.AddDetailFrameProperties(DetailFrame, props)
        End Sub

        Private Shared Function Square(x As Double, y As Double, size As Double) As Geometry
            ' The ring is closed by repeating the first corner, and its corners run clockwise,
            ' which is the outer-ring order shapefiles use.
            Return New GeometryFactory().CreatePolygon({New Coordinate(x, y), New Coordinate(x, y + size), New Coordinate(x + size, y + size), New Coordinate(x + size, y), New Coordinate(x, y)})
        End Function

        Private Shared Function Dot(x As Double, y As Double) As Geometry
            Return New GeometryFactory().CreatePoint(New Coordinate(x, y))
        End Function

        Private Function WriteFeatures(name As String, shapes As Geometry(), names As String()) As String
            ' Each shape is paired with the name at the same index as its NAME attribute. The file
            ' is written to the fixture folder, and its path is returned for AddShapefile.
            Dim features = shapes.Select(Function(s, i) CType(New NetTopologySuite.Features.Feature(s, New AttributesTable(New Dictionary(Of String, Object) From {{"NAME", names(i)}})), NetTopologySuite.Features.IFeature))
            Dim shp = System.IO.Path.Combine(Folder, name & ".shp")
            Shapefile.WriteAllFeatures(features, shp)
            Return shp
        End Function

        ''' <summary>A group holding an invisible square named MLCFRAMEENVELOPE, as NewPageIndex and NewDetailFrame make it.</summary>
        Public Function Placeholder(name As String, x As Double, y As Double, size As Double) As IGroupElement
            ' A null colour on both the fill and the outline keeps the rectangle from drawing. Its
            ' envelope is the area that the tests later find the index lines and detail map placed
            ' in.
            Dim noColor As New RgbColor() With {.NullColor = True}
            Dim rectangle As New RectangleElement() With {.Name = "MLCFRAMEENVELOPE"}
            rectangle.Symbol = New SimpleFillSymbol() With {.Color = noColor, .Outline = New SimpleLineSymbol() With {.Color = noColor}}
            Dim e As New ESRI.ArcGIS.Geometry.Envelope()
            e.PutCoords(x, y, x + size, y + size)
            rectangle.Geometry = e
            ' The group goes onto the page layout at index 0 with AutoTransform off.
            Dim group As New GroupElement() With {.Name = name, .AutoTransform = False, .DraftMode = True}
            group.AddElement(rectangle)
            CType(App.MxDocument.PageLayout, IGraphicsContainer).AddElement(group, 0)
            Return group
        End Function

        Public Function Layer(name As String) As IFeatureLayer
            Dim map = Frame.Map
            ' Single throws if the series map has no layer, or more than one layer, with this
            ' name.
            Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i)).OfType(Of IFeatureLayer)().Single(Function(l) l.Name = name)
        End Function

        ''' <summary>Moves the series to a page as the renderer does, with the day key.</summary>
        Public Sub ToPage(page As Integer)
            ' A new manager is pointed at the frame on each call and moved to the page, so no page
            ' state is carried between moves.
            Dim series As New FENDEVEXMapSeriesManager()
            series.SetMapFrame(Frame)
            series.SetMapToPageNumber(page, MapSeriesTests.DayKey())
        End Sub
    End Class

    Private Shared Function Lines(group As IGroupElement) As List(Of ITextElement)
        ' Only text elements are returned, so the invisible placeholder rectangle is left out of
        ' the index lines.
        Return Enumerable.Range(0, group.ElementCount).Select(Function(i) group.Element(i)).OfType(Of ITextElement)().ToList()
    End Function

    Private Shared Function DetailMaps(group As IGroupElement) As List(Of IMapFrame)
        ' Only map frames are returned, so an empty list means no detail map was drawn.
        Return Enumerable.Range(0, group.ElementCount).Select(Function(i) group.Element(i)).OfType(Of IMapFrame)().ToList()
    End Function

    Private Shared Function Coords(e As IEnvelope) As Double()
        ' Values are rounded to 6 places so that floating-point noise does not break the equality
        ' checks.
        Return {e.XMin, e.YMin, e.XMax, e.YMax}.Select(Function(v) Math.Round(v, 6)).ToArray()
    End Function

    <Fact>
    Public Sub GeoTextNamesTheFeaturesInTheSeriesMapOfEachPage()
        Using f As New Fixture()
            Dim manager As New FENDEVEXGeoTextManager()
            Assert.True(manager.CanDrawText(f.GeoText))
            ' Page 1 (A1) holds Birch, Ash and Birch, which gives "Ash, Birch": the names come out
            ' sorted and without duplicates. Page 2 holds only Cedar. On page 3 no town leaves
            ' just the prefix.
            For Each page In {(1, "Towns: Ash, Birch"), (2, "Towns: Cedar"), (3, "Towns: ")}
                f.ToPage(page.Item1)
                ' Reset and SetTextElement are repeated before every UpdateText, as for a fresh
                ' draw of each page.
                manager.Reset()
                manager.SetTextElement(f.GeoText)
                manager.UpdateText()
                Assert.Equal(page.Item2, f.GeoText.Text)
            Next
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PageIndexListsTheSeriesPagesWithTheCurrentOneBold()
        Using f As New Fixture()
            ' With StartingPage 5 the printed numbers are 5, 6 and 7. RefreshIndex(2) still bolds
            ' the second line, so the page passed in is the 1-based position in the series, not
            ' the printed number.
            CType(f.Props(f.Frame, "MapSeriesProperties"), IPropertySet).SetProperty("StartingPage", 5)
            Dim manager As New FENDEVEXPageIndexManager()
            Assert.True(manager.CanDrawIndex(f.PageIndex))
            manager.Reset()
            manager.SetIndexElement(f.PageIndex)
            For Each page In {2, 3}
                manager.RefreshIndex(page)
                Dim index = Lines(f.PageIndex)
                Assert.Equal({"A1  5", "A2  6", "A3  7"}, index.Select(Function(l) l.Text))
                Assert.Equal(Enumerable.Range(1, 3).Select(Function(k) k = page), index.Select(Function(l) l.Symbol.Font.Bold))
            Next
            ' One column from the upper left of the 2 x 2 frame rectangle, 12 pt apart.
            Assert.Equal({0.5, 0.5, 0.5}, Lines(f.PageIndex).Select(Function(l) Math.Round(CType(l, IElement).Geometry.Envelope.XMin, 6)))
            ' The lines are 12 pt apart, which is 1/6 inch, so their baselines fall at 3, 3 - 1/6
            ' and 3 - 2/6 inches.
            Assert.Equal({3.0, 3 - 1 / 6, 3 - 2 / 6}, Lines(f.PageIndex).Select(Function(l) Math.Round(CType(CType(l, IElement).Geometry, ESRI.ArcGIS.Geometry.IPoint).Y, 6)), New RoundedComparer())
            Assert.Empty(f.Messages)
        End Using
    End Sub

    Private Class RoundedComparer
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(x As Double, y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(x - y) < 0.000001
        End Function
        Public Overloads Function GetHashCode(obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class

    <Fact>
    Public Sub DetailFrameShowsADetailMapOnlyOnPagesWithDetailFeatures()
        Using f As New Fixture()
            Dim manager As New FENDEVEXDetailFrameManager()
            Assert.True(manager.CanDrawDetails(f.DetailFrame))
            ' The pages run 1, 2, 3, back to 2, then 0. Only page 2 (A2, x 10..20) contains the
            ' detail square, so a map must appear there each time and be gone on every other page,
            ' including page 0.
            For Each page In {1, 2, 3, 2, 0}
                ' Each page gets a new manager, so nothing from the previous page's refresh can
                ' carry over.
                manager = New FENDEVEXDetailFrameManager()
                manager.SetDetailFrame(f.DetailFrame)
                manager.RefreshDetailFrame(page)
                Dim maps = DetailMaps(f.DetailFrame)
                If page <> 2 Then
                    Assert.Empty(maps)
                    Continue For
                End If
                ' The harbour square 12..14 x 2..4 with 10 % on each side, in the 3 x 3 frame rectangle at (5, 1).
                Dim detail = Assert.Single(maps)
                ' The square is 2 wide, and 10 % of that is 0.2, so the extent is 11.8..14.2 by
                ' 1.8..4.2.
                Assert.Equal({11.8, 1.8, 14.2, 4.2}, Coords(CType(detail.Map, IActiveView).Extent))
                Assert.Equal({5.0, 1.0, 8.0, 4.0}, Coords(CType(detail, IElement).Geometry.Envelope))
                Assert.Equal({"details", "towns", "sheets"}, Enumerable.Range(0, detail.Map.LayerCount).Select(Function(i) detail.Map.Layer(i).Name))
                ' The detail map lists the series map's layers in the same order, but its towns
                ' layer is a different object from the series map's.
                Assert.NotSame(f.Layer("towns"), detail.Map.Layer(1))
            Next
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Add stores (and replaces) an engine's set beside the other kinds' sets; Remove takes only its own.</summary>
    <Fact>
    Public Sub PropertiesAreAddedReplacedAndRemovedBesideOtherKinds()
        Using f As New Fixture()
            Dim geoText As New FENDEVEXGeoTextManager()
            Dim pageIndex As New FENDEVEXPageIndexManager()
            Dim detail As New FENDEVEXDetailFrameManager()
            Dim other As New PropertySet()
            For Each element In {CObj(f.GeoText), f.PageIndex, f.DetailFrame}
                ' An unrelated AnchorProperties set is placed beside each element's own set. The
                ' final loop checks that add, replace and remove leave it untouched.
                CType(CType(CType(element, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties"), IPropertySet).SetProperty("AnchorProperties", other)
            Next

            Dim props = geoText.MakeGeoTextProperties()
            props.SetProperty("Prefix", "Places: ")
            geoText.AddGeoTextProperties(f.GeoText, props)
            Assert.Equal("Places: ", f.Props(f.GeoText, "GeoTextProperties").GetProperty("Prefix"))
            geoText.RemoveGeoTextProperties(f.GeoText)
            Assert.False(geoText.IsGeoTextElement(f.GeoText))
            Assert.False(geoText.CanDrawText(f.GeoText))

            pageIndex.RemovePageIndexProperties(f.PageIndex)
            Assert.False(pageIndex.IsPageIndexElement(f.PageIndex))
            Assert.False(pageIndex.CanDrawIndex(f.PageIndex))

            Assert.Equal(SeriesName, f.Props(f.DetailFrame, "DetailFrameProperties").GetProperty("MapSeriesFrameName"))
            ' Adding a new default set replaces the stored one entirely, so MapSeriesFrameName
            ' drops from SeriesName to the default "".
            detail.AddDetailFrameProperties(f.DetailFrame, detail.MakeDetailFrameProperties())
            Assert.Equal("", f.Props(f.DetailFrame, "DetailFrameProperties").GetProperty("MapSeriesFrameName"))
            detail.RemoveDetailFrameProperties(f.DetailFrame)
            Assert.False(detail.IsDetailFrameElement(f.DetailFrame))

            For Each element In {CObj(f.GeoText), f.PageIndex, f.DetailFrame}
                Assert.Same(other, f.Props(element, "AnchorProperties"))
            Next
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PageIndexPropertiesAppliedInTheHostsPropertySheetAreWhatTheManagerDraws()
        Using f As New Fixture()
            Dim selection = CType(f.App.MxDocument.PageLayout, IGraphicsContainerSelect)
            selection.SelectElement(CType(f.PageIndex, IElement))
            ' Answer stands in for the user: it checks that the sheet shows the page index's
            ' stored frame name, sets FontSize to 14 and presses OK.
            ComPropertySheet.Answer = Function(sheet)
                                          Dim page = Assert.IsType(Of PageIndexPropertyPage)(Assert.Single(sheet.Pages))
                                          Dim grid = page.Controls.OfType(Of PropertySetGrid)().Single()
                                          Assert.Equal(SeriesName, grid.Value("MapSeriesFrameName"))
                                          grid.Value("FontSize") = "14"
                                          Return DialogResult.OK
                                      End Function
            Assert.True(f.App.EditSelectedElementProperties())
            Dim manager As New FENDEVEXPageIndexManager()
            manager.SetIndexElement(f.PageIndex)
            manager.RefreshIndex(1)
            ' The manager draws from the stored set, so every line now has the size applied in the
            ' sheet.
            Assert.All(Lines(f.PageIndex), Sub(l) Assert.Equal(14.0, l.Symbol.Size))

            ' Only page index groups have the page.
            manager.RemovePageIndexProperties(f.PageIndex)
            ' After the properties are removed, the element gets no page, and
            ' EditSelectedElementProperties returns False.
            selection.UnselectAllElements()
            selection.SelectElement(CType(f.PageIndex, IElement))
            Assert.False(f.App.EditSelectedElementProperties())
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' The host's element Properties edits a geo-text, a detail frame and a dynamic legend on their own pages; each Apply
    ''' refreshes the layout, which draws them as edited on the series' default page (2).
    ''' </summary>
    <Fact>
    Public Sub GeoTextDetailFrameAndDynamicLegendAreEditedOnTheirPages()
        Using f As New Fixture()
            ' Layout refreshes after each Apply draw page 2 (A2), where Cedar and the detail
            ' square lie.
            f.Props(f.Frame, "MapSeriesProperties").SetProperty("DefaultPage", 2)
            Dim legend = f.Placeholder("Dynamic Legend 1", 0.5, 5, 2)
            Dim legendManager As New FENDEVEXDynamicLegendManager()
            Dim props = legendManager.MakeDynamicLegendProperties()
            ' The legend starts out pointed at "Overview", a frame that does not exist; the third
            ' edit points it at the series frame.
            props.SetProperty("MapSeriesFrameName", "Overview")
            legendManager.AddDynamicLegendProperties(legend, props)
            ' Each tuple holds the element, the title its single property page must show, the
            ' property to set and the new value.
            For Each edit In {(CType(f.GeoText, IElement), "Geo-Text", "Prefix", "Places: "), (f.DetailFrame, "Detail Frame", "MarginPercent", "50"), (legend, "Dynamic Legend", "MapSeriesFrameName", SeriesName)}
                Assert.True(f.EditProperties(edit.Item1, Function(sheet)
                                                             Dim page = Assert.Single(sheet.Pages)
                                                             Assert.Equal(edit.Item2, page.Title)
                                                             CType(page, Control).Controls.OfType(Of PropertySetGrid)().Single().Value(edit.Item3) = edit.Item4
                                                             Return DialogResult.OK
                                                         End Function))
            Next
            Assert.Equal("Places: Cedar", f.GeoText.Text)
            ' A MarginPercent of 50 adds half of the 2-wide square, that is 1, on each side, which
            ' gives 11..15 by 1..5.
            Assert.Equal({11.0, 1.0, 15.0, 5.0}, Coords(CType(Assert.Single(DetailMaps(f.DetailFrame)).Map, IActiveView).Extent))
            ' The legend's lines name the layers of the series map, in map order.
            Assert.Equal({"details", "towns", "sheets"}, Lines(legend).Select(Function(l) l.Text))
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>View, Refresh Layout draws the page index and the detail frame on the series' default page (2).</summary>
    <Fact>
    Public Sub RefreshLayoutDrawsPageIndexAndDetailFrameOnTheDefaultPage()
        Using f As New Fixture()
            f.Props(f.Frame, "MapSeriesProperties").SetProperty("DefaultPage", 2)
            Click(f.App, "VelteTro.RefreshLayout")
            ' The default page is 2, so only the second of the three lines is bold.
            Assert.Equal({False, True, False}, Lines(f.PageIndex).Select(Function(l) l.Symbol.Font.Bold))
            Assert.Equal({11.8, 1.8, 14.2, 4.2}, Coords(CType(Assert.Single(DetailMaps(f.DetailFrame)).Map, IActiveView).Extent))
            Assert.Empty(f.Messages)
        End Using
    End Sub

    ''' <summary>Without page names a line is "Page n"; lines that do not fit the rectangle's height go into further columns
    ''' (measured in the page's units).</summary>
    <Fact>
    Public Sub PageIndexWithoutPageNamesFillsColumnsWhereTheFrameIsTooShort()
        Using f As New Fixture()
            ' With page names off, every line is "Page n".
            CType(f.Props(f.Frame, "MapSeriesProperties"), IPropertySet).SetProperty("SetPageName", False)
            ' 2 x 0.4 inches take two 12 pt lines (1/6 inch each) in a column: three pages make two columns 1 inch wide.
            CType(f.PageIndex, IElement).Geometry = MakeEnvelope(0.5, 2.6, 2.5, 3.0)
            Dim manager As New FENDEVEXPageIndexManager()
            manager.SetIndexElement(f.PageIndex)
            manager.RefreshIndex(3)
            Dim index = Lines(f.PageIndex)
            Assert.Equal({"Page 1", "Page 2", "Page 3"}, index.Select(Function(l) l.Text))
            Dim places = index.Select(Function(l) CType(CType(l, IElement).Geometry, ESRI.ArcGIS.Geometry.IPoint)).Select(Function(p) (Math.Round(p.X, 6), Math.Round(p.Y, 6)))
            Assert.Equal({(0.5, 3.0), (0.5, Math.Round(3 - 1 / 6, 6)), (1.5, 3.0)}, places)
            ' The same on a page in millimetres, the lines measured in millimetres.
            f.App.MxDocument.PageLayout.Page.Units = esriUnits.esriMillimeters
            ' 0.5 and 2.5 inches are 12.7 and 63.5 mm, and 66..76.2 mm is 10.2 mm high. A 12 pt
            ' line is 25.4/6 ≈ 4.23 mm, so two lines fit and the third starts a new column 25.4 mm
            ' to the right, at 38.1.
            CType(f.PageIndex, IElement).Geometry = MakeEnvelope(12.7, 66, 63.5, 76.2)
            manager.RefreshIndex(3)
            places = Lines(f.PageIndex).Select(Function(l) CType(CType(l, IElement).Geometry, ESRI.ArcGIS.Geometry.IPoint)).Select(Function(p) (Math.Round(p.X, 6), Math.Round(p.Y, 6)))
            Assert.Equal({(12.7, 76.2), (12.7, Math.Round(76.2 - 25.4 / 6, 6)), (38.1, 76.2)}, places)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    Private Shared Function MakeEnvelope(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As IEnvelope
        Dim e As New ESRI.ArcGIS.Geometry.Envelope()
        e.PutCoords(x1, y1, x2, y2)
        Return e
    End Function

    ''' <summary>The layer's definition query limits the geo-text; a data frame, layer or field that is not there makes it undrawable and is reported.</summary>
    <Fact>
    Public Sub GeoTextFollowsTheDefinitionQueryAndReportsMissingSources()
        Using f As New Fixture()
            f.ToPage(1)
            ' The definition query drops Ash, so page 1 keeps only the Birch features.
            CType(f.Layer("towns"), IFeatureLayerDefinition).DefinitionExpression = "NAME <> 'Ash'"
            Dim manager As New FENDEVEXGeoTextManager()
            manager.SetTextElement(f.GeoText)
            manager.UpdateText()
            Assert.Equal("Towns: Birch", f.GeoText.Text)

            Dim props = f.Props(f.GeoText, "GeoTextProperties")
            ' The wrong values build up, because none is put back. Even so, Assert.Single checks
            ' that each SetTextElement reports exactly one problem.
            For Each wrong In {("FieldName", "POP", "Field 'POP' not found"), ("LayerName", "roads", "Layer 'roads' not found"), ("MapFrameName", "Overview", "Data frame 'Overview' not found")}
                props.SetProperty(wrong.Item1, wrong.Item2)
                ' The messages are cleared first, so index 0 is SetTextElement's report and index
                ' 1 is UpdateText's.
                f.Messages.Clear()
                Assert.False(manager.CanDrawText(f.GeoText))
                manager.Reset()
                manager.SetTextElement(f.GeoText)
                Assert.Contains(wrong.Item3, Assert.Single(f.Messages))
                manager.UpdateText()
                Assert.Contains("TextElement has not been set", f.Messages(1))
                ' The text drawn earlier stays, since an element that failed to set is never
                ' updated.
                Assert.Equal("Towns: Birch", f.GeoText.Text)
            Next
        End Using
    End Sub

    ''' <summary>A parent that is no map series frame, or a missing detail layer or page name field, is reported and draws nothing.</summary>
    <Fact>
    Public Sub PageIndexAndDetailFrameReportParentsTheyCannotDrawFrom()
        Using f As New Fixture()
            ' The new frame is named "Overview" but has no series properties, so a page index
            ' pointed at it cannot draw.
            Dim other = f.App.InsertDataFrame()
            CType(other, IElementProperties).Name = "Overview"
            Dim pageIndex As New FENDEVEXPageIndexManager()
            Dim detail As New FENDEVEXDetailFrameManager()
            f.Props(f.PageIndex, "PageIndexProperties").SetProperty("MapSeriesFrameName", "Overview")
            Assert.False(pageIndex.CanDrawIndex(f.PageIndex))
            pageIndex.SetIndexElement(f.PageIndex)
            pageIndex.RefreshIndex(1)
            Assert.Contains("'Overview' is no map series frame", f.Messages(0))
            Assert.Contains("IndexElement has not been set", f.Messages(1))
            Assert.Empty(Lines(f.PageIndex))

            f.Messages.Clear()
            f.Props(f.PageIndex, "PageIndexProperties").SetProperty("MapSeriesFrameName", SeriesName)
            ' The series now names its pages from TITLE, a field that "sheets" lacks.
            ' SetIndexElement alone reports this.
            CType(f.Props(f.Frame, "MapSeriesProperties"), IPropertySet).SetProperty("PageNameFieldName", "TITLE")
            pageIndex.SetIndexElement(f.PageIndex)
            Assert.Contains("Page name field 'TITLE' not found", Assert.Single(f.Messages))

            f.Messages.Clear()
            ' No layer is named "insets", so the detail frame cannot draw, and refreshing page 2
            ' adds no map.
            f.Props(f.DetailFrame, "DetailFrameProperties").SetProperty("DetailLayerName", "insets")
            Assert.False(detail.CanDrawDetails(f.DetailFrame))
            detail.SetDetailFrame(f.DetailFrame)
            detail.RefreshDetailFrame(2)
            Assert.Contains("Detail layer 'insets' not found", f.Messages(0))
            Assert.Contains("DetailFrame has not been set", f.Messages(1))
            Assert.Empty(DetailMaps(f.DetailFrame))
        End Using
    End Sub

End Class
