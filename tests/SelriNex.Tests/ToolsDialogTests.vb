''' <summary>
''' The Tools menu's dialogs of VelteTro (Copy Layers, Search and Replace Text, Replace Dataset Paths) as the
''' commands open them, on the TOC tests' document (page, series and book layouts); the dialogs are worked from the
''' message loop while they wait, their message boxes answered.
''' </summary>
Public Class ToolsDialogTests

    ''' <summary>Writes a shapefile of one square at x into the folder (made if missing).</summary>
    Private Shared Function WriteShapefile(folder As String, name As String, Optional x As Double = 0) As String
        Directory.CreateDirectory(folder)
        Return TocTests.WriteSquares(System.IO.Path.Combine(folder, name & ".shp"), {x}, 5, "ID", {1})
    End Function

    Private Shared Function FeatureLayerOf(shp As String) As FeatureLayer
        Return New FeatureLayer() With {.FeatureClass = New ESRI.ArcGIS.Geodatabase.FeatureClass(shp, New ESRI.ArcGIS.DataSourcesFile.ShapefileWorkspace(System.IO.Path.GetDirectoryName(shp)))}
    End Function

    Private Shared Function Layers(map As IMap) As String()
        Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i).Name).ToArray()
    End Function

    Private Shared Function FrameMap(layout As IPageLayout) As IMap
        Return CType(layout, ViewBase).Elements.OfType(Of IMapFrame)().Single().Map
    End Function

    ''' <summary>Checks the tree's node of the key (the dialog's AfterCheck handler runs as for a click).</summary>
    Private Shared Sub Check(tree As TreeView, key As String)
        tree.Nodes.Find(key, True).Single().Checked = True
    End Sub

    <Fact>
    Public Sub CopyLayersCopiesTheCheckedLayersIntoTheCheckedLayouts()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim roads = f.App.AddShapefile(WriteShapefile(System.IO.Path.Combine(f.Folder, "data"), "roads"))
            f.App.AddShapefile(WriteShapefile(System.IO.Path.Combine(f.Folder, "data"), "rivers"))
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmCopyPasteLayers)
                           Check(dialog.tvwLayers, "$$1")
                           Check(dialog.tvwLayouts, "PageLayout2")
                           Check(dialog.tvwLayouts, "SeriesLayout1")
                           dialog.optCopyPositionBottom.Checked = True
                           dialog.cmdCopy.PerformClick()
                           dialog.cmdCancel.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.CopyLayers")
            Assert.Equal({"Can't Undo", "Copy Layers"}, d.Captions)
            Assert.Empty(d.Errors)
            Assert.Equal({"roads"}, Layers(FrameMap(f.Pages.Layout("PageLayout2"))))
            Assert.Equal({"roads"}, Layers(FrameMap(f.Series.Template("SeriesLayout1"))))
            Assert.NotSame(roads, FrameMap(f.Pages.Layout("PageLayout2")).Layer(0))
            Assert.Same(f.Pages.Layout("PageLayout1"), f.App.MxDocument.PageLayout)
        End Using
    End Sub

    ''' <summary>
    ''' "Show Maps" lists each layout's maps under it and marks the active one, which is put back (mend: it is looked
    ''' up below the roots). Copied to only same-named maps, at the source's place, turned off: only the third page
    ''' layout (its map named as the focus map) gets a copy; the layout active at open gets none.
    ''' </summary>
    <Fact>
    Public Sub ShowMapsListsEachLayoutsMapsAndCopyKeepsToSameNamedMaps()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim data = System.IO.Path.Combine(f.Folder, "data")
            f.App.AddShapefile(WriteShapefile(data, "roads"))
            f.App.AddShapefile(WriteShapefile(data, "rivers"))
            Dim third = FrameMap(f.Pages.Layout("PageLayout3"))
            third.Name = "Overview map"
            third.AddLayer(New FeatureLayer() With {.FeatureClass = CType(f.App.MxDocument.FocusMap.Layer(0), IFeatureLayer).FeatureClass, .Name = "parks"})
            Dim shown As String() = Nothing
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmCopyPasteLayers)
                           dialog.chkShowDataFrames.CheckState = CheckState.Checked
                           shown = {"PageLayout2DATAFRAME0", "BookLayout1Section1Template1DATAFRAME0"}.Select(Function(k) dialog.tvwLayouts.Nodes.Find(k, True).Single().Text).Append(f.Toc.ActiveKey).ToArray()
                           Check(dialog.tvwLayers, "$$1")
                           Check(dialog.tvwLayouts, "PageLayouts")
                           dialog.chkCopySameDataFrameName.Checked = True
                           dialog.optCopyVisibilityOff.Checked = True
                           dialog.optCopyPositionRelative.Checked = True
                           dialog.cmdCopy.PerformClick()
                           dialog.cmdCancel.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.CopyLayers")
            Assert.Empty(d.Errors)
            Assert.Equal({"Detail map", "Sheet map", "PageLayout1"}, shown)
            third = FrameMap(f.Pages.Layout("PageLayout3"))
            Assert.Equal({"parks", "roads"}, Layers(third))
            Assert.False(third.Layer(1).Visible)
            Assert.Empty(Layers(FrameMap(f.Pages.Layout("PageLayout2"))))
            Assert.Equal({"rivers", "roads"}, Layers(f.App.MxDocument.FocusMap))
            Assert.Same(f.Pages.Layout("PageLayout1"), f.App.MxDocument.PageLayout)
        End Using
    End Sub

    ''' <summary>
    ''' Replace with the same data source asked for: the old layer inside a group is replaced at its place by a copy of
    ''' the source keeping its visibility, query and renderer; a same-named layer of another source stays.
    ''' </summary>
    <Fact>
    Public Sub ReplaceLayersMatchesInsideGroupsAndKeepsWhatIsAsked()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim roads = WriteShapefile(System.IO.Path.Combine(f.Folder, "data"), "roads")
            CType(f.App.AddShapefile(roads), IFeatureLayerDefinition).DefinitionExpression = "ID = 1"
            Dim old = FeatureLayerOf(roads)
            old.Visible = False
            old.DefinitionExpression = "ID > 0"
            old.Renderer = New SimpleRenderer() With {.Label = "old roads"}
            Dim group As New GroupLayer() With {.Name = "Transport"}
            group.Add(FeatureLayerOf(WriteShapefile(System.IO.Path.Combine(f.Folder, "data"), "rails")))
            group.Add(old)
            FrameMap(f.Pages.Layout("PageLayout2")).AddLayer(group)
            Dim other = FeatureLayerOf(WriteShapefile(System.IO.Path.Combine(f.Folder, "other"), "roads"))
            FrameMap(f.Series.Template("SeriesLayout1")).AddLayer(other)
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmCopyPasteLayers)
                           Check(dialog.tvwLayers, "$$0")
                           Check(dialog.tvwLayouts, "PageLayout2")
                           Check(dialog.tvwLayouts, "SeriesLayout1")
                           For Each c In {dialog.chkSameSource, dialog.chkKeepVisibility, dialog.chkKeepQuery, dialog.chkKeepLegend}
                               c.CheckState = CheckState.Checked
                           Next
                           dialog.cmdReplace.PerformClick()
                           dialog.cmdCancel.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.CopyLayers")
            Assert.Equal({"Can't Undo", "Search and Replace"}, d.Captions)
            Assert.Empty(d.Errors)
            group = CType(FrameMap(f.Pages.Layout("PageLayout2")).Layer(0), GroupLayer)
            Assert.Equal({"roads", "rails"}, Enumerable.Range(0, group.Count).Select(Function(i) group.Layer(i).Name))
            Dim replaced = CType(group.Layer(0), FeatureLayer)
            Assert.NotSame(old, replaced)
            Assert.Equal({"False", "ID > 0", "old roads"}, {replaced.Visible.ToString(), replaced.DefinitionExpression, CType(replaced.Renderer, ISimpleRenderer).Label})
            Assert.Equal(other.DataSourceName.NameString, CType(FrameMap(f.Series.Template("SeriesLayout1")).Layer(0), IDataLayer).DataSourceName.NameString)
        End Using
    End Sub

    ''' <summary>Sets up the Replace Text dialog: the layouts checked, the kinds of text, the texts and options.</summary>
    Private Shared Sub ReplaceText(dialog As VelteTro.frmReplaceText, layouts As String(), kinds As CheckBox(), search As String, replace As String, Optional options As CheckBox() = Nothing)
        For Each k In layouts
            Check(dialog.tvwLayouts, k)
        Next
        For Each c In {dialog.chkTextElements, dialog.chkDataFrames, dialog.chkLayers, dialog.chkLegendSymbols, dialog.chkMatchCase, dialog.chkMatchWord}
            c.CheckState = If(kinds.Concat(If(options, {})).Contains(c), CheckState.Checked, CheckState.Unchecked)
        Next
        dialog.txtSearch.Text = search
        dialog.txtReplace.Text = replace
        dialog.cmdReplace.PerformClick()
        dialog.cmdCancel.PerformClick()
    End Sub

    ''' <summary>
    ''' Search and Replace Text in the layouts checked (the shown one among them): text elements, data frame names,
    ''' layer names and legend labels, each containing the text in any case; the layout shown stays.
    ''' </summary>
    <Fact>
    Public Sub ReplaceTextChangesTextsFrameNamesLayersAndLegendLabels()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim sheet = f.Books.Template("BookLayout1Section1Template1")
            Dim frame = CType(sheet, ViewBase).Elements.OfType(Of IMapFrame)().Single()
            CType(frame, IElementProperties).Name = "Sheet frame"
            Dim layer = CType(frame.Map.Layer(0), FeatureLayer)
            layer.Renderer = New SimpleRenderer() With {.Label = "Map sheets"}
            f.App.InsertText("Sheet list")
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmReplaceText)
                           ReplaceText(dialog, {"PageLayout1", "BookLayout1Section1Template1"}, {dialog.chkTextElements, dialog.chkDataFrames, dialog.chkLayers, dialog.chkLegendSymbols}, "sheet", "Tile")
                       End Sub
            Click(f.App, "VelteTro.ReplaceTextInLayouts")
            Assert.Equal({"Can't Undo", "Search and Replace"}, d.Captions)
            Assert.Empty(d.Errors)
            sheet = f.Books.Template("BookLayout1Section1Template1")
            frame = CType(sheet, ViewBase).Elements.OfType(Of IMapFrame)().Single()
            layer = CType(frame.Map.Layer(0), FeatureLayer)
            Assert.Equal({"Tile", "Tile frame", "Tiles", "Map Tiles"}, {LayoutTests.Texts(sheet).Single(), CType(frame, IElementProperties).Name, layer.Name, CType(layer.Renderer, ISimpleRenderer).Label})
            Assert.Contains("Tile list", LayoutTests.Texts(f.App.MxDocument.PageLayout))
            Assert.Equal({"Key"}, LayoutTests.Texts(f.Books.Template("BookLayout1Section1Template3")))
            Assert.Same(f.Pages.Layout("PageLayout1"), f.App.MxDocument.PageLayout)
        End Using
    End Sub

    ''' <summary>
    ''' Match case leaves other cases alone; match full text changes only whole texts; kinds and layouts not checked
    ''' stay; Replace waits for a search text, a layout and a kind.
    ''' </summary>
    <Fact>
    Public Sub ReplaceTextMatchesCaseAndFullTextInTheCheckedKindsOnly()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim enabled As New List(Of Boolean)
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmReplaceText)
                           dialog.txtSearch.Text = "Sheet"
                           enabled.Add(dialog.cmdReplace.Enabled)
                           ReplaceText(dialog, {"BookLayout1Section1Template1"}, {dialog.chkTextElements, dialog.chkLayers}, "Sheet", "Tile", {dialog.chkMatchCase})
                       End Sub
            Click(f.App, "VelteTro.ReplaceTextInLayouts")
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmReplaceText)
                           ReplaceText(dialog, {"BookLayout1Section1Template2", "BookLayout1Section1Template3"}, {dialog.chkTextElements, dialog.chkLayers}, "KEY", "Legend", {dialog.chkMatchWord})
                       End Sub
            Click(f.App, "VelteTro.ReplaceTextInLayouts")
            Assert.Empty(d.Errors)
            Assert.Equal({False}, enabled)
            Dim templates = {1, 2, 3}.Select(Function(i) f.Books.Template("BookLayout1Section1Template" & i)).ToArray()
            Assert.Equal({"Tile", "Cover", "Legend"}, templates.Select(Function(t) LayoutTests.Texts(t).Single()))
            Assert.Equal({"sheets", "sheets"}, {templates(0), templates(2)}.Select(Function(t) FrameMap(t).Layer(0).Name))
        End Using
    End Sub

    ''' <summary>
    ''' Replace Dataset Paths over all layouts, in layers whose data are missing: the folders are listed (upper case,
    ''' once each); the layers of the moved folder, in the shown and in another layout, are read from the new one; a
    ''' layer whose file is not in the new folder takes the new path and stays without data.
    ''' </summary>
    <Fact>
    Public Sub ReplacePathsReconnectsLayersWhoseDataMoved()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim before = System.IO.Path.Combine(f.Folder, "Survey2019"), after = System.IO.Path.Combine(f.Folder, "Survey2024")
            f.App.AddShapefile(WriteShapefile(before, "roads"))
            f.App.AddShapefile(WriteShapefile(before, "parks"))
            FrameMap(f.Pages.Layout("PageLayout2")).AddLayer(FeatureLayerOf(WriteShapefile(before, "rivers", 10)))
            Dim doc = System.IO.Path.Combine(f.Folder, "moved.mxd")
            f.App.SaveDocument(doc)
            Directory.Move(before, after)
            For Each file In Directory.GetFiles(after, "parks.*")
                IO.File.Delete(file)
            Next
            f.App.OpenDocument(doc)
            Dim listed As String() = Nothing
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmReplacePaths)
                           dialog.OptSearchAll.Checked = True
                           dialog.CmdListCurrent.PerformClick()
                           listed = dialog.lstExistingPaths.Items.Cast(Of String)().ToArray()
                           dialog.txtSearchPath.Text = before
                           dialog.TxtReplacePath.Text = after
                           dialog.cmdOK.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.ReplacePathsInLayouts")
            Assert.Empty(d.Errors)
            Assert.Equal({f.Folder.ToUpper(), before.ToUpper()}, listed)
            Dim shown = f.App.MxDocument.FocusMap, other = FrameMap(f.Pages.Layout("PageLayout2"))
            Assert.Equal({"parks", "roads", "rivers"}, {shown.Layer(0), shown.Layer(1), other.Layer(0)}.Select(Function(l) l.Name))
            Assert.Equal({False, True, True}, {shown.Layer(0), shown.Layer(1), other.Layer(0)}.Select(Function(l) l.Valid))
            Assert.Equal(System.IO.Path.Combine(after.ToUpper(), "parks.shp"), CType(shown.Layer(0), IDataLayer).DataSourceName.NameString)
            Assert.Equal(1, CType(other.Layer(0), IFeatureLayer).FeatureClass.FeatureCount(Nothing))
            Assert.Same(f.Pages.Layout("PageLayout1"), f.App.MxDocument.PageLayout)
        End Using
    End Sub

    ''' <summary>
    ''' A raster layer (held by its file path, the host's form) whose folder moved: listed by its file's folder (mend: an
    ''' empty name string is not parsed) and reconnected in the new folder (mend: its file path is compared in upper case),
    ''' in all layers as well.
    ''' </summary>
    <Fact>
    Public Sub ReplacePathsReconnectsARasterLayerByItsFilePath()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim before = System.IO.Path.Combine(f.Folder, "Survey2019"), after = System.IO.Path.Combine(f.Folder, "Survey2024")
            Directory.CreateDirectory(before)
            IO.File.WriteAllBytes(System.IO.Path.Combine(before, "dem.tif"), {0})
            Dim raster As New RasterLayer(SeriesIndexTests.HostPath(System.IO.Path.Combine(before, "dem.tif")))
            f.App.MxDocument.FocusMap.AddLayer(raster)
            Directory.Move(before, after)
            Dim listed As String() = Nothing
            Dim replace = Sub(search As String, by As String, all As Boolean)
                              d.OnForm = Sub(form)
                                             Dim dialog = CType(form, VelteTro.frmReplacePaths)
                                             If all Then dialog.OptReplaceAll.Checked = True
                                             dialog.CmdListCurrent.PerformClick()
                                             listed = dialog.lstExistingPaths.Items.Cast(Of String)().ToArray()
                                             dialog.txtSearchPath.Text = SeriesIndexTests.HostPath(search)
                                             dialog.TxtReplacePath.Text = SeriesIndexTests.HostPath(by)
                                             dialog.cmdOK.PerformClick()
                                         End Sub
                              Click(f.App, "VelteTro.ReplacePathsInLayouts")
                          End Sub
            replace(before, after, False)
            Assert.Empty(d.Errors)
            Assert.Equal({SeriesIndexTests.HostPath(before).ToUpper()}, listed)
            Assert.True(raster.Valid)
            Assert.Equal(SeriesIndexTests.HostPath(System.IO.Path.Combine(after, "dem.tif")).ToUpper(), raster.FilePath)

            ' Replacing in all layers finds it by its file path too.
            Directory.Move(after, before)
            replace(after, before, True)
            Assert.True(raster.Valid)
            Assert.Equal(SeriesIndexTests.HostPath(System.IO.Path.Combine(before, "dem.tif")).ToUpper(), raster.FilePath)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' Replacing in all matching layers of the shown layout only: its layer with data is read from the new folder
    ''' (the copy there); another layout's layer keeps its path. Replace waits for a search path.
    ''' </summary>
    <Fact>
    Public Sub ReplacePathsInAllLayersOfTheShownLayoutOnly()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim before = System.IO.Path.Combine(f.Folder, "Survey2019"), after = System.IO.Path.Combine(f.Folder, "Survey2024")
            Dim roads = f.App.AddShapefile(WriteShapefile(before, "roads"))
            WriteShapefile(after, "roads", 10)
            Dim rivers = FeatureLayerOf(WriteShapefile(before, "rivers"))
            FrameMap(f.Pages.Layout("PageLayout2")).AddLayer(rivers)
            Dim enabled As Boolean = True
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmReplacePaths)
                           enabled = dialog.cmdOK.Enabled
                           dialog.OptReplaceAll.Checked = True
                           dialog.txtSearchPath.Text = before
                           dialog.TxtReplacePath.Text = after
                           dialog.cmdOK.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.ReplacePathsInLayouts")
            Assert.Empty(d.Errors)
            Assert.False(enabled)
            Assert.Equal(System.IO.Path.Combine(after.ToUpper(), "roads.shp"), CType(roads, IDataLayer).DataSourceName.NameString)
            Assert.Equal(10, roads.AreaOfInterest.XMin)
            Assert.Equal(System.IO.Path.Combine(before, "rivers.shp"), CType(FrameMap(f.Pages.Layout("PageLayout2")).Layer(0), IDataLayer).DataSourceName.NameString)
        End Using
    End Sub

End Class
