''' <summary>Label expressions (LorlaVan): built in the expression builder against a layer's table, verified, made into labels.</summary>
Public Class ExpressionTests

    ''' <summary>The reserved words and descriptions a caller hands the builder (as the series index page does).</summary>
    Private Shared Sub ReservedWords(ByRef words As Collection, ByRef descriptions As Collection)
        ' Each call makes two new collections that the caller gets back ByRef. Every word is
        ' stored in the descriptions collection under its own text as the key, so a word can look
        ' up its description. Both words carry the "$$" prefix, so they match what the expression
        ' text contains.
        words = New Collection()
        descriptions = New Collection()
        words.Add("$$PAGE_NUMBER")
        descriptions.Add("Page number", "$$PAGE_NUMBER")
        words.Add("$$ROW")
        descriptions.Add("Row of the index item", "$$ROW")
    End Sub

    ''' <summary>
    ''' Reads every row of the table in cursor order. The Nothing filter selects all rows, and the
    ''' False argument asks for a non-recycling cursor, so each row kept in the list stays a
    ''' separate object after the cursor moves on. The tests depend on this order: index 1 is the
    ''' row labelled Church.
    ''' </summary>
    Private Shared Function Rows(table As ITable) As List(Of IRow)
        Dim result As New List(Of IRow)
        Dim cursor = table.Search(Nothing, False)
        Dim row = cursor.NextRow()
        Do Until row Is Nothing
            result.Add(row)
            row = cursor.NextRow()
        Loop
        Return result
    End Function

    ''' <summary>
    ''' The page number is stored as text under "PAGE_NUMBER", without the "$$" prefix that the
    ''' reserved word carries in an expression. For example, PageValues(7) makes $$PAGE_NUMBER come
    ''' out as "7". No ROW entry is added.
    ''' </summary>
    Private Shared Function PageValues(page As Integer) As Collection
        Dim values As New Collection()
        values.Add(CStr(page), "PAGE_NUMBER")
        Return values
    End Function

    <Fact>
    Public Sub BuilderMakesAnExpressionFromTheLayerTableThatLabelsEachRow()
        Using f As New MapSeriesTests.HostFixture(collectMessages:=False)
            Dim table = CType(f.App.AddShapefile(ThematicSeriesTests.WriteTowns(f.Folder, "towns")).FeatureClass, ITable)
            Dim words As Collection = Nothing, descriptions As Collection = Nothing
            ReservedWords(words, descriptions)
            ' The builder set up as EditExpression sets it up, shown without a modal loop.
            Dim builder As Object = Activator.CreateInstance(GetType(FENDEVEXExpressionEvaluator).Assembly.GetType("LorlaVan.frmExpressionBuilder"), True)
            ' The builder is reached late-bound through Object, so its private fields can be set
            ' directly to the table, the reserved words and an empty starting expression.
            builder.m_pTable = table
            builder.m_pReservedWords = words
            builder.m_pReservedWordDescriptions = descriptions
            builder.m_sExpression = ""
            ' Every field except Shape is offered in the field list, which leaves FID, NAME, POP
            ' and AREA, as the next assertion checks.
            For i = 0 To table.Fields.FieldCount - 1
                If table.Fields.Field(i).Name <> "Shape" Then builder.cmbLabelFields.Items.Add(table.Fields.Field(i).Name)
            Next
            builder.Show()
            ' The window gets the focus (under a bare X server no window manager activates it).
            GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(builder, {EventArgs.Empty})
            Assert.Equal({"FID", "NAME", "POP", "AREA"}, CType(builder.cmbLabelFields.Items, ComboBox.ObjectCollection).Cast(Of String)())

            ' Each Add puts the focus back in the expression box; Mono then selects the whole text where Windows
            ' keeps the caret after the insert, so the caret is put back at the end as Windows leaves it.
            Dim caretToEnd = Sub() builder.TxtExpression.Select(builder.TxtExpression.TextLength, 0)
            ' The expression is built in four inserts: the field gives "[NAME]", the formatting
            ' statement adds ".UCase", typed text adds ", page ", and the reserved word adds
            ' "$$PAGE_NUMBER".
            builder.cmbLabelFields.Text = "NAME"
            builder.CmdAddField.PerformClick()
            caretToEnd()
            builder.CmbFormattingStatements.Text = ".UCase"
            builder.CmdAddFormattingStatement.PerformClick()
            caretToEnd()
            ' Once the caret is at the end, the selection is empty, so setting SelectedText
            ' appends the literal text instead of replacing anything.
            builder.TxtExpression.SelectedText = ", page "
            builder.cmbReservedWords.Text = "$$PAGE_NUMBER"
            builder.cmdAddReservedWord.PerformClick()
            ' OK writes the text box into m_sExpression, which the next line reads back.
            builder.CmdOK.PerformClick()
            Dim expression As String = builder.m_sExpression
            Assert.Equal("[NAME].UCase, page $$PAGE_NUMBER", expression)

            Dim evaluator As New FENDEVEXExpressionEvaluator()
            Assert.True(evaluator.VerifyExpression(table, expression))
            ' The Select overload with an index numbers the rows from 0, so adding 1 gives the
            ' first row page 1, the second page 2 and the third page 3.
            Dim labels = Rows(table).Select(Function(r, i) evaluator.MakeLabel(table, r, expression, PageValues(i + 1)))
            Assert.Equal({"MILL, page 1", "CHURCH, page 2", "FARM, page 3"}, labels)
        End Using
    End Sub

    ''' <summary>EditExpression shows its builder modally and keeps it to itself; the test answers it from the message loop's idle time.
    ''' The builder opens with Verify and OK offered on the expression passed in.</summary>
    <Fact>
    Public Sub EditExpressionReturnsTheExpressionPassedInWhenTheBuilderIsCancelled()
        ' This test uses no fixture: the folder and the app are made here and are removed in the
        ' Finally block, even when an assertion fails.
        Dim folder = LayoutTests.NewFolder()
        Dim app = MxApplication.Start()
        Dim offered As Boolean() = Nothing
        ' Idle fires many times. The handler returns until the builder is open, then records
        ' whether Verify and OK are enabled, types a different expression and cancels. After the
        ' cancel the builder is closed, so later Idle calls return at once.
        Dim answer As EventHandler = Sub(sender, e)
                                         Dim builder As Object = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmExpressionBuilder")
                                         If builder Is Nothing Then Return
                                         offered = {builder.CmdVerifyExpression.Enabled, builder.CmdOK.Enabled}
                                         builder.TxtExpression.Text = "[POP] people"
                                         builder.CmdCancel.PerformClick()
                                     End Sub
        ' The handler is attached before EditExpression because the builder's modal loop blocks
        ' this thread. It is detached in Finally so no later test is answered by it.
        AddHandler Application.Idle, answer
        Try
            Dim table = CType(app.AddShapefile(ThematicSeriesTests.WriteTowns(folder, "towns")).FeatureClass, ITable)
            Dim words As Collection = Nothing, descriptions As Collection = Nothing
            ReservedWords(words, descriptions)
            Dim evaluator As New FENDEVEXExpressionEvaluator()
            ' The text typed before Cancel, "[POP] people", must not come back; the expression
            ' that was passed in is returned unchanged.
            Assert.Equal("[NAME]", evaluator.EditExpression(table, "[NAME]", words, descriptions))
            Assert.Equal({True, True}, offered)
        Finally
            RemoveHandler Application.Idle, answer
            app.Shutdown()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ModifiersApplyInTheOrderWrittenAndOtherTextStaysLiteral()
        Dim folder = LayoutTests.NewFolder()
        Try
            ThematicSeriesTests.WriteTowns(folder, "towns")
            ' The shapefile is opened straight from its workspace with no host running, so the
            ' evaluator works on the table by itself.
            Dim ws = CType(New ESRI.ArcGIS.DataSourcesFile.ShapefileWorkspaceFactory().OpenFromFile(folder, 0), IFeatureWorkspace)
            Dim table = CType(ws.OpenFeatureClass("towns"), ITable)
            Dim church = Rows(table)(1)
            Dim evaluator As New FENDEVEXExpressionEvaluator()
            ' Each pair is an expression and its label for Church on page 7. Modifiers apply from
            ' left to right: "CHURCH".Left(3) gives "CHU", and LCase then gives "chu". Right(2)
            ' gives "ch", and Spaces(1) puts a space after each character. An unknown modifier
            ' such as .Foo, and the word $$DOTS, stay as literal text. $$ROW comes out empty
            ' because PageValues has no ROW entry.
            Dim cases = {
                ("[NAME].Left(3).UCase", "CHU"), ("[NAME].UCase.Left(3).LCase", "chu"), ("[NAME].Mid(2,3)", "hur"),
                ("[NAME].Replace(h,H)", "CHurcH"), ("[NAME].Right(2).Spaces(1)", "c h "), ("[POP].Format(000000)", "004500"),
                ("[AREA].FormatNumber(2)", 562.5.ToString("N2")), ("[POP].Abs", "4500"), ("[NAME].Foo", "Church.Foo"),
                ("<BOL>[name]</BOL> $$DOTS $$ROW$$PAGE_NUMBER!", "<BOL>Church</BOL> $$DOTS 7!")}
            For Each c In cases
                ' The evaluator's message is added to the failure text, so a rejected expression
                ' shows its reason.
                Assert.True(evaluator.VerifyExpression(table, c.Item1), c.Item1 & ": " & evaluator.Message)
                Assert.Equal(c.Item2, evaluator.MakeLabel(table, church, c.Item1, PageValues(7)))
            Next
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub UnknownOrGeometryFieldsBadBracketsOrModifiersAndEmptyExpressionsFail()
        Dim folder = LayoutTests.NewFolder()
        Try
            ThematicSeriesTests.WriteTowns(folder, "towns")
            Dim ws = CType(New ESRI.ArcGIS.DataSourcesFile.ShapefileWorkspaceFactory().OpenFromFile(folder, 0), IFeatureWorkspace)
            Dim table = CType(ws.OpenFeatureClass("towns"), ITable)
            Dim evaluator As New FENDEVEXExpressionEvaluator()
            ' Each invalid expression must fail verification with this exact message. For a bad
            ' .Left argument, the message quotes ".Left(0)" and not the text that was written.
            Dim cases = {
                ("[CITY] hall", "Field ""CITY"" does not exist in attribute table!"),
                ("[Shape]", "Field ""Shape"": geometry and blob field types are not supported by this tool!"),
                ("", "Expression is empty."),
                ("[NAME", "Missing close bracket(""]"") on field name."),
                ("[]", "Empty Field name brackets (""[ ]"")!"),
                ("[NAME].Left(x)", "Improper "".Left(0)"" formatting statement after [NAME] Field!")}
            For Each c In cases
                Assert.False(evaluator.VerifyExpression(table, c.Item1), c.Item1)
                Assert.Equal(c.Item2, evaluator.Message)
                ' A label for an expression that fails verification comes back empty or Nothing.
                Assert.True(String.IsNullOrEmpty(evaluator.MakeLabel(table, Rows(table)(0), c.Item1, PageValues(1))), c.Item1)
            Next
            ' With no table, a field reference cannot be verified, but an expression that only
            ' uses reserved words still passes.
            Assert.False(evaluator.VerifyExpression(Nothing, "[NAME]"))
            Assert.True(evaluator.VerifyExpression(Nothing, "Page $$PAGE_NUMBER"))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
