''' <summary>The View, Tools and Help menus' commands of VelteTro, on the TOC tests' document.</summary>
Public Class ViewToolsHelpCommandTests

    ''' <summary>
    ''' View: Activate Layout shows the TOC's current layout; Refresh Layout draws the layout for its default page (from
    ''' data view too); Refresh TOC shows the stores' changes; the TOC command hides and shows the window.
    ''' </summary>
    <Fact>
    Public Sub ViewCommandsActivateRefreshAndToggleTheToc()
        Using f As New TocTests.Fixture(), d As New Answers()
            f.Tree.SelectedNode = f.Node("BookLayout1Section1Template1")
            Click(f.App, "VelteTro.ActivateLayout")
            Assert.Same(f.Books.Template("BookLayout1Section1Template1"), f.App.MxDocument.PageLayout)
            Assert.Equal("BookLayout1Section1Template1", f.Toc.ActiveKey)

            ' The "Sheet" template's frame is a map series over four sheets (SHEET 3 spans x 20 to 30); its default page is made 3.
            Dim frame = Elements(f.App).OfType(Of IMapFrame)().Single()
            Dim props = CType(CType(CType(frame, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties"), IPropertySet).GetProperty("MapSeriesProperties")
            props.SetProperty("DefaultPage", 3)
            f.App.MxDocument.ActiveView = CType(frame.Map, IActiveView)
            Click(f.App, "VelteTro.RefreshLayout")
            Assert.Same(f.App.MxDocument.PageLayout, f.App.MxDocument.ActiveView)
            Dim centre = CType(CType(frame.Map, IActiveView).Extent, IArea).Centroid
            Assert.Equal({25.0, 5.0}, {Math.Round(centre.X, 6), Math.Round(centre.Y, 6)})

            f.Pages.Remove("PageLayout3")
            f.Books.RenameSection("BookLayout1Section2", "Annex")
            Click(f.App, "VelteTro.RefreshTOC")
            Assert.Equal("Redrawing Table Of Contents...", f.App.Message(0))
            Assert.Equal({"PageLayout1=Overview", "PageLayout2=Detail"}, f.Children("PageLayouts"))
            Assert.Equal({"BookLayout1Section1=Sheets", "BookLayout1Section2=Annex"}, f.Children("BookLayout1"))

            Dim toc = f.App.GetDockableWindow(New UID() With {.Value = TocTests.TocWindowID})
            Click(f.App, "DormeNia.TOCCommand")
            Assert.False(toc.IsVisible())
            Click(f.App, "DormeNia.TOCCommand")
            Assert.True(toc.IsVisible())
            Assert.Empty(d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Tools: Remove All SelriNex Objects, answered Yes, removes every book, series and page layout and clears the
    ''' shown layout's series elements (they stay on the page), then rebuilds the TOC, where the layout left is the one page layout.</summary>
    <Fact>
    Public Sub RemoveAllObjectsLeavesThePlainLayoutShown()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template1")
            Dim shown = Elements(f.App).ToList()
            Dim frame = shown.OfType(Of IMapFrame)().Single(), text = shown.OfType(Of ITextElement)().Single()
            Dim seriesText As New FENDEVEXSeriesTextManager()
            seriesText.AddSeriesTextProperties(text, seriesText.MakeSeriesTextProperties())
            Click(f.App, "VelteTro.NewPageIndex")
            Dim index = CType(Elements(f.App).Except(shown).Single(), IGroupElement)

            Click(f.App, "VelteTro.RemoveAllObjects")
            Assert.Equal({"Remove all Multi-Page Objects?", "Multi-Page Objects Removed"}, d.Captions)
            Assert.Equal({0, 0}, {f.Books.BookKeys.Count, f.Series.Keys.Count})
            Assert.Equal(3, Elements(f.App).Count)
            Assert.False(New FENDEVEXMapSeriesManager().IsMapSeriesFrame(frame))
            Assert.False(seriesText.IsSeriesTextElement(text))
            Assert.False(New FENDEVEXPageIndexManager().IsPageIndexElement(index))
            ' The rebuilt TOC gives the layout left its place as the one page layout.
            Assert.Equal({"PageLayout1=Page Layout 1 (Active)"}, f.Children("PageLayouts").Concat(f.Children("SeriesLayouts")).Concat(f.Children("BookLayouts")))
            Assert.Same(f.App.MxDocument.PageLayout, f.Pages.Layout("PageLayout1"))
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Tools: Register writes what is entered where the licence check reads it and shows the check's answer:
    ''' a serial that does not check out is refused (the check's own popup answered).</summary>
    <Fact>
    Public Sub RegisterRefusesASerialThatDoesNotCheckOut()
        Dim app = MxApplication.Start()
        Dim status As String = Nothing
        Try
            Using d As New Answers()
                d.OnForm = Sub(form)
                               Dim dialog = CType(form, VelteTro.frmRegistration)
                               dialog.txtOrganizationName.Text = "Harbour Survey Office"
                               dialog.txtSerialNumber.Text = "4711-0815-2342"
                               dialog.cmdRegister.PerformClick()
                               status = dialog.lblStatus.Text
                               dialog.cmdClose.PerformClick()
                           End Sub
                Click(app, "VelteTro.Register")
                Assert.Equal({"Invalid License Information!"}, d.Captions)
                Assert.Empty(d.Errors)
            End Using
            Assert.Equal("The serial number was refused. License level: Viewer.", status)
            Using key = Registry.LocalMachine.OpenSubKey("Software\SelriNex\SelriNexLayoutManager")
                Assert.Equal({"Harbour Survey Office", "4711-0815-2342"}, {key.GetValue("Organization Name"), key.GetValue("Serial Number")})
            End Using
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("Software\SelriNex", False)
            app.Shutdown()
        End Try
    End Sub

    ''' <summary>Help: About shows the product's details (the organisation registered, the level of the part's own
    ''' check); Help asks for the help file, which nothing shows here, and goes on.</summary>
    <Fact>
    Public Sub AboutShowsTheProductsDetailsAndHelpGoesOn()
        Dim app = MxApplication.Start()
        Dim shown As String() = Nothing
        Try
            Using key = Registry.LocalMachine.CreateSubKey("Software\SelriNex\SelriNexLayoutManager")
                key.SetValue("Organization Name", "Harbour Survey Office")
            End Using
            Using d As New Answers()
                d.OnForm = Sub(form)
                               Dim about = CType(form, VelteTro.frmAbout)
                               shown = {about.lblOrganizationName.Text, about.lblLicenseType.Text, about.VersionText.Text}
                               about.Close()
                           End Sub
                Click(app, "VelteTro.About")
                app.CurrentTool = Nothing
                Click(app, "VelteTro.Help")
                Assert.Equal(CommandBars.SelectElementsTool, app.CurrentTool.Name)
                Assert.Empty(d.Captions)
                Assert.Empty(d.Errors)
            End Using
            Assert.Equal({"Harbour Survey Office", "Pro"}, shown.Take(2))
            Assert.Contains("(Build ", shown(2))
        Finally
            Registry.LocalMachine.DeleteSubKeyTree("Software\SelriNex", False)
            app.Shutdown()
        End Try
    End Sub

End Class
