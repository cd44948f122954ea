''' <summary>
''' The dynamic legend and the legend symbol labeler over a map series of four square sheets (x = 0, 10, 20, 30):
''' lakes on sheets 1 and 3, a well on sheet 2, a road on sheet 4.
''' </summary>
Public Class LegendTests

    ''' <summary>
    ''' Test host for the legend tests. Its constructor writes four shapefiles into the inherited
    ''' Folder and adds them through App. It makes Frame a map series over "sheets" and puts a
    ''' dynamic legend on the page layout. The inherited Messages collects what the code under test
    ''' reports, so most tests end by asserting it is empty.
    ''' </summary>
    Private Class Fixture
        Inherits MapSeriesTests.HostFixture
        Public ReadOnly Frame As IMapFrame
        Public ReadOnly Legend As IGroupElement

        ''' <summary>A started host with a map series frame over "sheets" and a dynamic legend made as NewDynamicLegend makes it.</summary>
        Public Sub New()
            Frame = App.InsertDataFrame()
            ' The legend finds its series frame by this name. Setting MapSeriesFrameName to
            ' "Sheets Frame" lets the legend draw, while "Roads Frame" does not.
            CType(Frame, IElementProperties).Name = "Sheets Frame"
            Dim gf As New GeometryFactory()
            ' Sheet i covers x from 10i to 10i + 10 and y from 0 to 10, so sheet 2, for example,
            ' spans x 10 to 20.
            Write("sheets", Enumerable.Range(0, 4).Select(Function(i) Square(gf, i * 10, 10)), {"A", "B", "C", "D"})
            ' The first two lakes lie in sheet 1 (x 2–4 and 6–8) and the last two in sheet 3 (x
            ' 22–24 and 26–28). Both of sheet 3's lakes are named "Loch", and the labeler test
            ' expects that name only once.
            Write("lakes", {Square(gf, 2, 2), Square(gf, 6, 2), Square(gf, 22, 2), Square(gf, 26, 2)}, {"Mere", "Tarn", "Loch", "Loch"})
            ' The point at x 15 lies only in sheet 2.
            Write("wells", {gf.CreatePoint(New Coordinate(15, 5))}, {"Deep"})
            ' The road from x 32 to 38 lies only in sheet 4.
            Write("roads", {gf.CreateLineString({New Coordinate(32, 5), New Coordinate(38, 5)})}, {"North"})
            Dim series As New FENDEVEXMapSeriesManager()
            Dim props = series.MakeSeriesProperties()
            props.SetProperty("IndexLayerName", "sheets")
            ' No page order field is set, and the tests expect page k to show what lies on the
            ' k-th sheet written above.
            series.AddSeriesProperties(Frame, props)
            Legend = NewDynamicLegend()
        End Sub

        ''' <summary>
        ''' The ring is closed by repeating its first point, and every square rests on y = 0. For
        ''' example, Square(gf, 22, 2) spans (22, 0) to (24, 2).
        ''' </summary>
        Private Shared Function Square(gf As GeometryFactory, x As Double, size As Double) As Geometry
            Return gf.CreatePolygon({New Coordinate(x, 0), New Coordinate(x, size), New Coordinate(x + size, size), New Coordinate(x + size, 0), New Coordinate(x, 0)})
        End Function

        ''' <summary>
        ''' Gives each shape one feature with a single NAME attribute, taken from names at the same
        ''' position, so names needs an entry for every shape. The tests then find the layer by the
        ''' file's base name.
        ''' </summary>
        Private Sub Write(name As String, shapes As IEnumerable(Of Geometry), names As String())
            Dim features = shapes.Select(Function(g, i) CType(New NetTopologySuite.Features.Feature(g, New AttributesTable(New Dictionary(Of String, Object) From {{"NAME", names(i)}})), NetTopologySuite.Features.IFeature)).ToList()
            Dim shp = System.IO.Path.Combine(Folder, name & ".shp")
            Shapefile.WriteAllFeatures(features, shp)
            App.AddShapefile(shp)
        End Sub

        ''' <summary>The group NewDynamicLegend adds: a 5 x 5 placeholder rectangle in a named group with the legend's defaults.</summary>
        Private Function NewDynamicLegend() As IGroupElement
            ' The rectangle fixes the legend's box. The layout test checks that the group still
            ' spans 1,1 to 6,6 after a refresh has filled it.
            Dim rectangle As New RectangleElement() With {.Name = "MLCFRAMEENVELOPE"}
            Dim box As New ESRI.ArcGIS.Geometry.Envelope()
            box.PutCoords(1, 1, 6, 6)
            rectangle.Geometry = box
            Dim group As New GroupElement() With {.Name = "Dynamic Legend 1", .AutoTransform = False, .DraftMode = True}
            group.AddElement(rectangle)
            Dim manager As New FENDEVEXDynamicLegendManager()
            manager.AddDynamicLegendProperties(group, manager.MakeDynamicLegendProperties())
            CType(App.MxDocument.PageLayout, IGraphicsContainer).AddElement(group, 0)
            Return group
        End Function

        ''' <summary>
        ''' Only the top-level feature layers of Frame's map are searched, and Single throws unless
        ''' exactly one of them bears the name.
        ''' </summary>
        Public Function Layer(name As String) As IGeoFeatureLayer
            Dim map = Frame.Map
            Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i)).OfType(Of IGeoFeatureLayer)().Single(Function(l) l.Name = name)
        End Function

        ''' <summary>
        ''' Returns the set stored on the group, so a test can change its keys in place and the next
        ''' manager call sees them.
        ''' </summary>
        Public Function LegendProperties() As IPropertySet
            Return Props(Legend, "DynamicLegendProperties")
        End Function

        ''' <summary>The legend drawn for a page as the renderer draws it: a new manager, the element set, the page refreshed.</summary>
        Public Sub RefreshLegend(page As Integer)
            Dim manager As New FENDEVEXDynamicLegendManager()
            manager.SetDynamicLegendElement(Legend)
            manager.RefreshLegend(page)
        End Sub

        ''' <summary>The legend's entries: the text of each text element in the group, top down.</summary>
        Public Function Entries() As String()
            ' Patches are line, fill or marker elements, so they drop out here and leave only the
            ' row labels.
            Return Members().OfType(Of ITextElement)().Select(Function(t) t.Text).ToArray()
        End Function

        Public Function Members() As IEnumerable(Of IElement)
            Return Enumerable.Range(0, Legend.ElementCount).Select(Function(i) Legend.Element(i))
        End Function
    End Class

    ''' <summary>The page's area as the renderer gives it to the labeler for a layer using the map series polygon.</summary>
    Private Shared Function PageArea(f As Fixture, page As Integer) As IGeometry
        ' A fresh series manager is pointed at Frame before the page's feature is asked for.
        ' ShapeCopy gives the labeler its own geometry rather than the feature's shape.
        Dim series As New FENDEVEXMapSeriesManager()
        series.SetMapFrame(f.Frame)
        Return series.GetPageFeature(page).ShapeCopy
    End Function

    ''' <summary>Labeler settings stored on a layer in a property-set extension, as IsAutoRefreshedLegend reads them.</summary>
    Private Shared Function AddLabelerProperties(layer As ILayer, expression As String, Optional polygonExtent As Boolean = True) As IPropertySet
        ' The settings sit three levels deep: the extension set holds "SelriNexProperties", which
        ' holds "LegendLabelerProperties", which holds these keys. The inner set is returned so a
        ' test can later change a key and see the labeler follow.
        Dim settings As New PropertySet()
        settings.SetProperty("Version", 1)
        settings.SetProperty("AutoRefreshLegend", True)
        settings.SetProperty("LabelExpression", expression)
        settings.SetProperty("UseMapSeriesPolygonExtent", polygonExtent)
        Dim selriNex As New PropertySet()
        selriNex.SetProperty("LegendLabelerProperties", settings)
        Dim extension As New PropertySet()
        extension.SetProperty("SelriNexProperties", selriNex)
        CType(layer, ILayerExtensions).AddExtension(extension)
        Return settings
    End Function

    ''' <summary>
    ''' A simple renderer has one legend group with one class, so this is the label the legend shows
    ''' for the layer.
    ''' </summary>
    Private Shared Function Label(layer As IGeoFeatureLayer) As String
        Return CType(layer.Renderer, ILegendInfo).LegendGroup(0).Class(0).Label
    End Function

    <Fact>
    Public Sub DynamicLegendListsTheLayersWithFeaturesOnEachPage()
        Using f As New Fixture()
            ' "sheets" is listed on each page because the page's own sheet lies on it. The other
            ' entry is the layer whose feature falls on that sheet.
            Dim expected = {
                ({"lakes", "sheets"}),
                ({"wells", "sheets"}),
                ({"lakes", "sheets"}),
                ({"roads", "sheets"})}
            For k = 1 To 4
                f.RefreshLegend(k)
                Assert.Equal(expected(k - 1), f.Entries())
            Next
            ' Each entry has a patch of its layer's symbol, the rows inside the legend's box.
            Dim patch = f.Members().OfType(Of ILineElement)().Single()
            Assert.Same(CType(f.Layer("roads").Renderer, ISimpleRenderer).Symbol, patch.Symbol)
            ' Exactly one fill patch uses the sheets symbol on page 4, since no lake lies there.
            Assert.Single(f.Members().OfType(Of IFillShapeElement)().Where(Function(p) p.Symbol Is CType(f.Layer("sheets").Renderer, ISimpleRenderer).Symbol))
            Dim bounds = CType(f.Legend, IElement).Geometry.Envelope
            Assert.Equal({1.0, 1.0, 6.0, 6.0}, {bounds.XMin, bounds.YMin, bounds.XMax, bounds.YMax})
            f.RefreshLegend(2)
            Assert.IsAssignableFrom(Of IMarkerElement)(f.Members().First(Function(m) TypeOf m Is IMarkerElement))
            ' Page 2 gives five elements: the placeholder rectangle, plus a text and a patch each
            ' for wells and sheets.
            Assert.Equal(5, f.Legend.ElementCount)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DynamicLegendRulesDefaultPageHiddenLayersDefinitionQueryAndClassLabels()
        Using f As New Fixture()
            ' With DefaultPage 4, refreshing page 0 draws page 4, which shows the road and its
            ' sheet.
            f.Props(f.Frame, "MapSeriesProperties").SetProperty("DefaultPage", 4)
            f.RefreshLegend(0)
            Assert.Equal({"roads", "sheets"}, f.Entries())

            f.Layer("sheets").Visible = False
            ' The query drops both "Loch" lakes, so page 3 loses its lakes while page 1 keeps Mere
            ' and Tarn.
            CType(f.Layer("lakes"), IFeatureLayerDefinition).DefinitionExpression = "NAME <> 'Loch'"
            ' Once the class has a label, the entry shows that label instead of the layer name.
            CType(f.Layer("lakes").Renderer, ISimpleRenderer).Label = "Lakes"
            f.RefreshLegend(1)
            Assert.Equal({"Lakes"}, f.Entries())
            f.RefreshLegend(3)
            ' Page 3 is left with nothing: sheets is hidden and its lakes are filtered out, so
            ' only the placeholder rectangle remains.
            Assert.Empty(f.Entries())
            Assert.Equal(1, f.Legend.ElementCount)
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub DynamicLegendOfAnUnknownFrameOrPageChangesNothingAndSaysSo()
        Using f As New Fixture()
            f.RefreshLegend(2)
            ' There are four sheets, so page 5 is out of range and the legend keeps page 2's
            ' entries.
            f.RefreshLegend(5)
            Assert.Contains("Page number out of range", Assert.Single(f.Messages))
            Assert.Equal({"wells", "sheets"}, f.Entries())

            Dim manager As New FENDEVEXDynamicLegendManager()
            f.LegendProperties().SetProperty("MapSeriesFrameName", "Sheets Frame")
            Assert.True(manager.CanDrawDynamicLegend(f.Legend))
            f.LegendProperties().SetProperty("MapSeriesFrameName", "Roads Frame")
            Assert.False(manager.CanDrawDynamicLegend(f.Legend))
            f.Messages.Clear()
            f.RefreshLegend(1)
            Assert.Contains("'Roads Frame' not found", Assert.Single(f.Messages))
            Assert.Equal({"wells", "sheets"}, f.Entries())

            f.Messages.Clear()
            ' This manager never had SetDynamicLegendElement called, so it has no legend to
            ' refresh.
            manager.RefreshLegend(1)
            Assert.Contains("has not been set", Assert.Single(f.Messages))
        End Using
    End Sub

    <Fact>
    Public Sub DynamicLegendPropertiesAreAddedFoundAndRemoved()
        Using f As New Fixture()
            Dim manager As New FENDEVEXDynamicLegendManager()
            ' The group is never put on the layout, so the stored properties alone decide these
            ' answers.
            Dim group As New GroupElement()
            Assert.False(manager.IsDynamicLegendElement(group))
            Assert.False(manager.CanDrawDynamicLegend(group))
            Dim props = manager.MakeDynamicLegendProperties()
            props.SetProperty("MapSeriesFrameName", "Roads Frame")
            manager.AddDynamicLegendProperties(group, props)
            ' Adding again overwrites.
            manager.AddDynamicLegendProperties(group, manager.MakeDynamicLegendProperties())
            Assert.True(manager.IsDynamicLegendElement(group))
            Assert.True(manager.CanDrawDynamicLegend(group))
            manager.RemoveDynamicLegendProperties(group)
            Assert.False(manager.IsDynamicLegendElement(group))
            ' Removal takes only the legend's entry; the outer "SelriNexProperties" set stays on
            ' the element.
            Assert.True(TypeOf CType(CType(group, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties") Is IPropertySet)
            ' With no map series frame in the layout there is nothing to follow.
            Call New FENDEVEXMapSeriesManager().RemoveSeriesProperties(f.Frame)
            Assert.False(manager.CanDrawDynamicLegend(f.Legend))
        End Using
    End Sub

    <Fact>
    Public Sub LabelerLabelsTheLegendWithTheFeaturesInsideEachPage()
        Using f As New Fixture()
            Dim lakes = f.Layer("lakes")
            AddLabelerProperties(lakes, "Lake [NAME]")
            Dim labeler As FENDEVEXLegendSymbolLabeler
            ' Page 1 joins its two lake labels with ", " in feature order. Pages 2 and 4 have no
            ' lakes and give an empty label. Page 3's two "Loch" lakes give a single entry.
            Dim expected = {"Lake Mere, Lake Tarn", "", "Lake Loch", ""}
            For k = 1 To 4
                ' A fresh labeler is made for each page, so no labels carry over from the last
                ' one.
                labeler = New FENDEVEXLegendSymbolLabeler()
                Assert.True(labeler.IsAutoRefreshedLegend(lakes))
                Assert.True(labeler.IsUsingMapSeriesPolygonExtent(lakes))
                labeler.ShowMessages = False
                ' MakeLabels returns True on pages without lakes too; there the empty label is a
                ' result, not a failure.
                Assert.True(labeler.MakeLabels(lakes, labeler.LabelExpression(lakes), PageArea(f, k)))
                labeler.SetLabels(lakes)
                Assert.Equal(expected(k - 1), Label(lakes))
                ' The dynamic legend shows the label the labeler put on the class.
                If k = 1 Then
                    f.RefreshLegend(1)
                    Assert.Equal({"Lake Mere, Lake Tarn", "sheets"}, f.Entries())
                End If
            Next
            Assert.Empty(f.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub LabelerSettingsAreFoundOnTheLayerAndGoneWithTheirExtension()
        Using f As New Fixture()
            Dim labeler As New FENDEVEXLegendSymbolLabeler()
            Dim wells = f.Layer("wells")
            Assert.False(labeler.IsAutoRefreshedLegend(wells))
            Assert.Equal("", labeler.LabelExpression(wells))
            Assert.False(labeler.IsUsingMapSeriesPolygonExtent(wells))
            ' A property-set extension of another kind comes first and is passed over.
            Dim other As New PropertySet()
            other.SetProperty("SelriNexUniqueID", "{1}")
            CType(wells, ILayerExtensions).AddExtension(other)
            Dim settings = AddLabelerProperties(wells, "[NAME]", polygonExtent:=False)
            Assert.True(labeler.IsAutoRefreshedLegend(wells))
            Assert.Equal("[NAME]", labeler.LabelExpression(wells))
            Assert.False(labeler.IsUsingMapSeriesPolygonExtent(wells))
            settings.SetProperty("AutoRefreshLegend", False)
            Assert.False(labeler.IsAutoRefreshedLegend(wells))
            CType(wells, ILayerExtensions).RemoveExtension(1)
            Assert.Equal("", labeler.LabelExpression(wells))
        End Using
    End Sub

    ''' <summary>
    ''' Tools' Legend Labeler puts labeler settings, edited on its page, on the feature layer selected in the TOC, and the
    ''' pages relabel its legend (inside a group layer as well); Edit's item removes them after asking. With no layer
    ''' selected both say so.
    ''' </summary>
    <Fact>
    Public Sub LegendLabelerCommandsPutSettingsOnTheSelectedLayerAndRemoveThem()
        Using f As New Fixture(), d As New Answers()
            Dim lakes = f.Layer("lakes")
            Dim labeler As New FENDEVEXLegendSymbolLabeler()
            ' With no layer selected, each command only shows "Select a Layer"; these are the
            ' first two captions checked at the end.
            Click(f.App, "FENDEVEXLegendLabeler.LegendLabeler")
            Click(f.App, "FENDEVEXLegendLabeler.DeleteLegendLabelerProperties")
            f.App.MxDocument.SelectedLayer = lakes
            ' The function plays the user's part: it expects a single page, types the expression
            ' into its grid and confirms.
            ComPropertySheet.Answer = Function(sheet)
                                          CType(Assert.Single(sheet.Pages), Control).Controls.OfType(Of PropertySetGrid)().Single().Value("LabelExpression") = "Lake [NAME]"
                                          Return DialogResult.OK
                                      End Function
            Try
                Click(f.App, "FENDEVEXLegendLabeler.LegendLabeler")
            Finally
                ComPropertySheet.Answer = Nothing
            End Try
            Assert.True(labeler.IsAutoRefreshedLegend(lakes))
            Dim renderer As New VelteTro.FENDEVEXPageRenderer()
            renderer.SetPageLayout(f.App.MxDocument.PageLayout)
            ' Pages 1 and 3 hold the lakes, and SetLayoutToPage relabels the layer for each.
            For Each page In {(1, "Lake Mere, Lake Tarn"), (3, "Lake Loch")}
                renderer.SetLayoutToPage(page.Item1)
                Assert.Equal(page.Item2, Label(lakes))
            Next
            ' Moved into a group layer, it is relabelled all the same.
            Dim group As New GroupLayer()
            f.Frame.Map.DeleteLayer(lakes)
            group.Add(lakes)
            f.Frame.Map.AddLayer(group)
            ' The page layout is set again after the map's layers changed, and the nested layer is
            ' still relabelled.
            renderer.SetPageLayout(f.App.MxDocument.PageLayout)
            renderer.SetLayoutToPage(1)
            Assert.Equal("Lake Mere, Lake Tarn", Label(lakes))

            ' This command's question is the third caption, and the settings are gone afterwards.
            Click(f.App, "FENDEVEXLegendLabeler.DeleteLegendLabelerProperties")
            Assert.False(labeler.IsAutoRefreshedLegend(lakes))
            Assert.Equal("", labeler.LabelExpression(lakes))
            Assert.Equal({"Select a Layer", "Select a Layer", "Remove Legend Labeler Properties?"}, d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    <Fact>
    Public Sub LabelerErrorsLeaveTheLabelsAndAreShownOnlyWhenAsked()
        Using f As New Fixture()
            Dim lakes = f.Layer("lakes")
            CType(lakes.Renderer, ISimpleRenderer).Label = "Lakes"
            Dim labeler As New FENDEVEXLegendSymbolLabeler()
            ' DEPTH is not a field of lakes, so no labels are made and one message is shown.
            Assert.False(labeler.MakeLabels(lakes, "[DEPTH]", PageArea(f, 1)))
            Assert.Single(f.Messages)
            ' Setting labels after a failed make reports that none were made and keeps the class
            ' label "Lakes".
            labeler.SetLabels(lakes)
            Assert.Contains("No labels have been made for layer 'lakes'", f.Messages(1))
            Assert.Equal("Lakes", Label(lakes))

            f.Messages.Clear()
            labeler.ShowMessages = False
            Assert.False(labeler.MakeLabels(lakes, "[NAME", PageArea(f, 1)))
            ' Labels made for wells do not reach lakes, which keeps "Lakes".
            Assert.True(labeler.MakeLabels(f.Layer("wells"), "[NAME]", PageArea(f, 2)))
            labeler.SetLabels(lakes)
            Assert.Equal("Lakes", Label(lakes))
            Assert.Empty(f.Messages)
        End Using
    End Sub

End Class
