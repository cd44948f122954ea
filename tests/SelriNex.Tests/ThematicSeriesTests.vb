''' <summary>Thematic series (ElveVex): frames made thematic, themes edited on the page and in the theme editor, themes drawn.</summary>
Public Class ThematicSeriesTests

    ''' <summary>
    ''' The assembly of the thematic series manager. The types this file reaches by reflection,
    ''' General_Functions and ThemeProperties, are looked up in it.
    ''' </summary>
    Private Shared ReadOnly ElveVexAssembly As Assembly = GetType(FENDEVEXThematicSeriesManager).Assembly

#Region "Helpers"
    ''' <summary>A shapefile of three squares with NAME, POP and AREA, written at run time.</summary>
    Friend Shared Function WriteTowns(folder As String, name As String) As String
        Dim gf As New GeometryFactory()
        Dim features As New List(Of NetTopologySuite.Features.IFeature)
        ' Tuples are (NAME, left x, POP). Each square is 2 wide and starts at x 0, 3 or 6, leaving
        ' gaps of 1. AREA is POP / 8, so Church at 4500 gives 562.5.
        For Each t In {("Mill", 0.0, 120), ("Church", 3.0, 4500), ("Farm", 6.0, 35)}
            Dim x = t.Item2
            Dim square = gf.CreatePolygon({New Coordinate(x, 0), New Coordinate(x, 2), New Coordinate(x + 2, 2), New Coordinate(x + 2, 0), New Coordinate(x, 0)})
            features.Add(New NetTopologySuite.Features.Feature(square, New AttributesTable(New Dictionary(Of String, Object) From {
                {"NAME", t.Item1}, {"POP", t.Item3}, {"AREA", t.Item3 / 8.0}})))
        Next
        ' The name sets only the file name; every layer written here holds the same three towns.
        Dim shp = System.IO.Path.Combine(folder, name & ".shp")
        Shapefile.WriteAllFeatures(features, shp)
        Return shp
    End Function

    ''' <summary>A new data frame holding rivers, roads and towns (map order: towns, roads, rivers).</summary>
    Private Shared Function FrameWithLayers(app As MxApplication, folder As String) As IMapFrame
        Dim frame = app.InsertDataFrame()
        ' Each added layer lands above the earlier ones, which gives the map order towns, roads,
        ' rivers. Tests therefore read ids(0) as towns, ids(1) as roads and ids(2) as rivers.
        For Each n In {"rivers", "roads", "towns"}
            app.AddShapefile(WriteTowns(folder, n))
        Next
        Return frame
    End Function

    ''' <summary>The product's Friend module General_Functions, called as the page calls it.</summary>
    Private Shared Function CallGeneral(name As String, ParamArray args As Object()) As Object
        ' GetMethod finds the method by name alone, so it must be public on that type and not
        ' overloaded. Passing Nothing as the target calls it as a shared member.
        Return ElveVexAssembly.GetType("ElveVex.General_Functions").GetMethod(name).Invoke(Nothing, args)
    End Function

    Private Shared Function LayerIDs(map As IMap) As String()
        Return Enumerable.Range(0, map.LayerCount).Select(Function(i) CStr(CallGeneral("GetUniqueLayerID", map.Layer(i)))).ToArray()
    End Function

    ''' <summary>Gives every layer its SelriNexUniqueID (as the page does before editing) and returns them in map order.</summary>
    Private Shared Function GiveLayerIDs(map As IMap) As String()
        ' IDs must exist before themes refer to layers by them; the editor's trees and the stored
        ' visibility sets are both keyed by these IDs.
        For i = 0 To map.LayerCount - 1
            CallGeneral("SetUniqueLayerID", map.Layer(i))
        Next
        Return LayerIDs(map)
    End Function

    ''' <summary>A theme: visibility by layer ID, optional order of layer IDs, optional manual extent or bookmark.</summary>
    Private Shared Function MakeTheme(visible As Dictionary(Of String, Boolean), Optional order As String() = Nothing,
                                      Optional extent As IEnvelope = Nothing, Optional bookmark As String = Nothing,
                                      Optional customText1 As String = "") As IPropertySet
        ' Starts from the product's default theme set, whose LayersVisibility, LayerOrder and
        ' CustomTexts subsets already exist. Layers left out of visible are simply absent from the
        ' set.
        Dim theme = CType(CallGeneral("NewThemeProperties"), IPropertySet)
        Dim vis = CType(theme.GetProperty("LayersVisibility"), IPropertySet)
        For Each kv In visible
            vis.SetProperty(kv.Key, kv.Value)
        Next
        ' The order is the insertion order of the LayerOrder keys, each mapped to itself, which is
        ' how the editor test compares it through Keys. SortLayers switches the order on.
        If order IsNot Nothing Then
            theme.SetProperty("SortLayers", True)
            Dim lo = CType(theme.GetProperty("LayerOrder"), IPropertySet)
            For Each id In order
                lo.SetProperty(id, id)
            Next
        End If
        ' An extent wins over a bookmark. An extent stores ThemeExtentOpt 1 together with Extent;
        ' otherwise a bookmark stores 2 together with BookMarkName. With neither, the default
        ' option stays.
        If extent IsNot Nothing Then
            theme.SetProperty("ThemeExtentOpt", CShort(1))
            theme.SetProperty("Extent", extent)
        ElseIf bookmark IsNot Nothing Then
            theme.SetProperty("ThemeExtentOpt", CShort(2))
            theme.SetProperty("BookMarkName", bookmark)
        End If
        ' Always written, as "" when no text is given.
        CType(theme.GetProperty("CustomTexts"), IPropertySet).SetProperty("CustomText1", customText1)
        Return theme
    End Function

    ''' <summary>Stores themes (id, name, status, properties) on the frame through the manager, the first one active.</summary>
    Private Shared Sub StoreThemes(frame As IMapFrame, ParamArray themes As (Id As String, Name As String, Status As Boolean, Props As IPropertySet)())
        ' Replaces the frame's whole thematic set. Themes are stored in argument order, which the
        ' manager uses as page order. themes(0) becomes active, so at least one theme is required.
        Dim mgr As New FENDEVEXThematicSeriesManager()
        Dim series = mgr.MakeSeriesProperties()
        For Each t In themes
            CType(series.GetProperty("Themes"), IPropertySet).SetProperty(t.Id, t.Name)
            CType(series.GetProperty("ThemeStatus"), IPropertySet).SetProperty(t.Id, t.Status)
            CType(series.GetProperty("ThemeProperties"), IPropertySet).SetProperty(t.Id, t.Props)
        Next
        series.SetProperty("ActiveTheme", themes(0).Id)
        ' Stored as True whatever the individual theme statuses are.
        series.SetProperty("CanDrawThemes", True)
        mgr.AddSeriesProperties(frame, series)
    End Sub

    Private Shared Function Series(frame As IMapFrame) As IPropertySet
        ' Reads the stored set straight from the frame's custom property rather than through the
        ' manager, so tests see what was actually kept on the element.
        Dim custom = CType(CType(frame, IElementProperties).CustomProperty, IPropertySet)
        Return CType(CType(custom.GetProperty("SelriNexProperties"), IPropertySet).GetProperty("ThematicSeriesProperties"), IPropertySet)
    End Function

    Private Shared Function Keys(props As IPropertySet) As String()
        Dim names As Object = Nothing, values As Object = Nothing
        ' GetAllProperties fills both arrays by reference. The names come back in the order the
        ' keys were stored, which the order assertions depend on.
        props.GetAllProperties(names, values)
        Return CType(names, Object()).Select(Function(n) CStr(n)).ToArray()
    End Function

    ''' <summary>Element Properties of the selected frame in the host: its property sheet is shown (without a modal loop)
    ''' and the Themes page is worked on; the sheet then applies the pages (OK) or cancels them.</summary>
    Private Shared Function EditInPropertySheet(app As MxApplication, frame As IMapFrame, work As Action(Of ThematicSeriesPropertyPage),
                                                Optional answer As DialogResult = DialogResult.OK) As Boolean
        ' Only this frame is selected, so EditSelectedElementProperties opens the sheet for it.
        Dim selection = CType(app.MxDocument.PageLayout, IGraphicsContainerSelect)
        selection.UnselectAllElements()
        selection.SelectElement(CType(frame, IElement))
        ' The sheet calls Answer instead of running a modal loop. The page's form is shown so that
        ' its controls behave as on screen, and the returned answer decides whether the pages are
        ' applied or cancelled.
        ComPropertySheet.Answer = Function(sheet)
                                      Dim page = sheet.Pages.OfType(Of ThematicSeriesPropertyPage)().Single()
                                      Assert.Equal("Themes", CType(page, IComPropertyPage).Title)
                                      page.FindForm().Show()
                                      work(page)
                                      Return answer
                                  End Function
        ' Answer is shared, so Finally clears it even when work fails; otherwise it would answer a
        ' later sheet too.
        Try
            Return app.EditSelectedElementProperties()
        Finally
            ComPropertySheet.Answer = Nothing
        End Try
    End Function

    ''' <summary>The theme editor's dialog set up as FENDEVEXThemeEditor.EditTheme sets it up, shown without a modal loop.</summary>
    Private Shared Function ShowThemeDialog(frame As IMapFrame, theme As IPropertySet, name As String) As Object
        ' The constructor is reached with nonPublic True. Fields are set through late binding on
        ' Object before Show, so the form reads this frame, theme and name when it loads.
        Dim dlg As Object = Activator.CreateInstance(ElveVexAssembly.GetType("ElveVex.ThemeProperties"), True)
        dlg.m_pMapFrame = frame
        dlg.m_pThemeProperties = theme
        dlg.m_sThemeName = name
        dlg.Show()
        Return dlg
    End Function

    ''' <summary>Types into a box as the keyboard does: each key goes through KeyPress and lands at the caret unless handled.</summary>
    Private Shared Sub TypeInto(box As TextBox, text As String)
        ' OnKeyPress is protected, so it is invoked by reflection to run the box's KeyPress
        ' handlers.
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each c In text
            Dim e As New KeyPressEventArgs(c)
            onKeyPress.Invoke(box, {e})
            ' A handled key is dropped; any other key replaces the selection or is inserted at the
            ' caret.
            If Not e.Handled Then box.SelectedText = e.KeyChar
        Next
    End Sub

    ''' <summary>A mouse click on a tree node: the node is selected, then NodeMouseClick and Click are raised.</summary>
    Private Shared Sub ClickNode(tree As TreeView, node As TreeNode)
        ' The node is selected first so that handlers reading SelectedNode see it. Both events
        ' report a left click one pixel inside the node's bounds.
        tree.SelectedNode = node
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(TreeView).GetMethod("OnNodeMouseClick", flags).Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, node.Bounds.X + 1, node.Bounds.Y + 1)})
        GetType(Control).GetMethod("OnClick", flags).Invoke(tree, {New MouseEventArgs(MouseButtons.Left, 1, node.Bounds.X + 1, node.Bounds.Y + 1, 0)})
    End Sub

    Private Shared Function Visibility(map As IMap) As Boolean()
        Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i).Visible).ToArray()
    End Function

    Private Shared Function Names(map As IMap) As String()
        Return Enumerable.Range(0, map.LayerCount).Select(Function(i) map.Layer(i).Name).ToArray()
    End Function

    Private Shared Function Envelope(xmin As Double, ymin As Double, xmax As Double, ymax As Double) As IEnvelope
        ' PutCoords takes xmin, ymin, xmax and ymax, in that order.
        Dim e As New ESRI.ArcGIS.Geometry.Envelope()
        e.PutCoords(xmin, ymin, xmax, ymax)
        Return e
    End Function

    Private Shared Function VisibleBounds(map As IMap) As Double()
        ' These are the bounds the display shows, read after a theme has set the map's extent.
        Dim e = CType(map, IActiveView).ScreenDisplay.DisplayTransformation.VisibleBounds
        Return {e.XMin, e.YMin, e.XMax, e.YMax}
    End Function
