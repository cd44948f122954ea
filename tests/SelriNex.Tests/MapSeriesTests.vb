''' <summary>The map series engine: a data frame over an index layer of square sheets, driven through the manager.</summary>
Public Class MapSeriesTests

    ''' <summary>SHEET of the sheet at x = 0, 10, 20, 30: the page order the field gives differs from feature order.</summary>
    Private Shared ReadOnly SheetNumbers As Integer() = {3, 1, 4, 2}

    ''' <summary>A started host over a new folder, its error messages collected (unless told not to); Dispose takes back
    ''' the answers given to the host's dialogs, shuts the host down and deletes the folder.</summary>
    Friend Class HostFixture
        Implements IDisposable
        Public ReadOnly Folder As String = LayoutTests.NewFolder()
        Public ReadOnly App As MxApplication
        Public ReadOnly Messages As New List(Of String)

        Public Sub New(Optional collectMessages As Boolean = True)
            ' The answer hook is installed before the host starts, so error messages raised while
            ' it starts up already land in Messages; with collectMessages False, Messages stays
            ' the empty list from its declaration and no hook is set.
            If collectMessages Then Messages = Answering()
            App = MxApplication.Start()
        End Sub

        ''' <summary>Error messages are collected instead of shown.</summary>
        Friend Shared Function Answering() As List(Of String)
            Dim messages As New List(Of String)
            ' The lambda captures the local list, so every later message goes into the same list
            ' the fixture keeps, and each dialog is answered OK without being shown.
            HandledExceptionManager.Answer = Function(text)
                                                 messages.Add(text)
                                                 Return DialogResult.OK
                                             End Function
            Return messages
        End Function

        Friend Shared Sub Answered()
            ' Each of the four answer hooks is Shared, so any hook left set by one fixture would
            ' answer the dialogs of whichever test runs next; all are cleared to Nothing here.
            HandledExceptionManager.Answer = Nothing
            ComPropertySheet.Answer = Nothing
            ESRI.ArcGIS.CatalogUI.GxDialog.Answer = Nothing
            ESRI.ArcGIS.DisplayUI.SymbolSelector.Answer = Nothing
        End Sub

        ''' <summary>The element's SelriNex property set of a kind.</summary>
        Public Function Props(element As Object, kind As String) As IPropertySet
            ' The custom property must be a property set holding "SelriNexProperties", itself a
            ' set keyed by kind; if a level is missing, CType yields Nothing and the next
            ' GetProperty call throws a NullReferenceException.
            Return CType(CType(CType(element, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties"), IPropertySet).GetProperty(kind)
        End Function

        ''' <summary>Opens the host's property sheet for one element, hands it to the answer and returns whether it was applied.</summary>
        Public Function EditProperties(element As IElement, answer As Func(Of ComPropertySheet, DialogResult)) As Boolean
            Dim sel = CType(App.MxDocument.PageLayout, IGraphicsContainerSelect)
            ' Clearing the selection first makes the property sheet edit this one element only.
            sel.UnselectAllElements()
            sel.SelectElement(element)
            ' The answer must be in place before EditSelectedElementProperties, which opens the
            ' sheet during the call; it stays set until Dispose calls Answered.
            ComPropertySheet.Answer = answer
            Return App.EditSelectedElementProperties()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Hooks are cleared, then the host is shut down, and only then is the folder deleted
            ' recursively with the shapefiles and documents written into it.
            Answered()
            App.Shutdown()
            Directory.Delete(Folder, True)
        End Sub
    End Class

    Private Class Fixture
        Inherits HostFixture
        Public ReadOnly Frame As IMapFrame

        ''' <summary>A started host with a data frame over "sheets" (and "lakes"), made a map series frame ordered by SHEET.</summary>
        Public Sub New(Optional makeSeries As Boolean = True)
            Frame = App.InsertDataFrame()
            ' Two 2 x 2 lakes at x = 5 and 25; they lie inside the sheets at x = 0..10 (SHEET 3)
            ' and x = 20..30 (SHEET 4), and their SHEET values 7 and 8 match no page.
            App.AddShapefile(WriteSquares("lakes", {5.0, 25.0}, 2, {7, 8}))
            ' Four 10 x 10 sheets side by side; SHEET comes from SheetNumbers, so page 1 is the
            ' square at x = 10..20, page 2 at 30..40, page 3 at 0..10 and page 4 at 20..30.
            App.AddShapefile(WriteSquares("sheets", {0.0, 10.0, 20.0, 30.0}, 10, SheetNumbers))
            If makeSeries Then
                ' Properties come from the manager with its defaults, get the index layer and
                ' order field, and only then are attached to the frame; with makeSeries False the
                ' frame carries none.
                Dim manager As New FENDEVEXMapSeriesManager()
                Dim props = manager.MakeSeriesProperties()
                props.SetProperty("IndexLayerName", "sheets")
                props.SetProperty("PageOrderFieldName", "SHEET")
                manager.AddSeriesProperties(Frame, props)
            End If
        End Sub

        ''' <summary>
        ''' xs and sheets are read with the same index i, so sheets must be at least as long as xs
        ''' or sheets(i) throws; NAME is name followed by the index, for example "lakes1".
        ''' </summary>
        Private Function WriteSquares(name As String, xs As Double(), size As Double, sheets As Integer()) As String
            Dim gf As New GeometryFactory()
            Dim features As New List(Of NetTopologySuite.Features.IFeature)
            For i = 0 To xs.Length - 1
                Dim x = xs(i)
                ' The ring runs from (x, 0) up, across and down, then closes at its start point,
                ' giving a size x size square with its lower left corner at (x, 0).
                Dim square = gf.CreatePolygon({New Coordinate(x, 0), New Coordinate(x, size), New Coordinate(x + size, size), New Coordinate(x + size, 0), New Coordinate(x, 0)})
                features.Add(New NetTopologySuite.Features.Feature(square, New AttributesTable(New Dictionary(Of String, Object) From {{"SHEET", sheets(i)}, {"NAME", name & i}})))
            Next
            Dim shp = System.IO.Path.Combine(Folder, name & ".shp")
            Shapefile.WriteAllFeatures(features, shp)
            Return shp
        End Function

        Public Function Layer(name As String) As IFeatureLayer
            Dim map = Frame.Map
            ' OfType skips layers that are not feature layers, and Single throws when no layer or
            ' more than one layer has the name.
            Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i)).OfType(Of IFeatureLayer)().Single(Function(l) l.Name = name)
        End Function

        Public Function Manager() As FENDEVEXMapSeriesManager
            ' Each call makes a new manager bound through SetMapFrame, so it reads the frame's
            ' series properties as they stand at that call.
            Dim m As New FENDEVEXMapSeriesManager()
            m.SetMapFrame(Frame)
            Return m
        End Function
    End Class

    ''' <summary>The day key as the page renderer makes it.</summary>
    Friend Shared Function DayKey() As String
        ' SetMapToPageNumber is handed this key; a key made for the day before or an empty string
        ' makes it report "Error communicating" instead of moving the map.
        Dim key As New CDkey() With {.Modulus = 609}
        Return key.MakeKeyCode(Today, DateAdd(DateInterval.Day, 1, Today), "MLCLML28H83F")
    End Function

    Private Shared Function Sheet(feature As IGeoFeature) As Integer
        ' SHEET is looked up by name with FindField, and CInt converts whatever value type the
        ' field stores.
        Return CInt(feature.Value(feature.Fields.FindField("SHEET")))
    End Function

    Private Shared Function Coords(e As IEnvelope) As Double()
        ' The order XMin, YMin, XMax, YMax gives two extents an element-wise array comparison.
        Return {e.XMin, e.YMin, e.XMax, e.YMax}
    End Function

    <Fact>
    Public Sub PagesFollowTheOrderFieldAndPageNumbersAreTheirInverse()
        Using f As New Fixture()
            Dim manager = f.Manager()
            Assert.True(manager.CanDrawPages(f.Frame))
            Assert.Equal(4, manager.PageCount)
            ' With SHEET values {3, 1, 4, 2}, page k must be the feature whose SHEET is k, so
            ' pages do not follow feature order; GetPageNumber on that feature must return k.
            For k = 1 To 4
                Dim feature = manager.GetPageFeature(k)
                Assert.Equal(k, Sheet(feature))
                Assert.Equal(k, manager.GetPageNumber(feature))
            Next
            ' A feature of the lakes layer is not in the index layer, so its page number is 0 or
            ' less.
            Dim lake = f.Layer("lakes").FeatureClass.GetFeature(1)
            Assert.True(manager.GetPageNumber(lake) <= 0)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PageRulesFeatureOrderDefinitionQueryAndCopiedIndexLayer()
        Using f As New Fixture()
            Dim manager = f.Manager()
            ' The index layer copied as the page selection dialog copies it: its features are still pages.
            Dim copy = CType(New ObjectCopy().Copy(manager.IndexLayer), IFeatureLayer)
            Dim copied = copy.FeatureClass.GetFeature(0)
            Assert.Equal(3, manager.GetPageNumber(copied))

            Dim props = f.Props(f.Frame, "MapSeriesProperties")
            ' "<None>" drops the order field, so pages fall back to feature order; the definition
            ' query removes SHEET 4 (x = 20), leaving SHEET 3, 1, 2 for pages 1 to 3.
            CType(props, IPropertySet).SetProperty("PageOrderFieldName", "<None>")
            CType(f.Layer("sheets"), IFeatureLayerDefinition).DefinitionExpression = "SHEET <> 4"
            ' Reset and SetMapFrame make the manager take up the edited properties and the
            ' filtered layer.
            manager.Reset()
            manager.SetMapFrame(f.Frame)
            Assert.Equal({3, 1, 2}, Enumerable.Range(1, manager.PageCount).Select(Function(k) Sheet(manager.GetPageFeature(k))))
            ' Feature 2 is the sheet with SHEET 4, which the definition query hides, so it has
            ' page number 0.
            Assert.Equal(0, manager.GetPageNumber(f.Layer("sheets").FeatureClass.GetFeature(2)))

            ' No layer is named "roads": CanDrawPages is False at once, rebuilding reports exactly
            ' one message, and PageCount then throws.
            CType(props, IPropertySet).SetProperty("IndexLayerName", "roads")
            Assert.False(manager.CanDrawPages(f.Frame))
            manager.Reset()
            manager.SetMapFrame(f.Frame)
            Assert.Contains("Index layer 'roads' not found", Assert.Single(f.Messages))
            Assert.ThrowsAny(Of Exception)(Sub() manager.PageCount.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub SetMapToPageNumberPutsTheExtentAroundThePageFeature()
        Using f As New Fixture()
            Dim manager = f.Manager()
            Dim view = CType(f.Frame.Map, IActiveView)
            manager.SetMapToPageNumber(2, DayKey())
            ' Page 2 is the sheet at x = 30; a margin of 10 % on each side gives 29..41 x -1..11, grown to the frame's shape.
            Dim e = view.Extent
            Assert.Equal(35.0, (e.XMin + e.XMax) / 2, 6)
            Assert.Equal(5.0, (e.YMin + e.YMax) / 2, 6)
            ' Only the smaller side is fixed at 12 (a sheet of 10 plus 1 on each side); the other
            ' side is widened to the frame's shape.
            Assert.Equal(12.0, Math.Min(e.Width, e.Height), 6)

            Dim props = f.Props(f.Frame, "MapSeriesProperties")
            ' ExtentType 1 with FixedScale centres the map on page 1's sheet (x = 10..20, centre
            ' 15) at scale 50000; SetMapFrame is called again so the manager reads the change.
            CType(props, IPropertySet).SetProperty("ExtentType", 1)
            CType(props, IPropertySet).SetProperty("FixedScale", 50000.0)
            manager.SetMapFrame(f.Frame)
            manager.SetMapToPageNumber(1, DayKey())
            e = view.Extent
            Assert.Equal(15.0, (e.XMin + e.XMax) / 2, 6)
            Assert.Equal(50000.0, f.Frame.Map.MapScale, 3)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub WrongKeyOrPageOutOfRangeChangesNothingAndSaysSo()
        Using f As New Fixture()
            Dim manager = f.Manager()
            Dim view = CType(f.Frame.Map, IActiveView)
            manager.SetMapToPageNumber(1, DayKey())
            ' The extent after page 1 is the baseline that no failing call below may change.
            Dim before = Coords(view.Extent)
            Dim yesterday As New CDkey() With {.Modulus = 609}
            Dim oldKey = yesterday.MakeKeyCode(DateAdd(DateInterval.Day, -1, Today), Today, "MLCLML28H83F")
            ' Each tuple is page, key and expected message: a stale or empty key with the valid
            ' page 3 fails on the key, and pages 0 and 5 fall outside 1..4 even with today's key.
            For Each attempt In {(3, oldKey, "Error communicating"), (3, "", "Error communicating"), (0, DayKey(), "Page number out of range"), (5, DayKey(), "Page number out of range")}
                ' Cleared on each pass so that Single sees only this attempt's message.
                f.Messages.Clear()
                manager.SetMapToPageNumber(attempt.Item1, attempt.Item2)
                Assert.Contains(attempt.Item3, Assert.Single(f.Messages))
                Assert.Equal(before, Coords(view.Extent))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PropertiesAppliedInTheHostsPropertySheetAreWhatTheManagerReads()
        Using f As New Fixture()
            CType(f.App.MxDocument.PageLayout, IGraphicsContainerSelect).SelectElement(CType(f.Frame, IElement))
            ' The answer checks that the sheet holds exactly one page, a MapSeriesPropertyPage,
            ' and that its grid shows the fixture's SHEET before changing values, all given as
            ' strings.
            ComPropertySheet.Answer = Function(sheet)
                                          Dim page = Assert.IsType(Of MapSeriesPropertyPage)(Assert.Single(sheet.Pages))
                                          Dim grid = page.Controls.OfType(Of PropertySetGrid)().Single()
                                          Assert.Equal("SHEET", grid.Value("PageOrderFieldName"))
                                          grid.Value("PageOrderFieldName") = "<None>"
                                          grid.Value("StartingPage") = "5"
                                          grid.Value("DefaultPage") = "2"
                                          Return DialogResult.OK
                                      End Function
            Assert.True(f.App.EditSelectedElementProperties())
            Dim manager = f.Manager()
            ' The string values come back as integers; with no order field, page 2 is the second
            ' feature, the sheet at x = 10 whose SHEET is 1.
            Assert.Equal(5, manager.StartingPage)
            Assert.Equal(2, manager.DefaultPage)
            Assert.Equal(1, Sheet(manager.GetPageFeature(2)))

            ' A value that is none of the property's type is refused and nothing is stored.
            ComPropertySheet.Answer = Function(sheet)
                                          ' "five" cannot be read as the property's type, so a
                                          ' single message quotes it and StartingPage keeps 5.
                                          CType(sheet.Pages(0), Control).Controls.OfType(Of PropertySetGrid)().Single().Value("StartingPage") = "five"
                                          Return DialogResult.OK
                                      End Function
            f.App.EditSelectedElementProperties()
            Assert.Contains("'five'", Assert.Single(f.Messages))
            Assert.Equal(5, f.Manager().StartingPage)
        End Using
    End Sub

    <Fact>
    Public Sub FrameWithoutPropertiesIsNoMapSeriesFrame()
        Using f As New Fixture(makeSeries:=False)
            Dim manager As New FENDEVEXMapSeriesManager()
            ' Without series properties the frame is not a series frame, cannot draw pages, the
            ' property page does not apply to it, and the host's sheet returns False.
            Assert.False(manager.IsMapSeriesFrame(f.Frame))
            Assert.False(manager.CanDrawPages(f.Frame))
            Dim objects As New ESRI.ArcGIS.esriSystem.Set()
            objects.Add(f.Frame)
            Assert.False(New MapSeriesPropertyPage().Applies(objects))
            CType(f.App.MxDocument.PageLayout, IGraphicsContainerSelect).SelectElement(CType(f.Frame, IElement))
            Assert.False(f.App.EditSelectedElementProperties())

            ' Default properties alone make the frame a series frame; removing them undoes that.
            manager.AddSeriesProperties(f.Frame, manager.MakeSeriesProperties())
            Assert.True(manager.IsMapSeriesFrame(f.Frame))
            manager.RemoveSeriesProperties(f.Frame)
            Assert.False(manager.IsMapSeriesFrame(f.Frame))
        End Using
    End Sub

    ''' <summary>A series template's pages are its map series frame's pages (BriteZa's store, the template held by
    ''' a document that already has it), up to the last page the series reaches; its default page is the series'.</summary>
    <Fact>
    Public Sub SeriesTemplatePagesAreTheMapSeriesPages()
        Using f As New Fixture()
            ' The document is saved with the series store's stream and opened again, so BriteZa's
            ' manager reads its template from the opened document.
            Dim file As New DocumentFile() With {.PageLayout = CType(f.App.MxDocument.PageLayout, PageLayout), .FocusMap = f.Frame.Map}
            file.Maps.Add(file.FocusMap)
            file.Streams("FENDEVEXSeries") = LayoutTests.LayoutStream("SeriesLayout", {"Sheets"}, {file.PageLayout})
            Dim doc = System.IO.Path.Combine(f.Folder, "template.mxd")
            file.Save(doc)
            f.App.OpenDocument(doc)
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            ' The template's map series frame is the one frame inside it that carries series
            ' properties.
            Dim frame = CType(series.Template("SeriesLayout1"), ViewBase).Elements.OfType(Of IMapFrame)().Single(Function(fr) New FENDEVEXMapSeriesManager().IsMapSeriesFrame(fr))
            f.Props(frame, "MapSeriesProperties").SetProperty("StartingPage", 3)

            ' Four sheets starting at page 3 reach page 6, so the template has six pages, and a
            ' limit of 2 returns only the first two names.
            Assert.Equal(6, series.TemplatePageCount("SeriesLayout1"))
            Assert.Equal({"Page 1 (1)", "Page 2 (2)"}, series.PartialTemplatePageNames("SeriesLayout1", 2).Cast(Of String)())
            Assert.Equal(6, series.TemplatePageNames("SeriesLayout1").Count)
            ' The default page set through the series layout manager is stored in the frame's
            ' properties, so a new manager on that frame reads 4.
            series.SetTemplateDefaultPage("SeriesLayout1", 4)
            Assert.Equal(4, series.TemplateDefaultPage("SeriesLayout1"))
            Dim manager As New FENDEVEXMapSeriesManager()
            manager.SetMapFrame(frame)
            Assert.Equal(4, manager.DefaultPage)
        End Using
    End Sub

End Class
