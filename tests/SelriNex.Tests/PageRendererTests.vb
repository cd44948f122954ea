''' <summary>The page renderer (VelteTro) moving layouts to their pages, as Preview Pages and Refresh Layout drive it.</summary>
Public Class PageRendererTests

    ''' <summary>
    ''' A started host on a document holding one series layout (shown): the map series frame "Sheets Frame" over four
    ''' square sheets (x = 0, 10, 20, 30; page names from NAME), lakes on sheets 1 and 3, a series text giving the page
    ''' name, a page index and a dynamic legend of that frame, made as the insert commands make them.
    ''' </summary>
    Friend Class SeriesDocument
        Inherits MapSeriesTests.HostFixture
        Public Shared ReadOnly Names As String() = {"North Ridge", "East Vale", "South Bay", "West End"}

        Public Sub New(Optional startingPage As Integer = 1)
            Dim frame = App.InsertDataFrame()
            CType(frame, IElementProperties).Name = "Sheets Frame"
            App.AddShapefile(TocTests.WriteSquares(System.IO.Path.Combine(Folder, "sheets.shp"), {0, 10, 20, 30}, 10, "NAME", Names))
            App.AddShapefile(TocTests.WriteSquares(System.IO.Path.Combine(Folder, "lakes.shp"), {2, 22}, 2, "NAME", {"Mere", "Loch"}))
            Dim series As New FENDEVEXMapSeriesManager()
            Dim props = series.MakeSeriesProperties()
            props.SetProperty("IndexLayerName", "sheets")
            props.SetProperty("SetPageName", True)
            props.SetProperty("PageNameFieldName", "NAME")
            props.SetProperty("StartingPage", startingPage)
            props.SetProperty("DefaultPage", 2)
            series.AddSeriesProperties(frame, props)

            Dim text = App.InsertText("Sheet")
            CType(text, IElementProperties).Name = "Sheet Name"
            Dim textManager As New FENDEVEXSeriesTextManager()
            props = textManager.MakeSeriesTextProperties()
            props.SetProperty("TextSourceType", "MapSeriesFrame")
            props.SetProperty("ParentMapSeriesFrameName", "Sheets Frame")
            props.SetProperty("TextType", "PageName")
            props.SetProperty("Prefix", "Sheet: ")
            textManager.AddSeriesTextProperties(text, props)

            Dim indexManager As New FENDEVEXPageIndexManager()
            props = indexManager.MakePageIndexProperties()
            props.SetProperty("MapSeriesFrameName", "Sheets Frame")
            indexManager.AddPageIndexProperties(Placeholder("Page Index 1", 0.5, 0.5), props)
            Dim legendManager As New FENDEVEXDynamicLegendManager()
            props = legendManager.MakeDynamicLegendProperties()
            props.SetProperty("MapSeriesFrameName", "Sheets Frame")
            legendManager.AddDynamicLegendProperties(Placeholder("Dynamic Legend 1", 5, 0.5), props)

            ' Kept as the series store saves its layouts, the layout shown being the series layout's.
            Dim file As New DocumentFile() With {.PageLayout = CType(App.MxDocument.PageLayout, PageLayout), .FocusMap = frame.Map}
            file.Maps.Add(file.FocusMap)
            file.Streams("FENDEVEXSeries") = LayoutTests.LayoutStream("SeriesLayout", {"Sheets"}, {file.PageLayout})
            Dim doc = System.IO.Path.Combine(Folder, "series.mxd")
            file.Save(doc)
            App.OpenDocument(doc)
        End Sub

        ''' <summary>A named group holding the invisible 2 x 2 square NewPageIndex and NewDynamicLegend start from.</summary>
        Private Function Placeholder(name As String, x As Double, y As Double) As IGroupElement
            Dim rectangle As New RectangleElement() With {.Name = "MLCFRAMEENVELOPE"}
            Dim box As New ESRI.ArcGIS.Geometry.Envelope()
            box.PutCoords(x, y, x + 2, y + 2)
            rectangle.Geometry = box
            Dim group As New GroupElement() With {.Name = name, .AutoTransform = False, .DraftMode = True}
            group.AddElement(rectangle)
            CType(App.MxDocument.PageLayout, IGraphicsContainer).AddElement(group, 0)
            Return group
        End Function

        Public Function Element(Of T)(name As String) As T
            Return Elements(App).OfType(Of T)().Single(Function(e) CType(e, IElementProperties).Name = name)
        End Function

        ''' <summary>What the layout shows of its page: the x of the series map's centre, the series text, the page
        ''' index's bold line and the dynamic legend's entries.</summary>
        Public Function Shown() As String
            Dim centre = CType(CType(Element(Of IMapFrame)("Sheets Frame").Map, IActiveView).Extent, ESRI.ArcGIS.Geometry.IArea).Centroid
            Dim index = Element(Of IGroupElement)("Page Index 1"), legend = Element(Of IGroupElement)("Dynamic Legend 1")
            Dim lines = Function(g As IGroupElement) Enumerable.Range(0, g.ElementCount).Select(Function(i) g.Element(i)).OfType(Of ITextElement)()
            Return String.Join("|", {Math.Round(centre.X, 6).ToString(), Element(Of ITextElement)("Sheet Name").Text,
                                     String.Join(",", lines(index).Where(Function(l) l.Symbol.Font.Bold).Select(Function(l) l.Text)),
                                     String.Join(",", lines(legend).Select(Function(l) l.Text))})
        End Function
    End Class

    ''' <summary>Clicks the control's keys as typed into it (the box acts on Enter).</summary>
    Friend Shared Sub Type(box As TextBox, text As String)
        box.Text = text
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>
    ''' Layout, Preview Pages on a series layout: the dialog moves the layout to the page of each button and of the page
    ''' box, the layout showing that sheet's map, name, bold index line and legend; closed, the layout is back on its
    ''' default page (2).
    ''' </summary>
    <Fact>
    Public Sub PreviewStepsASeriesLayoutThroughItsPages()
        Using f As New SeriesDocument(), d As New Answers()
            Dim seen As New List(Of String)
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmPreviewSeries)
                           seen.Add(dialog.lblPageCount.Text & " " & dialog.txtPage.Text & " " & f.Shown())
                           For Each button In {dialog.cmdNext, dialog.cmdLast, dialog.cmdPrevious, dialog.cmdFirst}
                               button.PerformClick()
                               seen.Add(dialog.txtPage.Text & " " & f.Shown())
                           Next
                           Type(dialog.txtPage, "9")
                           Type(dialog.txtPage, "3")
                           seen.Add(dialog.txtPage.Text & " " & f.Shown())
                           dialog.cmdClose.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.PreviewPages")
            Assert.Equal({"of 4 1 5|Sheet: North Ridge|North Ridge  1|lakes,sheets",
                          "2 15|Sheet: East Vale|East Vale  2|sheets",
                          "4 35|Sheet: West End|West End  4|sheets",
                          "3 25|Sheet: South Bay|South Bay  3|lakes,sheets",
                          "1 5|Sheet: North Ridge|North Ridge  1|lakes,sheets",
                          "3 25|Sheet: South Bay|South Bay  3|lakes,sheets"}, seen)
            Assert.Equal("15|Sheet: East Vale|East Vale  2|sheets", f.Shown())
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' Frames inserted by the Insert menu go by their maps' names, as the host's TOC shows them: a second map series
    ''' frame, a locator of it and a series text pointed at it by that name follow each page beside the first series.
    ''' </summary>
    <Fact>
    Public Sub FramesInsertedByTheMenuGoByTheirMapsNames()
        Using f As New SeriesDocument(), d As New Answers()
            Dim sheets = System.IO.Path.Combine(f.Folder, "sheets.shp")
            Click(f.App, "VelteTro.NewSeriesMap")
            f.App.AddShapefile(sheets)
            Dim series = f.Element(Of IMapFrame)("New Map Series Frame 1")
            f.Props(series, "MapSeriesProperties").SetProperty("IndexLayerName", "sheets")
            Click(f.App, "VelteTro.NewLocatorMap")
            f.App.AddShapefile(sheets)
            Dim locator = f.Element(Of IMapFrame)("New Series Locator Frame 1")
            f.Props(locator, "SeriesLocatorProperties").SetProperty("ParentMapSeriesFrameName", "New Map Series Frame 1")
            Click(f.App, "VelteTro.NewSeriesText")
            Dim text = f.Element(Of ITextElement)("Series Text 1")
            f.Props(text, "SeriesTextProperties").SetProperty("TextSourceType", "MapSeriesFrame")
            f.Props(text, "SeriesTextProperties").SetProperty("ParentMapSeriesFrameName", "New Map Series Frame 1")

            Dim renderer As New VelteTro.FENDEVEXPageRenderer()
            renderer.SetPageLayout(f.App.MxDocument.PageLayout)
            For k = 1 To 4
                renderer.SetLayoutToPage(k)
                Dim x = k * 10 - 5
                Assert.Equal($"{x} {x} {x} Page {k}", $"{CentreX(f.Element(Of IMapFrame)("Sheets Frame"))} {CentreX(series)} {CentreX(locator)} {text.Text}")
            Next
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' Preview Pages on a book's section template (the "Sheet" template, a map series of four sheets, its section made
    ''' to start at book page 6): each page shows its sheet, and an anchored title mirrored on even pages takes the book
    ''' page's side (pages 1 and 3 are book pages 6 and 8).
    ''' </summary>
    <Fact>
    Public Sub PreviewStepsABookSectionTemplateWithItsSectionsPageNumbers()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template1")
            BookTests.EditSection(f.Books, "BookLayout1Section1", Sub(section)
                                                                    section.SetProperty("ContinuePageNumbers", False)
                                                                    section.SetProperty("NewPageNumber", 6)
                                                                End Sub)
            Dim title = Elements(f.App).OfType(Of ITextElement)().Single(), frame = Elements(f.App).OfType(Of IMapFrame)().Single()
            Dim anchor As New FENDEVEXAnchorManager()
            Dim props = anchor.MakeAnchorProperties()
            props.SetProperty("XOffset", 1.0)
            props.SetProperty("MirrorEvenPages", True)
            anchor.AddAnchorProperties(title, props)
            Dim w, h As Double
            f.App.MxDocument.PageLayout.Page.QuerySize(w, h)
            Dim shown = Function()
                            Dim bounds As New ESRI.ArcGIS.Geometry.Envelope()
                            CType(title, IElement).QueryBounds(CType(f.App.MxDocument.PageLayout, IActiveView).ScreenDisplay, bounds)
                            Dim side = If(Math.Abs(bounds.XMin - 1) < 0.000001, "left", If(Math.Abs(bounds.XMax - (w - 1)) < 0.000001, "right", "?"))
                            Return Math.Round(CType(CType(frame.Map, IActiveView).Extent, ESRI.ArcGIS.Geometry.IArea).Centroid.X, 6) & " " & side
                        End Function
            Dim seen As New List(Of String)
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmPreviewSeries)
                           seen.Add(dialog.lblPageCount.Text & ": " & shown())
                           For k = 2 To 4
                               dialog.cmdNext.PerformClick()
                               seen.Add(shown())
                           Next
                           dialog.cmdClose.PerformClick()
                       End Sub
            Click(f.App, "VelteTro.PreviewPages")
            Assert.Equal({"of 4: 5 right", "15 left", "25 right", "35 left"}, seen)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>A host element that enumerates the elements it holds (IEnumElement), as the renderer looks into such elements.</summary>
    Private Class EnumeratedElement
        Inherits GroupElement
        Implements IEnumElement
        Private m_next As Integer

        Public Sub ResetElements() Implements IEnumElement.Reset
            m_next = 0
        End Sub

        Public Function NextElement() As IElement Implements IEnumElement.Next
            m_next += 1
            Return If(m_next <= ElementCount, Element(m_next - 1), Nothing)
        End Function
    End Class

    Private Shared Function CentreX(frame As IMapFrame) As Double
        Return Math.Round(CType(CType(frame.Map, IActiveView).Extent, ESRI.ArcGIS.Geometry.IArea).Centroid.X, 6)
    End Function

    ''' <summary>
    ''' A renderer set to a layout again, after Reset or for another layout, takes that layout afresh: the other
    ''' layout's series moves to the page, the first one's stays. An anchored element inside an enumerated element is
    ''' anchored (here 1 in from the page's top left corner).
    ''' </summary>
    <Fact>
    Public Sub SetPageLayoutTakesEachLayoutAfreshAndAnchorsElementsOfEnumeratedElements()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template1")
            Dim sheet = f.App.MxDocument.PageLayout, sheetFrame = Elements(f.App).OfType(Of IMapFrame)().Single()
            Dim renderer As New VelteTro.FENDEVEXPageRenderer()
            renderer.SetPageLayout(sheet)
            renderer.Reset()
            renderer.SetPageLayout(sheet)
            Assert.Equal(4, renderer.LayoutPageCount)
            renderer.SetLayoutToPage(1)

            Activate(f, "BookLayout1Section1Template3")
            Dim keyFrame = Elements(f.App).OfType(Of IMapFrame)().Single()
            Dim box As New RectangleElement()
            Dim e As New ESRI.ArcGIS.Geometry.Envelope()
            e.PutCoords(3, 3, 4, 4)
            box.Geometry = e
            Dim anchor As New FENDEVEXAnchorManager()
            Dim props = anchor.MakeAnchorProperties()
            props.SetProperty("XOffset", 1.0)
            props.SetProperty("YOffset", -1.0)
            anchor.AddAnchorProperties(box, props)
            Dim holder As New EnumeratedElement()
            holder.AddElement(box)
            CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(holder, 0)

            renderer.SetPageLayout(f.App.MxDocument.PageLayout)
            Assert.Equal(2, renderer.LayoutPageCount)
            renderer.SetLayoutToPage(2)
            Assert.Equal({15.0, 5.0}, {CentreX(keyFrame), CentreX(sheetFrame)})
            Dim w, h As Double
            f.App.MxDocument.PageLayout.Page.QuerySize(w, h)
            Assert.Equal({1.0, h - 1}, {box.Geometry.Envelope.XMin, box.Geometry.Envelope.YMax})
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>A renderer on the document's layout, its series frame given a tool macro ("Stamp") to run "Before" or
    ''' "After" drawing.</summary>
    Friend Shared Function RendererWithToolMacro(f As SeriesDocument, runs As String) As VelteTro.FENDEVEXPageRenderer
        Dim series = f.Props(f.Element(Of IMapFrame)("Sheets Frame"), "MapSeriesProperties")
        For Each kv In {("RunMacro" & runs, CObj(True)), ("Macro" & runs & "Document", "C:\tools.tbx"), ("Macro" & runs & "Module", "Stamp"), ("MacroType", "Tool")}
            series.SetProperty(kv.Item1, kv.Item2)
        Next
        Dim renderer As New VelteTro.FENDEVEXPageRenderer()
        renderer.SetPageLayout(f.App.MxDocument.PageLayout)
        Return renderer
    End Function

    ''' <summary>
    ''' A series starting at layout page 5 hides its frame on pages 1 to 4; on page 5 the frame, shown again, runs its
    ''' before-macro, a tool, and the tool's failure (the geoprocessor here runs none) reaches the caller.
    ''' </summary>
    <Fact>
    Public Sub AMacroFailingOnAFrameShownAgainReachesTheCaller()
        Using f As New SeriesDocument(startingPage:=5)
            Dim renderer = RendererWithToolMacro(f, "Before")
            renderer.SetLayoutToPage(1)
            Assert.Contains("Stamp", Assert.Throws(Of COMException)(Sub() renderer.SetLayoutToPage(5)).Message)
        End Using
    End Sub

End Class