#End Region

#Region "Jobs"
    <Fact>
    Public Sub DataFrameIsMadeThematicFoundAgainAfterSaveAndRemoved()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim app = f.App, frame = FrameWithLayers(f.App, f.Folder)
            Dim ids = GiveLayerIDs(frame.Map)
            ' The manager is created by its registered name, as the host would create it, and then
            ' cast to the manager type.
            Dim mgr = CType(Components.Create("FENDEVEXThematicSeriesFrame.FENDEVEXThematicSeriesManager"), FENDEVEXThematicSeriesManager)
            Assert.False(mgr.IsThematicSeriesFrame(frame))
            ' Fresh properties make the frame thematic but not yet drawable.
            mgr.AddSeriesProperties(frame, mgr.MakeSeriesProperties())
            Assert.True(mgr.IsThematicSeriesFrame(frame))
            Assert.False(mgr.CanDrawThemes(frame))
            ' Towns only: ids(0) is towns, so roads and rivers are hidden.
            StoreThemes(frame, ("THEME1", "Towns only", True, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), True}, {ids(1), False}, {ids(2), False}})))

            Dim doc = System.IO.Path.Combine(f.Folder, "thematic.mxd")
            ' The document is saved, replaced and reopened, so the properties and layer IDs must
            ' come back from the saved file.
            app.SaveDocument(doc)
            app.NewDocument()
            app.OpenDocument(doc)
            ' The reopened frame is found by its map's name; Single requires exactly one frame to
            ' carry that name.
            Dim reopened = CType(app.MxDocument.PageLayout, ViewBase).Elements.OfType(Of IMapFrame)().Single(Function(fr) fr.Map.Name = "New Data Frame")
            Assert.True(mgr.IsThematicSeriesFrame(reopened))
            Assert.True(mgr.CanDrawThemes(reopened))
            Assert.Equal(ids, LayerIDs(reopened.Map))
            mgr.SetMapFrame(reopened)
            Assert.Equal("Towns only", mgr.ThemeName("THEME1"))
            mgr.SetMapToThemeID("THEME1")
            ' In map order towns, roads, rivers, the theme gives True, False, False.
            Assert.Equal({True, False, False}, Visibility(reopened.Map))

            mgr.RemoveSeriesProperties(reopened)
            Assert.False(mgr.IsThematicSeriesFrame(reopened))
            Dim custom = CType(CType(reopened, IElementProperties).CustomProperty, IPropertySet)
            ' Removal empties the SelriNexProperties set but leaves the set itself on the frame.
            Assert.Equal(0, CType(custom.GetProperty("SelriNexProperties"), IPropertySet).Count)
            CType(app.MxDocument.PageLayout, IGraphicsContainerSelect).SelectElement(CType(reopened, IElement))
            ' With no thematic properties left, the selected frame opens no sheet.
            Assert.False(app.EditSelectedElementProperties())
        End Using
    End Sub

    <Fact>
    Public Sub ThemeEditorStoresLayerVisibilityOrderExtentAndCustomTexts()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim frame = FrameWithLayers(f.App, f.Folder)
            Dim ids = GiveLayerIDs(frame.Map)
            ' The saved set names a layer no longer in the map after rivers: rivers keep their saved state.
            Dim dlg = ShowThemeDialog(frame, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(2), True}, {"GONE", False}}), "Theme 1")
            ' Tree nodes are keyed by layer ID. Unchecking roads is the only visibility change
            ' made in the dialog.
            dlg.tvwLayers.Nodes(ids(1)).Checked = False
            ' As used here, tab 1 holds the layer order tree, tab 2 the extent boxes and tab 3 the
            ' custom texts.
            dlg.SSTabThemeProps.SelectedIndex = 1
            ClickNode(dlg.tvwLayerOrder, dlg.tvwLayerOrder.Nodes(ids(2)))
            ' Two Up clicks move rivers from third to first: towns, roads, rivers becomes towns,
            ' rivers, roads, and then rivers, towns, roads.
            dlg.cmdUp.PerformClick()
            dlg.cmdUp.PerformClick()
            dlg.chkSortLayers.CheckState = CheckState.Checked
            dlg.SSTabThemeProps.SelectedIndex = 2
            dlg.optExtentManual.Checked = True
            For Each box In {dlg.txtStartCoordX, dlg.txtStartCoordY, dlg.txtEndCoordX, dlg.txtEndCoordY}
                ' The boxes are emptied first because TypeInto inserts at the caret and would keep
                ' any text already there.
                box.Text = ""
            Next
            ' Typed key by key so that each box's KeyPress filtering runs as it would for a user.
            TypeInto(dlg.txtStartCoordX, "10")
            TypeInto(dlg.txtStartCoordY, "20")
            TypeInto(dlg.txtEndCoordX, "30.5")
            TypeInto(dlg.txtEndCoordY, "40")
            dlg.SSTabThemeProps.SelectedIndex = 3
            dlg.txtCustomText1.Text = "North sheet"
            dlg.txtThemeName.Text = "Rivers first"
            dlg.cmdOK.PerformClick()

            Assert.True(dlg.m_bOKClicked)
            Assert.Equal("Rivers first", dlg.m_sThemeName)
            Dim theme As IPropertySet = dlg.m_pThemeProperties
            Dim vis = CType(theme.GetProperty("LayersVisibility"), IPropertySet)
            ' Towns, which is absent from the saved set, ends up shown; roads was unchecked;
            ' rivers kept its saved True.
            Assert.Equal({True, False, True}, ids.Select(Function(id) CBool(vis.GetProperty(id))))
            Assert.Equal({ids(2), ids(0), ids(1)}, Keys(CType(theme.GetProperty("LayerOrder"), IPropertySet)))
            Assert.True(CBool(theme.GetProperty("SortLayers")))
            ' The option is stored as a Short, so the expected value is written as 1S.
            Assert.Equal(1S, theme.GetProperty("ThemeExtentOpt"))
            Dim ext = CType(theme.GetProperty("Extent"), IEnvelope)
            Assert.Equal({10.0, 20.0, 30.5, 40.0}, {ext.XMin, ext.YMin, ext.XMax, ext.YMax})
            Assert.Equal("North sheet", CType(theme.GetProperty("CustomTexts"), IPropertySet).GetProperty("CustomText1"))
        End Using
    End Sub

    <Fact>
    Public Sub PropertySheetThemesPageCopiesDisablesReordersAndActivatesThemesAndOKStoresThem()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim app = f.App, frame = FrameWithLayers(f.App, f.Folder)
            Dim ids = GiveLayerIDs(frame.Map)
            StoreThemes(frame, ("THEME1", "Theme 1", True, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), True}}, customText1:="First")))
            ' One edit is run twice, first cancelled and then applied. Each run starts from the
            ' single stored theme, so the copy is THEME2 both times.
            Dim edit = Sub(page As ThematicSeriesPropertyPage)
                           ClickNode(page.tvwThemes, page.tvwThemes.Nodes("THEME1"))
                           ' The copy is appended after its source.
                           page.cmdCopy.PerformClick()
                           Assert.Equal({"THEME1", "THEME2"}, page.tvwThemes.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name))
                           page.tvwThemes.Nodes("THEME1").Checked = False
                           ClickNode(page.tvwThemes, page.tvwThemes.Nodes("THEME2"))
                           ' With THEME2 selected, Up moves it ahead of THEME1.
                           page.cmdUp.PerformClick()
                           page.cmdActivate.PerformClick()
                           Assert.True(CType(page, IComPropertyPage).IsPageDirty)
                           ' While the sheet is open nothing reaches the stored set; the page only
                           ' marks itself dirty.
                           Assert.Equal({"THEME1"}, Keys(CType(Series(frame).GetProperty("Themes"), IPropertySet)))
                       End Sub
            ' Cancel returns False and leaves the stored themes as they were.
            Assert.False(EditInPropertySheet(app, frame, edit, DialogResult.Cancel))
            Assert.Equal({"THEME1"}, Keys(CType(Series(frame).GetProperty("Themes"), IPropertySet)))

            Assert.True(EditInPropertySheet(app, frame, edit))
            Dim stored = Series(frame)
            Assert.Equal({"THEME2", "THEME1"}, Keys(CType(stored.GetProperty("Themes"), IPropertySet)))
            ' The copy is named after its source with "Copy of " in front.
            Assert.Equal("Copy of Theme 1", CType(stored.GetProperty("Themes"), IPropertySet).GetProperty("THEME2"))
            Assert.False(CBool(CType(stored.GetProperty("ThemeStatus"), IPropertySet).GetProperty("THEME1")))
            Assert.Equal("THEME2", stored.GetProperty("ActiveTheme"))
            Dim mgr As New FENDEVEXThematicSeriesManager()
            mgr.SetMapFrame(frame)
            ' THEME1 is disabled, so the only page is THEME2, which also carries the copied custom
            ' text.
            Assert.Equal(1, CInt(mgr.PageCount))
            Assert.Equal("THEME2", CStr(mgr.ThemeID(1)))
            Assert.Equal("First", mgr.CustomTextByName("Custom Text 1", "THEME2"))
        End Using
    End Sub

    <Fact>
    Public Sub DrawingThemeKSetsTheLayersVisibilityOrderAndExtent()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim app = f.App, frame = FrameWithLayers(f.App, f.Folder)
            Dim map = frame.Map
            Dim ids = GiveLayerIDs(map)
            CType(map, IMapBookmarks).AddBookmark(New AOIBookmark() With {.Name = "Harbour", .Location = Envelope(-5, -5, 5, 5)})
            ' THEME1 shows all three layers at the Harbour bookmark. THEME2 hides towns, sorts the
            ' layers as rivers, towns, roads and sets a manual extent.
            StoreThemes(frame,
                ("THEME1", "All", True, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), True}, {ids(1), True}, {ids(2), True}}, bookmark:="Harbour")),
                ("THEME2", "Rivers", True, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), False}, {ids(1), True}, {ids(2), True}},
                                                     {ids(2), ids(0), ids(1)}, Envelope(100, 200, 300, 400))))
            Dim mgr As New FENDEVEXThematicSeriesManager()
            mgr.SetMapFrame(frame)

            mgr.SetMapToThemeID("THEME2")
            ' Visibility is read in the new order: rivers on, towns off, roads on.
            Assert.Equal({"rivers", "towns", "roads"}, Names(map))
            Assert.Equal({True, False, True}, Visibility(map))
            Assert.Equal({100.0, 200.0, 300.0, 400.0}, VisibleBounds(map))
            ' Drawing a theme leaves the page layout as the active view.
            Assert.Same(app.MxDocument.PageLayout, app.MxDocument.ActiveView)

            mgr.SetMapToThemeName("All")
            ' The theme is found by name; it shows all three layers and zooms to the bookmark's
            ' square from -5 to 5.
            Assert.Equal({True, True, True}, Visibility(map))
            Assert.Equal({-5.0, -5.0, 5.0, 5.0}, VisibleBounds(map))
        End Using
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub PagesCountOnlyEnabledThemesAndPageNDrawsTheNthOfThem()
        Using f As New MapSeriesTests.HostFixture()
            Dim frame = FrameWithLayers(f.App, f.Folder)
            Dim shown = f.Messages
            Dim map = frame.Map
            Dim ids = GiveLayerIDs(map)
            Dim mgr As New FENDEVEXThematicSeriesManager()
            mgr.SetMapFrame(frame)
            ' The frame is not thematic yet, so SetMapFrame reports one message and PageCount
            ' raises.
            Assert.Contains("initialize thematic series properties", Assert.Single(shown))
            Assert.ThrowsAny(Of Exception)(Function() mgr.PageCount)

            StoreThemes(frame,
                ("THEME1", "All on", True, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), True}, {ids(1), True}, {ids(2), True}})),
                ("THEME2", "All off", False, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), False}, {ids(1), False}, {ids(2), False}})),
                ("THEME3", "Towns", True, MakeTheme(New Dictionary(Of String, Boolean) From {{ids(0), True}, {ids(1), False}, {ids(2), False}})))
            ' SetMapFrame is called again after the themes are stored so that the manager reads
            ' them.
            mgr.SetMapFrame(frame)
            Assert.Equal(2, CInt(mgr.PageCount))
            Assert.Equal({"THEME1", "THEME3"}, {CStr(mgr.ThemeID(1)), CStr(mgr.ThemeID(2))})
            ' The disabled theme has page number 0. THEME3 is the second enabled theme, so its
            ' page is 2.
            Assert.Equal({1, 0, 2}, {CInt(mgr.ThemePageNumber("THEME1")), CInt(mgr.ThemePageNumber("THEME2")), CInt(mgr.ThemePageNumber("THEME3"))})

            ' Towns is hidden by hand. Page 1 turns it back on, because the theme sets every layer
            ' it lists.
            map.Layer(0).Visible = False
            mgr.SetMapToPageNumber(1)
            Assert.Equal({True, True, True}, Visibility(map))
            mgr.SetMapToPageNumber(2)
            Assert.Equal({True, False, False}, Visibility(map))
            shown.Clear()
            ' There are only two pages, so page 3 reports a message and leaves the map as page 2
            ' drew it.
            mgr.SetMapToPageNumber(3)
            Assert.Contains("Page number out of range", Assert.Single(shown))
            Assert.Equal({True, False, False}, Visibility(map))
        End Using
    End Sub

    ''' <summary>
    ''' A series frame beside a frame of two themes: on theme 2's pages (the series' pages again) the series' after-macro,
    ''' a tool, runs as well, and the tool's failure (the geoprocessor here runs none) reaches the caller.
    ''' </summary>
    <Fact>
    Public Sub SeriesAfterMacroRunsOnTheSeriesPagesOfEveryTheme()
        Using f As New PageRendererTests.SeriesDocument()
            Dim frame = FrameWithLayers(f.App, f.Folder)
            ' Both themes show only the first layer in map order.
            Dim towns = New Dictionary(Of String, Boolean) From {{GiveLayerIDs(frame.Map)(0), True}}
            StoreThemes(frame, ("THEME1", "One", True, MakeTheme(towns)), ("THEME2", "Two", True, MakeTheme(towns)))
            ' Setting page 6 runs the series' after-macro tool. The geoprocessor runs none, so a
            ' COMException naming Stamp reaches the caller.
            Assert.Contains("Stamp", Assert.Throws(Of COMException)(Sub() PageRendererTests.RendererWithToolMacro(f, "After").SetLayoutToPage(6)).Message)
        End Using
    End Sub

    <Fact>
    Public Sub PageKeepsTheActiveThemeOnlyWhileItIsCheckedAndCanDrawOnlyWithACheckedTheme()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim app = f.App, frame = FrameWithLayers(f.App, f.Folder)
            StoreThemes(frame, ("THEME1", "One", True, MakeTheme(New Dictionary(Of String, Boolean))),
                               ("THEME2", "Two", True, MakeTheme(New Dictionary(Of String, Boolean))),
                               ("THEME3", "Three", True, MakeTheme(New Dictionary(Of String, Boolean))))
            ' THEME3 is made active. Unchecking THEME1, which is not the active theme, leaves
            ' THEME3 active.
            EditInPropertySheet(app, frame, Sub(page)
                                                ClickNode(page.tvwThemes, page.tvwThemes.Nodes("THEME3"))
                                                page.cmdActivate.PerformClick()
                                                page.tvwThemes.Nodes("THEME1").Checked = False
                                            End Sub)
            Assert.Equal("THEME3", Series(frame).GetProperty("ActiveTheme"))

            ' Unchecking the active THEME3 moves activity to the theme still checked, THEME2,
            ' since THEME1 is off.
            EditInPropertySheet(app, frame, Sub(page) page.tvwThemes.Nodes("THEME3").Checked = False)
            Assert.Equal("THEME2", Series(frame).GetProperty("ActiveTheme"))
            Assert.True(New FENDEVEXThematicSeriesManager().CanDrawThemes(frame))

            ' With no theme checked, ActiveTheme becomes "" and the frame can no longer draw
            ' themes.
            EditInPropertySheet(app, frame, Sub(page) page.tvwThemes.Nodes("THEME2").Checked = False)
            Assert.Equal("", Series(frame).GetProperty("ActiveTheme"))
            Assert.False(New FENDEVEXThematicSeriesManager().CanDrawThemes(frame))

            ' The theme the rule picked stays active when the list is reordered.
            EditInPropertySheet(app, frame, Sub(page)
                                                ' Rechecking while no theme is active leads the rule
                                                ' to pick THEME1 here.
                                                page.tvwThemes.Nodes("THEME1").Checked = True
                                                page.tvwThemes.Nodes("THEME2").Checked = True
                                                ClickNode(page.tvwThemes, page.tvwThemes.Nodes("THEME2"))
                                                page.cmdUp.PerformClick()
                                            End Sub)
            Assert.Equal("THEME1", Series(frame).GetProperty("ActiveTheme"))
        End Using
    End Sub

    <Fact>
    Public Sub StoredVbaMacroTypeIsKeptWhenThePageIsEdited()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim app = f.App, frame = FrameWithLayers(f.App, f.Folder)
            StoreThemes(frame, ("THEME1", "One", True, MakeTheme(New Dictionary(Of String, Boolean))))
            ' Set directly in the stored set; the edit below changes only the before-macro
            ' settings.
            Series(frame).SetProperty("MacroType", "VBA")
            EditInPropertySheet(app, frame, Sub(page)
                                                ' Tab 1 holds the macro settings.
                                                page.sstabSeriesProperties.SelectedIndex = 1
                                                page.chkRunMacroBefore.CheckState = CheckState.Checked
                                                page.txtBeforeDocument.Text = "Maps.mxd"
                                            End Sub)
            Assert.Equal("VBA", Series(frame).GetProperty("MacroType"))
            Dim mgr As New FENDEVEXThematicSeriesManager()
            mgr.SetMapFrame(frame)
            ' The manager reads the same kept value.
            Assert.Equal("VBA", mgr.MacroType())
        End Using
    End Sub

    <Fact>
    Public Sub ExtentOptionNewLayerOptionOrManageVisibilityChangedAloneIsStoredOnOK()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim frame = FrameWithLayers(f.App, f.Folder)
            GiveLayerIDs(frame.Map)
            ' Each change is paired with the key it should alter and the value it should store.
            Dim changes As (Change As Action(Of Object), Key As String, Expected As Object)() = {
                (Sub(d) d.optExtentBookmark.Checked = True, "ThemeExtentOpt", 2S),
                (Sub(d) d.optNewLayersOn.Checked = True, "NewLayerOpt", 2S),
                (Sub(d) d.chkLayerVisibility.CheckState = CheckState.Unchecked, "ManageLayerVisibility", False)}
            For Each c In changes
                ' A fresh default theme is used each time, so only the one change can account for
                ' the stored value.
                Dim dlg = ShowThemeDialog(frame, CType(CallGeneral("NewThemeProperties"), IPropertySet), "Theme 1")
                c.Change(dlg)
                dlg.cmdOK.PerformClick()
                Assert.Equal(c.Expected, CType(dlg.m_pThemeProperties, IPropertySet).GetProperty(c.Key))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ExtentBoxesShowTheStoredExtentInTheNumberFormat()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim frame = FrameWithLayers(f.App, f.Folder)
            Dim dlg = ShowThemeDialog(frame, MakeTheme(New Dictionary(Of String, Boolean), extent:=Envelope(1234.5, -250.125, 5678, 900)), "Theme 1")
            ' The expected strings use ToString("N2") in the current culture, so the check holds
            ' whatever separators that culture uses.
            Assert.Equal({1234.5.ToString("N2"), (-250.125).ToString("N2"), 5678.0.ToString("N2"), 900.0.ToString("N2")},
                         {dlg.txtStartCoordX.Text, dlg.txtStartCoordY.Text, dlg.txtEndCoordX.Text, dlg.txtEndCoordY.Text})
            dlg.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NegativeCoordinatesCanBeTypedButOnlyOneLeadingMinus()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim frame = FrameWithLayers(f.App, f.Folder)
            Dim dlg = ShowThemeDialog(frame, MakeTheme(New Dictionary(Of String, Boolean)), "Theme 1")
            dlg.SSTabThemeProps.SelectedIndex = 2
            dlg.optExtentManual.Checked = True
            dlg.txtStartCoordX.Text = ""
            ' The second minus is refused because only a leading minus is kept, so "-12-.5"
            ' becomes "-12.5".
            TypeInto(dlg.txtStartCoordX, "-12-.5")
            Assert.Equal("-12.5", dlg.txtStartCoordX.Text)
            dlg.cmdOK.PerformClick()
            ' The typed text is stored as the extent's XMin.
            Assert.Equal(-12.5, CType(CType(dlg.m_pThemeProperties, IPropertySet).GetProperty("Extent"), IEnvelope).XMin)
        End Using
    End Sub
#End Region

End Class
