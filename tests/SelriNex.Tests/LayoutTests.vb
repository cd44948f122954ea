''' <summary>
''' Page layouts (SelteVia) and series layouts (BriteZa) through their managers in the running host. Adding layouts
''' sits behind the licence check, so each test opens a document that already holds layouts: its extension streams
''' are written here in the format the extensions save (marker 1, then LayoutCollection's version 1, count, and key,
''' name, layout, template of each layout).
''' </summary>
Public Class LayoutTests

    ''' <summary>
    ''' Layout i gets key "PageLayout" &amp; (i + 1), so Overview is PageLayout1, Detail is
    ''' PageLayout2 and Index is PageLayout3; each layout's only text is its name, and its map is
    ''' named name &amp; " map".
    ''' </summary>
    Private Shared ReadOnly PageNames As String() = {"Overview", "Detail", "Index"}
    ''' <summary>
    ''' Town Series becomes SeriesLayout1 and Road Series SeriesLayout2; their templates carry these
    ''' names as text.
    ''' </summary>
    Private Shared ReadOnly SeriesNames As String() = {"Town Series", "Road Series"}

    <Fact>
    Public Sub LayoutsOfBothKindsAreSavedWithTheDocumentAndComeBackOnOpen()
        Dim folder = NewFolder()
        ' Start is given the written document's path, so the host opens with five layouts already
        ' stored.
        Dim app = MxApplication.Start(WriteDocumentHoldingLayouts(folder))
        Try
            ' The same manager objects are used before and after NewDocument and OpenDocument, and
            ' their answers follow whichever document is open.
            Dim pages As New SelteVia.FENDEVEXPageLayoutManager()
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            ' The move and the rename are made before saving, so the reopened document must show
            ' both.
            pages.MoveLayout("PageLayout3", PageMove.MoveTop)
            series.Rename("SeriesLayout2", "Rail Series")
            Dim saved = System.IO.Path.Combine(folder, "saved.mxd")
            app.SaveDocument(saved)

            app.NewDocument()
            ' The new document has only its own page, which the Layouts TOC keeps as its first page layout.
            Assert.Equal({"PageLayout1"}, pages.Keys.Cast(Of String)())
            Assert.Same(app.MxDocument.PageLayout, pages.Layout("PageLayout1"))
            ' Count is converted with CInt before comparing; a new document holds no series
            ' layouts.
            Assert.Equal(0, CInt(series.Count))

            app.OpenDocument(saved)
            ' The reopened order is the one left by MoveTop, not the order in which the stream was
            ' first written.
            Assert.Equal({"PageLayout3", "PageLayout1", "PageLayout2"}, pages.Keys.Cast(Of String)())
            Assert.Equal({"Index", "Overview", "Detail"}, pages.Keys.Cast(Of String)().Select(Function(k) pages.Name(k)))
            ' Each layout's single text still matches its name, so key, name and layout stayed
            ' paired through the save.
            Assert.Equal({"Index", "Overview", "Detail"}, pages.Keys.Cast(Of String)().Select(Function(k) Texts(pages.Layout(k)).Single()))
            Assert.Equal({"SeriesLayout1", "SeriesLayout2"}, series.Keys.Cast(Of String)())
            Assert.Equal({"Town Series", "Rail Series"}, series.Keys.Cast(Of String)().Select(Function(k) series.Name(k)))
            ' Rename changes only the stored name, so the template's text still reads "Road
            ' Series".
            Assert.Equal({"Town Series", "Road Series"}, series.Keys.Cast(Of String)().Select(Function(k) Texts(series.Template(k)).Single()))
        Finally
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ActivateShowsAStoredLayoutAndUpdateKeepsTheActiveOnesChanges()
        Dim folder = NewFolder()
        Dim app = MxApplication.Start(WriteDocumentHoldingLayouts(folder))
        Try
            Dim pages As New SelteVia.FENDEVEXPageLayoutManager()
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            ' Activate makes the stored layout object itself the document's page layout, and its
            ' map named "Detail map" becomes the focus map.
            pages.Activate("PageLayout2")
            Assert.Same(pages.Layout("PageLayout2"), app.MxDocument.PageLayout)
            Assert.Equal("Detail map", app.MxDocument.FocusMap.Name)

            app.InsertText("North arrow here")
            ' Update stores the active layout's current state, so the text inserted afterwards is
            ' missing from PageLayout2; OrderBy makes the comparison independent of element order.
            pages.Update("PageLayout2")
            app.InsertText("Not yet kept")
            Assert.Equal({"Detail", "North arrow here"}, Texts(pages.Layout("PageLayout2")).OrderBy(Function(t) t))

            series.Activate("SeriesLayout2")
            Assert.Same(series.Template("SeriesLayout2"), app.MxDocument.PageLayout)
            Assert.Equal({"Road Series"}, Texts(app.MxDocument.PageLayout))
        Finally
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub CopyRenameRemoveAndMoveKeepTheLayoutsInStep()
        Dim folder = NewFolder()
        Dim app = MxApplication.Start(WriteDocumentHoldingLayouts(folder))
        Try
            Dim pages As New SelteVia.FENDEVEXPageLayoutManager()
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            Dim copy = pages.Copy("PageLayout1")
            Assert.NotSame(pages.Layout("PageLayout1"), copy)
            Assert.Equal({"Overview"}, Texts(copy))
            ' SeriesLayout9 does not exist, and Copy is expected to throw for an unknown key.
            Assert.ThrowsAny(Of Exception)(Sub() series.Copy("SeriesLayout9"))

            pages.Rename("PageLayout2", "Detail North")
            Assert.Equal("Detail North", pages.Name("PageLayout2"))
            ' Traced order: 1 down gives 2,1,3; 2 to the bottom gives 1,3,2; 2 up gives 1,2,3; 3
            ' to the top gives 3,1,2; removing 1 leaves 3,2.
            pages.MoveLayout("PageLayout1", PageMove.MoveDown)
            Assert.Equal({"PageLayout2", "PageLayout1", "PageLayout3"}, pages.Keys.Cast(Of String)())
            pages.MoveLayout("PageLayout2", PageMove.MoveBottom)
            Assert.Equal({"PageLayout1", "PageLayout3", "PageLayout2"}, pages.Keys.Cast(Of String)())
            pages.MoveLayout("PageLayout2", PageMove.MoveUp)
            Assert.Equal({"PageLayout1", "PageLayout2", "PageLayout3"}, pages.Keys.Cast(Of String)())
            pages.MoveLayout("PageLayout3", PageMove.MoveTop)
            Assert.Equal({"PageLayout3", "PageLayout1", "PageLayout2"}, pages.Keys.Cast(Of String)())
            pages.Remove("PageLayout1")
            Assert.Equal({"PageLayout3", "PageLayout2"}, pages.Keys.Cast(Of String)())
            ' The order of Names is not asserted as returned; sorting in descending order puts
            ' "Index" before "Detail North".
            Assert.Equal({"Index", "Detail North"}, pages.Names.Cast(Of String)().OrderByDescending(Function(n) n))
            ' A removed key gives an empty name rather than an exception.
            Assert.Equal("", pages.Name("PageLayout1"))

            series.MoveTemplate("SeriesLayout2", SeriesMove.MoveUp)
            ' Moving SeriesLayout2 up and then removing SeriesLayout1 must leave SeriesLayout2
            ' with its own template.
            series.Remove("SeriesLayout1")
            Assert.Equal({"SeriesLayout2"}, series.Keys.Cast(Of String)())
            Assert.Equal({"Road Series"}, Texts(series.Template("SeriesLayout2")))
        Finally
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>Add names a duplicate "Copy of ..." (names compare without case); Add itself is behind the licence
    ''' check, so its naming rule is called as Add calls it.</summary>
    <Fact>
    Public Sub ADuplicateNameBecomesCopyOfThenCopyNOf()
        Dim folder = NewFolder()
        Dim app = MxApplication.Start(WriteDocumentHoldingLayouts(folder))
        Try
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            ' MakeName is a non-public instance method, so it is reached by reflection; Invoke
            ' returns Object, which is compared with the expected string.
            Dim makeName = GetType(BriteZa.FENDEVEXSeriesLayoutManager).GetMethod("MakeName", BindingFlags.NonPublic Or BindingFlags.Instance)
            Assert.Equal("Copy of Town Series", makeName.Invoke(series, {"Town Series"}))
            ' Names compare without case, so this lower-case name takes the "Copy of" slot and the
            ' next candidate becomes "Copy (2) of".
            series.Rename("SeriesLayout2", "copy of town series")
            Assert.Equal("Copy (2) of Town Series", makeName.Invoke(series, {"Town Series"}))
        Finally
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>The first layout moved up and the last moved down stay where they are, and the document still saves.</summary>
    <Fact>
    Public Sub MovingTheFirstLayoutUpOrTheLastDownKeepsItsKey()
        Dim folder = NewFolder()
        Dim app = MxApplication.Start(WriteDocumentHoldingLayouts(folder))
        Try
            Dim pages As New SelteVia.FENDEVEXPageLayoutManager()
            Dim series As New BriteZa.FENDEVEXSeriesLayoutManager()
            ' The first layout moved up and the last series layout moved down must keep their keys
            ' and order.
            pages.MoveLayout("PageLayout1", PageMove.MoveUp)
            series.MoveTemplate("SeriesLayout2", SeriesMove.MoveDown)
            Assert.Equal({"PageLayout1", "PageLayout2", "PageLayout3"}, pages.Keys.Cast(Of String)())
            Assert.Equal({"SeriesLayout1", "SeriesLayout2"}, series.Keys.Cast(Of String)())
            Dim saved = System.IO.Path.Combine(folder, "saved.mxd")
            ' Saving and reopening after these edge moves must still bring back all three page
            ' layouts and both series layouts.
            app.SaveDocument(saved)
            app.OpenDocument(saved)
            Assert.Equal(3, CInt(pages.Count))
            Assert.Equal(2, CInt(series.Count))
        Finally
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>A document of three page layouts and two series layouts; the first page layout is the one shown.</summary>
    Friend Shared Function WriteDocumentHoldingLayouts(folder As String) As String
        Dim pageLayouts = PageNames.Select(Function(n) MakeLayout(n)).ToArray()
        ' The first page layout is the one shown, and its map becomes the document's focus map and
        ' its only entry in Maps.
        Dim file As New DocumentFile() With {.PageLayout = pageLayouts(0), .FocusMap = pageLayouts(0).FocusMap}
        file.Maps.Add(file.FocusMap)
        ' Each kind of layout goes into its own named stream of the document file; the series
        ' templates are not part of the shown page.
        file.Streams("FENDEVEXLayouts") = LayoutStream("PageLayout", PageNames, pageLayouts)
        file.Streams("FENDEVEXSeries") = LayoutStream("SeriesLayout", SeriesNames, SeriesNames.Select(Function(n) MakeLayout(n)).ToArray())
        Dim docPath = System.IO.Path.Combine(folder, "layouts.mxd")
        file.Save(docPath)
        Return docPath
    End Function

    ''' <summary>
    ''' The stream holds two Short values of 1, an Integer count, then key, name, layout and
    ''' template for each layout; for PageNames that is 1, 1, 3, "PageLayout1", "Overview", layout,
    ''' "", and so on.
    ''' </summary>
    Friend Shared Function LayoutStream(keyPrefix As String, names As String(), layouts As PageLayout()) As VariantStream
        Dim stream As New VariantStream()
        ' The S suffix makes each 1 a Short, so both leading values are written as 16-bit numbers
        ' while the count is written as an Integer.
        stream.Write(1S)
        stream.Write(1S)
        stream.Write(names.Length)
        For i = 0 To names.Length - 1
            ' Keys are numbered from 1, with & turning the number into text.
            stream.Write(keyPrefix & (i + 1))
            stream.Write(names(i))
            stream.Write(layouts(i))
            stream.Write("")
        Next
        Return stream
    End Function

    ''' <summary>A page with a data frame whose map is named after the layout, and the layout's name as a text.</summary>
    Private Shared Function MakeLayout(name As String) As PageLayout
        Dim layout As New PageLayout()
        Dim bounds As New ESRI.ArcGIS.Geometry.Envelope()
        ' The frame spans x 0.5 to 8 and y 0.5 to 9.5; the title at (4.25, 10) sits just above it
        ' at its horizontal centre, since (0.5 + 8) / 2 = 4.25.
        bounds.PutCoords(0.5, 0.5, 8, 9.5)
        Dim frame As New MapFrame() With {.Map = New Map() With {.Name = name & " map"}}
        frame.Geometry = bounds
        Dim place As New ESRI.ArcGIS.Geometry.Point()
        place.PutCoords(4.25, 10)
        Dim title As New TextElement() With {.Text = name}
        title.Geometry = place
        CType(layout, IGraphicsContainer).AddElement(frame, 0)
        CType(layout, IGraphicsContainer).AddElement(title, 0)
        Return layout
    End Function

    Friend Shared Function Texts(layout As IPageLayout) As String()
        ' Only text elements are read, so the data frame is skipped; the layout must be a ViewBase
        ' for the cast to succeed.
        Return CType(layout, ViewBase).Elements.OfType(Of ITextElement)().Select(Function(t) t.Text).ToArray()
    End Function

    Friend Shared Function NewFolder() As String
        ' The "N" format gives 32 hex digits without hyphens, making each test's folder unique.
        Dim folder = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "selrinex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

End Class
