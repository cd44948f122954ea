''' <summary>
''' The commands of VelteTro as the host's menus run them, in a host started on the TOC tests' document
''' (page, series and book layouts). The message boxes and dialogs they open are answered from the box's own message
''' loop; errors go to HandledExceptionManager.Answer.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' While alive, answers each modal form once from the message loop's idle time: a message box has its caption
    ''' recorded and the button named by Button (else its first) clicked; any other form goes to OnForm, which closes
    ''' it (without one, it is closed). Error dialogs are recorded in Errors.
    ''' </summary>
    Friend Class Answers
        Implements IDisposable
        Public ReadOnly Captions As New List(Of String)
        Public ReadOnly Errors As New List(Of String)
        Public Button As String = "Yes"
        Public OnForm As Action(Of Form)
        Private ReadOnly m_seen As New HashSet(Of Form)
        Private ReadOnly m_idle As EventHandler = AddressOf Answer

        Public Sub New()
            AddHandler Application.Idle, m_idle
            HandledExceptionManager.Answer = Function(text)
                                                 Errors.Add(text)
                                                 Return DialogResult.OK
                                             End Function
        End Sub

        Private Sub Answer(sender As Object, e As EventArgs)
            For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso m_seen.Add(x)).ToList()
                If f.GetType().Name = "MessageBoxForm" Then
                    Captions.Add(f.Text)
                    Dim buttons = f.Controls.OfType(Of Button)()
                    Dim answer = If(buttons.FirstOrDefault(Function(b) b.Text = Button), buttons.First())
                    answer.PerformClick()
                ElseIf OnForm IsNot Nothing Then
                    OnForm(f)
                Else
                    f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveHandler Application.Idle, m_idle
            HandledExceptionManager.Answer = Nothing
        End Sub
    End Class

    ''' <summary>Opens the product menu (or the host's Commands menu) holding the ProgID's item (its items take their commands' state) and clicks the item, as the user picks it.</summary>
    Friend Shared Sub Click(app As MxApplication, progId As String)
        Dim menu = app.MainForm.ProductMenus.Concat({app.MainForm.CommandsMenu}).Single(Function(m) m.DropDownItems.ContainsKey(progId))
        app.MainForm.RefreshMenu(menu)
        Dim item = menu.DropDownItems(progId)
        Assert.True(item.Enabled, progId)
        item.PerformClick()
    End Sub

    ''' <summary>Makes the layout of the key the document's page layout (through the TOC's manager, as the TOC does).</summary>
    Friend Shared Sub Activate(f As TocTests.Fixture, key As String)
        f.Toc.SetCurrent(key)
        f.Toc.Activate()
    End Sub

    Friend Shared Function Elements(app As MxApplication) As IList(Of IElement)
        Return CType(app.MxDocument.PageLayout, ViewBase).Elements
    End Function

    ''' <summary>The control's controls and theirs, each before its own.</summary>
    Friend Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(AllControls(k)))
    End Function

    ''' <summary>Lets Mono's file dialog list its folder before a button is clicked: its listing thread, still running,
    ''' may be waited on for ever by the button or call into the dialog once it is gone.</summary>
    Friend Shared Sub LetDialogList()
        For i = 1 To 25
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>Selects just these elements of the page layout.</summary>
    Friend Shared Sub SelectOnly(app As MxApplication, ParamArray elements As IElement())
        Dim selection = CType(app.MxDocument.PageLayout, IGraphicsContainerSelect)
        selection.UnselectAllElements()
        For Each e In elements
            selection.SelectElement(e)
        Next
    End Sub

    <Fact>
    Public Sub EveryVelteTroMenuItemRunsItsCommandAndIsEnabled()
        Dim app = MxApplication.Start()
        Try
            Dim items = app.MainForm.ProductMenus.SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripMenuItem)()).Where(Function(i) i.Name.StartsWith("VelteTro.")).ToList()
            Assert.Equal(43, items.Count)
            For Each item In items
                Dim command = app.CommandBars.Item(item.Name).Command
                Assert.Equal("VelteTro", command.GetType().Namespace)
                ' Section Properties waits for a section to be the TOC's current node.
                Assert.Equal(item.Name <> "VelteTro.EditSectionProperties", item.Enabled)
                Assert.Equal(CType(command, ESRI.ArcGIS.SystemUI.ICommand).Caption, item.Text)
            Next
        Finally
            app.Shutdown()
        End Try
    End Sub

    ''' <summary>Edit: the frame converters and removers on a book template's data frame, each conversion clearing the kinds it conflicts with.</summary>
    <Fact>
    Public Sub ConvertAndRemoveCommandsOnADataFrame()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template2")
            Dim frame = Elements(f.App).OfType(Of IMapFrame)().Single()
            SelectOnly(f.App, frame)
            Dim series As New FENDEVEXMapSeriesManager(), locator As New FENDEVEXSeriesLocatorManager(), key As New FENDEVEXSeriesKeyManager(), themes As New FENDEVEXThematicSeriesManager()
            Dim kinds = Function() String.Join(",", {If(series.IsMapSeriesFrame(frame), "series", Nothing), If(locator.IsSeriesLocatorFrame(frame), "locator", Nothing),
                                                     If(key.IsSeriesKeyFrame(frame), "key", Nothing), If(themes.IsThematicSeriesFrame(frame), "themes", Nothing)}.Where(Function(k) k IsNot Nothing))
            Dim steps = {("CnvToSeriesMap", "series"), ("CnvToLocatorMap", "locator"), ("DelLocatorMapProps", ""), ("CnvToKeyMap", "key"), ("CnvToSeriesMap", "series"),
                         ("CnvToThematicMap", "series,themes"), ("DelSeriesMapProps", "themes"), ("DelThematicMapProps", ""), ("CnvToKeyMap", "key"), ("DelKeyMapProps", "")}
            For Each s In steps
                f.App.CurrentTool = Nothing
                Click(f.App, "VelteTro." & s.Item1)
                Assert.Equal(s.Item2, kinds())
                Assert.Equal(CommandBars.SelectElementsTool, f.App.CurrentTool.Name)
            Next
            Assert.Equal({"Convert Data Frame?", "Convert Data Frame?", "Remove Locator Properties?", "Convert Data Frame?", "Convert Data Frame?", "Convert Data Frame?",
                          "Remove Series Properties?", "Remove Series Properties?", "Convert Data Frame?", "Remove Key Map Properties?"}, d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Edit: the text converters and removers on a layout's text, and the anchor, which any element may carry beside its kind.</summary>
    <Fact>
    Public Sub ConvertAndRemoveCommandsOnATextElement()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim text = Elements(f.App).OfType(Of ITextElement)().Single()
            SelectOnly(f.App, text)
            Dim seriesText As New FENDEVEXSeriesTextManager(), geoText As New FENDEVEXGeoTextManager(), anchor As New FENDEVEXAnchorManager()
            Dim kinds = Function() String.Join(",", {If(seriesText.IsSeriesTextElement(text), "series text", Nothing), If(geoText.IsGeoTextElement(text), "geo-text", Nothing),
                                                     If(anchor.IsAnchorElement(text), "anchor", Nothing)}.Where(Function(k) k IsNot Nothing))
            Dim steps = {("CnvToSeriesText", "series text"), ("CnvToGeoText", "geo-text"), ("CnvToSeriesText", "series text"), ("DelSeriesTextProps", ""),
                         ("CnvToGeoText", "geo-text"), ("CnvToAnchoredElement", "geo-text,anchor"), ("DelGeoTextProps", "anchor"), ("DelAnchorProps", "")}
            For Each s In steps
                Click(f.App, "VelteTro." & s.Item1)
                Assert.Equal(s.Item2, kinds())
            Next
            Assert.Equal({"Convert Text Element?", "Convert Text Element?", "Convert Text Element?", "Remove Series Text Properties?", "Convert Text Element?",
                          "Anchor Element?", "Remove Geo-Text Properties?", "Remove Anchor Properties?"}, d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Edit: Section Properties opens the dialog on a copy of the TOC's current section; OK writes it back through the book store and refreshes the TOC.</summary>
    <Fact>
    Public Sub SectionPropertiesEditsTheSectionOfTheTocsCurrentNode()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim title As String = Nothing
            d.OnForm = Sub(form)
                           Dim dialog = CType(form, VelteTro.frmSectionProperties)
                           title = dialog.Text
                           dialog.optPageNumberingStart.Checked = True
                           ' A number past the Integer range, typed on the way, is not taken.
                           dialog.txtPageNumber.Text = "99999999999"
                           dialog.txtPageNumber.Text = "5"
                           Assert.Equal(True, f.Books.SectionProperties("BookLayout1Section1").GetProperty("ContinuePageNumbers"))
                           dialog.cmdOK.PerformClick()
                       End Sub
            f.Tree.SelectedNode = f.Node("BookLayout1Section1")
            Click(f.App, "VelteTro.EditSectionProperties")
            Assert.Equal("Section Properties - Sheets", title)
            Dim props = f.Books.SectionProperties("BookLayout1Section1")
            Assert.Equal({False, 5}, {props.GetProperty("ContinuePageNumbers"), props.GetProperty("NewPageNumber")})
            Assert.Equal("Page 1 (5)", f.Node("BookLayout1Section1Template1Page1").Text)
            Assert.True(f.App.MxDocument.Dirty)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    Private Shared ReadOnly FrameCommands As String() = {"CnvToSeriesMap", "CnvToThematicMap", "CnvToLocatorMap", "CnvToKeyMap", "DelSeriesMapProps", "DelThematicMapProps", "DelLocatorMapProps", "DelKeyMapProps"}
    Private Shared ReadOnly TextCommands As String() = {"CnvToSeriesText", "CnvToGeoText", "DelSeriesTextProps", "DelGeoTextProps"}
    Private Shared ReadOnly GroupCommands As String() = {"DelDetailFrameProps", "DelDynamicLegendProps", "DelPageIndexProps", "DelSeriesIndexProps"}
    Private Shared ReadOnly AnyElementCommands As String() = {"CnvToAnchoredElement", "DelAnchorProps"}
    Private Shared ReadOnly InsertCommands As String() = {"NewSeriesMap", "NewThematicMap", "NewLocatorMap", "NewKeyMap", "NewDetailFrame", "NewSeriesText", "NewGeoText", "NewDynamicLegend", "NewPageIndex", "NewSeriesIndex"}

    ''' <summary>Clicks the commands; the captions of the boxes they showed.</summary>
    Private Shared Function Refusals(app As MxApplication, d As Answers, ParamArray commands As String()()) As String()
        d.Captions.Clear()
        For Each c In commands.SelectMany(Function(x) x)
            Click(app, "VelteTro." & c)
        Next
        Return d.Captions.ToArray()
    End Function

    ''' <summary>True when the page holds the elements given and none of them carries properties.</summary>
    Private Shared Function Untouched(app As MxApplication, before As IList(Of IElement)) As Boolean
        Return Elements(app).SequenceEqual(before) AndAlso before.All(Function(e) CType(e, IElementProperties).CustomProperty Is Nothing)
    End Function

    ''' <summary>
    ''' The element commands stop with a message and change nothing outside layout view, without exactly one element
    ''' selected, with an element of another kind, with nothing to remove, or when the prompt is answered No.
    ''' </summary>
    <Fact>
    Public Sub ElementCommandsRefuseWithoutTheirElementAndChangeNothing()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "BookLayout1Section1Template2")
            Dim group As New GroupElement()
            CType(f.App.MxDocument.PageLayout, IGraphicsContainer).AddElement(group, 0)
            Dim shown = Elements(f.App).ToList()
            Dim frame = shown.OfType(Of IMapFrame)().Single(), text = shown.OfType(Of ITextElement)().Single()
            Dim selecting = {FrameCommands, TextCommands, GroupCommands, AnyElementCommands}

            f.App.MxDocument.ActiveView = CType(frame.Map, IActiveView)
            Assert.Equal(Enumerable.Repeat("Layout View Only", 28), Refusals(f.App, d, FrameCommands, TextCommands, GroupCommands, AnyElementCommands, InsertCommands))
            f.App.MxDocument.ActiveView = CType(f.App.MxDocument.PageLayout, IActiveView)

            SelectOnly(f.App)
            Assert.Equal(Enumerable.Repeat("SELECT AN ELEMENT", 18), Refusals(f.App, d, selecting).Select(Function(c) c.ToUpper()))
            SelectOnly(f.App, frame, text)
            Assert.Equal(Enumerable.Repeat("SELECT AN ELEMENT", 18), Refusals(f.App, d, selecting).Select(Function(c) c.ToUpper()))

            SelectOnly(f.App, text)
            Assert.Equal({"Select an Data Frame", "Select a Detail Frame Element", "Select a Dynamic Legend Element", "Select a Page Index Element", "Select a Series Index Element"},
                         Refusals(f.App, d, FrameCommands, GroupCommands).Distinct())
            Assert.Equal(3, Refusals(f.App, d, {"DelGeoTextProps", "DelSeriesTextProps", "DelAnchorProps"}).Count(Function(c) c = "Nothing To Remove"))
            SelectOnly(f.App, frame)
            Assert.Equal({"Select an Text Element", "Select an Text Element", "Select a Text Element", "Select a Text Element"}, Refusals(f.App, d, TextCommands))
            Assert.Equal(4, Refusals(f.App, d, FrameCommands.Skip(4).ToArray()).Count(Function(c) c = "Nothing To Remove"))
            SelectOnly(f.App, group)
            Assert.Equal(4, Refusals(f.App, d, GroupCommands).Count(Function(c) c = "Nothing To Remove"))

            d.Button = "No"
            SelectOnly(f.App, frame)
            Assert.Equal({"Convert Data Frame?", "Anchor Element?"}, Refusals(f.App, d, {"CnvToSeriesMap", "CnvToAnchoredElement"}))
            Assert.True(Untouched(f.App, shown))
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>
    ''' The commands tied to a layout kind refuse on the others: map series and locator frames need a series or book
    ''' layout, key frames and series indexes a book template; Activate Layout needs a layout, Section Properties a section.
    ''' </summary>
    <Fact>
    Public Sub CommandsTiedToALayoutKindRefuseOnTheOthers()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim shown = Elements(f.App).ToList()
            SelectOnly(f.App, shown.OfType(Of IMapFrame)().Single())
            Assert.Equal({"Page Layout is Active", "Page Layout is Active", "Page Layout is Active", "Page Layout is Active",
                          "Must Be In Book Layouts", "Must Be In Book Layouts", "Must Be In Book Layouts"},
                         Refusals(f.App, d, {"CnvToSeriesMap", "CnvToLocatorMap", "NewSeriesMap", "NewLocatorMap", "CnvToKeyMap", "NewKeyMap", "NewSeriesIndex"}))
            Assert.True(Untouched(f.App, shown))

            Activate(f, "SeriesLayout1")
            shown = Elements(f.App).ToList()
            SelectOnly(f.App, shown.OfType(Of IMapFrame)().Single())
            Assert.Equal(Enumerable.Repeat("Must Be In Book Layouts", 3), Refusals(f.App, d, {"CnvToKeyMap", "NewKeyMap", "NewSeriesIndex"}))
            Assert.True(Untouched(f.App, shown))

            f.Tree.SelectedNode = f.Node("BookLayout1")
            Assert.Equal({"Selected Item Is Not A Layout!"}, Refusals(f.App, d, {"ActivateLayout"}))
            Assert.Same(f.Series.Template("SeriesLayout1"), f.App.MxDocument.PageLayout)
            ' Disabled on the menu, Section Properties run all the same refuses too.
            d.Captions.Clear()
            f.App.CommandBars.Item("VelteTro.EditSectionProperties").Execute()
            Assert.Equal({"Must Select Section In Book Layouts"}, d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

End Class
