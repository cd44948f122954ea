''' <summary>The Insert menu's commands (VelteTro) on a book template, the layout kind every one of them accepts, and the removers of the group kinds.</summary>
Public Class InsertCommandTests

    ''' <summary>The name of the element (for a data frame, of its map) and whether its kind's manager knows it.</summary>
    Private Shared Function Described(e As IElement) As (String, Boolean)
        If TypeOf e Is IMapFrame Then
            Dim frame = CType(e, IMapFrame)
            Return (frame.Map.Name, New FENDEVEXMapSeriesManager().IsMapSeriesFrame(frame) Xor New FENDEVEXThematicSeriesManager().IsThematicSeriesFrame(frame) Xor
                                    New FENDEVEXSeriesLocatorManager().IsSeriesLocatorFrame(frame) Xor New FENDEVEXSeriesKeyManager().IsSeriesKeyFrame(frame))
        End If
        Dim name = CType(e, IElementProperties).Name
        If TypeOf e Is ITextElement Then Return (name, New FENDEVEXSeriesTextManager().IsSeriesTextElement(e) Xor New FENDEVEXGeoTextManager().IsGeoTextElement(e))
        Dim group = CType(e, IGroupElement)
        Return (name, New FENDEVEXDetailFrameManager().IsDetailFrameElement(group) Xor New FENDEVEXDynamicLegendManager().IsDynamicLegendElement(group) Xor
                      New FENDEVEXPageIndexManager().IsPageIndexElement(group) Xor New EvnoLorManager().IsSeriesIndexElement(group))
    End Function

    ''' <summary>Each command, run twice, adds its element at the centre of the page shown (all of it), numbered, with its kind's properties, and leaves it alone selected.</summary>
    <Fact>
    Public Sub EachInsertCommandAddsItsNumberedElementAtThePageCentreSelected()
        Dim kinds = {("NewSeriesMap", "New Map Series Frame"), ("NewThematicMap", "New Thematic Series Frame"), ("NewLocatorMap", "New Series Locator Frame"),
                     ("NewKeyMap", "New Series Key Frame"), ("NewDetailFrame", "Detail Frame"), ("NewSeriesText", "Series Text"), ("NewGeoText", "Geo-Text"),
                     ("NewDynamicLegend", "Dynamic Legend"), ("NewPageIndex", "Page Index"), ("NewSeriesIndex", "Series Index")}
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template2")
            Dim w, h As Double
            f.App.MxDocument.PageLayout.Page.QuerySize(w, h)
            Dim selection = CType(f.App.MxDocument.PageLayout, IGraphicsContainerSelect)
            For Each n In {1, 2}
                For Each k In kinds
                    Dim before = Elements(f.App).ToList()
                    Click(f.App, "VelteTro." & k.Item1)
                    Dim added = Assert.Single(Elements(f.App).Except(before))
                    Assert.Equal((k.Item2 & " " & n, True), Described(added))
                    Dim centre = If(TypeOf added.Geometry Is IPoint, CType(added.Geometry, IPoint), CType(added.Geometry, IArea).Centroid)
                    Assert.Equal({w / 2, h / 2}, {centre.X, centre.Y})
                    Assert.Same(added, selection.SelectedElement(0))
                    Assert.Equal(1, selection.ElementSelectionCount)
                Next
            Next
            Assert.Empty(d.Captions)

            ' Edit's removers of the group kinds take the properties off, the element staying.
            For Each k In {("DelDetailFrameProps", "Detail Frame 1"), ("DelDynamicLegendProps", "Dynamic Legend 1"), ("DelPageIndexProps", "Page Index 1"), ("DelSeriesIndexProps", "Series Index 1")}
                Dim group = Elements(f.App).Single(Function(e) CType(e, IElementProperties).Name = k.Item2)
                SelectOnly(f.App, group)
                Click(f.App, "VelteTro." & k.Item1)
                Assert.Equal((k.Item2, False), Described(group))
            Next
            Assert.Equal({"Remove Detail Frame Properties?", "Remove Dynamic Legend Properties?", "Remove Page Index Properties?", "Remove Series Index Properties?"}, d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

End Class
