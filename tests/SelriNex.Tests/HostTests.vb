''' <summary>The host stand-in started in this process: the product's menus, and a document saved and reopened.</summary>
Public Class HostTests

    ''' <summary>The toolbar's menus as RaldeTia adds them: ProgIDs in order, "|" where a group begins.</summary>
    Private Shared ReadOnly ExpectedMenus As String(,) = {
        {"Layout", "VelteTro.PreviewPages VelteTro.Print VelteTro.Export"},
        {"Edit", "VelteTro.CnvToSeriesMap VelteTro.CnvToThematicMap VelteTro.CnvToLocatorMap VelteTro.CnvToKeyMap VelteTro.CnvToSeriesText VelteTro.CnvToGeoText | " &
                 "VelteTro.DelSeriesMapProps VelteTro.DelThematicMapProps VelteTro.DelLocatorMapProps VelteTro.DelKeyMapProps VelteTro.DelDetailFrameProps " &
                 "VelteTro.DelSeriesTextProps VelteTro.DelGeoTextProps VelteTro.DelDynamicLegendProps VelteTro.DelPageIndexProps VelteTro.DelSeriesIndexProps " &
                 "FENDEVEXLegendLabeler.DeleteLegendLabelerProperties | VelteTro.CnvToAnchoredElement VelteTro.DelAnchorProps | VelteTro.EditSectionProperties"},
        {"View", "DormeNia.TOCCommand | VelteTro.RefreshLayout VelteTro.RefreshTOC | VelteTro.ActivateLayout"},
        {"Insert", "VelteTro.NewSeriesMap VelteTro.NewThematicMap VelteTro.NewLocatorMap VelteTro.NewKeyMap VelteTro.NewDetailFrame VelteTro.NewSeriesText " &
                   "VelteTro.NewGeoText VelteTro.NewDynamicLegend VelteTro.NewPageIndex VelteTro.NewSeriesIndex"},
        {"Tools", "FENDEVEXWizards.BookWizardCommand FENDEVEXWizards.GridWizardCommand FENDEVEXWizards.IndexingWizardCommand FENDEVEXLegendLabeler.LegendLabeler | " &
                  "VelteTro.CopyLayers VelteTro.ReplaceTextInLayouts | VelteTro.MergePDFs VelteTro.RemoveAllObjects VelteTro.ReplacePathsInLayouts | VelteTro.Register"},
        {"Help", "VelteTro.Help | VelteTro.About"}}

    ''' <summary>
    ''' Starts the host, reads the product menus from its main form and compares them with
    ''' ExpectedMenus, row by row.
    ''' </summary>
    <Fact>
    Public Sub HostBuildsTheToolbarMenusWithTheirItemsAndSeparators()
        ' The host runs in this process, and Shutdown sits in Finally so that a failed assertion
        ' still stops it.
        Dim app = MxApplication.Start()
        Try
            Dim menus = app.MainForm.ProductMenus
            ' A two-dimensional array cannot be enumerated by rows, so the indexes 0 to 5 pick the
            ' first column; the six captions must come in this order.
            Assert.Equal(Enumerable.Range(0, 6).Select(Function(i) ExpectedMenus(i, 0)), menus.Select(Function(m) m.Text))
            For i = 0 To 5
                Dim items = menus(i).DropDownItems.Cast(Of ToolStripItem)().ToList()
                ' Each item is written as its Name, and each separator as "|", joined by single
                ' spaces, so order and group starts must both match; the View menu, for instance,
                ' must give "DormeNia.TOCCommand | VelteTro.RefreshLayout VelteTro.RefreshTOC |
                ' VelteTro.ActivateLayout".
                Assert.Equal(ExpectedMenus(i, 1), String.Join(" ", items.Select(Function(it) If(TypeOf it Is ToolStripSeparator, "|", it.Name))))
                ' Separators drop out through OfType, and only items whose Name
                ' Components.FindType does not resolve to a type are checked here.
                For Each item In items.OfType(Of ToolStripMenuItem)().Where(Function(it) Components.FindType(it.Name) Is Nothing)
                    ' Each such item must be disabled and captioned with its own ProgID; the name
                    ' is passed as the assertion message so a failure says which item broke.
                    Assert.False(item.Enabled, item.Name)
                    Assert.Equal(item.Name, item.Text)
                Next
            Next
        Finally
            app.Shutdown()
        End Try
    End Sub

    <Fact>
    Public Sub DocumentWithDataFrameLayerAndTextSavesAndReopensWhole()
        ' The folder is unique to this test and is deleted with all its files in Finally.
        Dim folder = LayoutTests.NewFolder()
        Dim app = MxApplication.Start()
        Try
            Dim shp = WriteParcels(folder)
            ' The map of this inserted frame is the one the later assertions look up as "New Data
            ' Frame", holding the shapefile's layer.
            Dim frame = app.InsertDataFrame()
            app.AddShapefile(shp)
            Dim text = app.InsertText("Parcels of the town")
            ' The property set is attached to the text element so the reopened element can prove
            ' its custom properties were saved too.
            Dim props As New PropertySet()
            props.SetProperty("SelriNexProperties", "kept")
            CType(text, IElementProperties).CustomProperty = props
            Dim doc = System.IO.Path.Combine(folder, "parcels.mxd")
            app.SaveDocument(doc)

            ' A new document must hold a single element, so nothing found after OpenDocument can
            ' be left over from before.
            app.NewDocument()
            Assert.Single(CType(app.MxDocument.PageLayout, ViewBase).Elements)

            app.OpenDocument(doc)
            Dim elements = CType(app.MxDocument.PageLayout, ViewBase).Elements
            Dim frames = elements.OfType(Of IMapFrame)().ToList()
            ' Two data frames are expected after reopening; the inserted one is told apart by its
            ' map's name.
            Assert.Equal(2, frames.Count)
            Dim map = frames.Single(Function(f) f.Map.Name = "New Data Frame").Map
            ' The frame's map and the document's map at index 1 must be the same object, not two
            ' loaded copies.
            Assert.Same(map, app.MxDocument.Maps.Item(1))
            Dim layer = Assert.IsAssignableFrom(Of IFeatureLayer)(Assert.Single(Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i))))
            Assert.Equal("parcels", layer.Name)
            ' WriteParcels writes three features; the filter argument is Nothing, so every feature
            ' is counted.
            Assert.Equal(3, layer.FeatureClass.FeatureCount(Nothing))
            Dim filter As New ESRI.ArcGIS.Geodatabase.QueryFilter() With {.WhereClause = """NAME"" = 'Mill'"}
            Dim mill = layer.FeatureClass.Search(filter, False).NextFeature()
            ' Mill is the square from x 0 with side 2, so its area is 2 × 2 = 4, compared to 6
            ' decimal places.
            Assert.Equal(4.0, CType(mill.Shape, ESRI.ArcGIS.Geometry.IArea).Area, 6)
            Dim reopened = Assert.Single(elements.OfType(Of ITextElement)())
            Assert.Equal("Parcels of the town", reopened.Text)
            Assert.Equal("kept", CType(CType(reopened, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties"))
        Finally
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>Three square parcels with a NAME field, written with the shapefile writer.</summary>
    Private Shared Function WriteParcels(folder As String) As String
        Dim gf As New GeometryFactory()
        Dim features As New List(Of NetTopologySuite.Features.IFeature)
        ' Each tuple is (name, left x, side), and every square sits on y = 0: Mill covers x 0 to
        ' 2, Church 3 to 4 and Farm 5 to 8, so none of them overlap.
        For Each p In {("Mill", 0.0, 2.0), ("Church", 3.0, 1.0), ("Farm", 5.0, 3.0)}
            Dim x = p.Item2, s = p.Item3
            ' The ring is closed by repeating its first coordinate; for Church it runs (3,0),
            ' (3,1), (4,1), (4,0), (3,0), giving an area of 1.
            Dim square = gf.CreatePolygon({New Coordinate(x, 0), New Coordinate(x, s), New Coordinate(x + s, s), New Coordinate(x + s, 0), New Coordinate(x, 0)})
            features.Add(New NetTopologySuite.Features.Feature(square, New AttributesTable(New Dictionary(Of String, Object) From {{"NAME", p.Item1}})))
        Next
        Dim shp = System.IO.Path.Combine(folder, "parcels.shp")
        ' The returned .shp path is the one AddShapefile is given.
        Shapefile.WriteAllFeatures(features, shp)
        Return shp
    End Function

End Class
