''' <summary>
''' Select Pages (VelteTro's frmSelectPages) as the Print dialog opens it ("..."), on the TOC tests' document: pages
''' picked in the tree, on the map of the series frame's index layer (four sheets, SHEET 1 to 4, each 10 wide along
''' x) and by the index layer's selection, a where clause or intersection with another layer; the page list the dialog
''' hands back to Print.
''' </summary>
Public Class SelectPagesTests

    ''' <summary>Opens Print, then Select Pages, where pick works and OK is clicked (the query builder answered with
    ''' the clause given); the page list Print got back.</summary>
    Private Shared Function SelectPages(f As TocTests.Fixture, d As Answers, pick As Action(Of VelteTro.frmSelectPages), Optional whereClause As String = "") As String
        Dim result As String = Nothing
        d.OnForm = Sub(form)
                       If TypeOf form Is VelteTro.frmPrint Then
                           Dim print = CType(form, VelteTro.frmPrint)
                           print.cmdSelectPages.PerformClick()
                           result = print.txtPrintPages.Text
                           print.cmdCancel.PerformClick()
                       ElseIf TypeOf form Is VelteTro.frmSelectPages Then
                           Try
                               pick(CType(form, VelteTro.frmSelectPages))
                           Catch ex As Exception
                               d.Errors.Add(ex.Message)
                           End Try
                           CType(form, VelteTro.frmSelectPages).cmdOK.PerformClick()
                       Else
                           form.Controls.OfType(Of TextBox)().Single().Text = whereClause
                           form.AcceptButton.PerformClick()
                       End If
                   End Sub
        Click(f.App, "VelteTro.Print")
        Return result
    End Function

    ''' <summary>Double-clicks the map control where it shows the map position.</summary>
    Private Shared Sub DoubleClickAt(control As AxMapControl, x As Double, y As Double)
        Dim t = CType(control.Map, IActiveView).ScreenDisplay.DisplayTransformation
        t.DeviceFrame = New tagRECT With {.right = control.ClientSize.Width, .bottom = control.ClientSize.Height}
        Dim p As New ESRI.ArcGIS.Geometry.Point()
        p.PutCoords(x, y)
        Dim px, py As Integer
        t.FromMapPoint(p, px, py)
        GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {New MouseEventArgs(MouseButtons.Left, 2, px, py, 0)})
    End Sub

    Private Shared Function NameFrame(f As TocTests.Fixture, key As String) As IMapFrame
        Activate(f, key)
        Dim frame = Elements(f.App).OfType(Of IMapFrame)().Single()
        CType(frame, IElementProperties).Name = "Sheets Frame"
        Return frame
    End Function

    ''' <summary>Adds a road across sheets 2 and 3 (x 15 to 25) to the focus map, on top.</summary>
    Private Shared Sub AddRoad(f As TocTests.Fixture)
        Dim road = New GeometryFactory().CreateLineString({New Coordinate(15, 5), New Coordinate(25, 5)})
        NetTopologySuite.IO.Esri.Shapefile.WriteAllFeatures({New NetTopologySuite.Features.Feature(road, New NetTopologySuite.Features.AttributesTable())}, System.IO.Path.Combine(f.Folder, "roads.shp"))
        f.App.AddShapefile(System.IO.Path.Combine(f.Folder, "roads.shp"))
    End Sub

    ''' <summary>The series layout's page nodes checked and unchecked, the layout's node checking all.</summary>
    <Fact>
    Public Sub PagesPickedInTheTree()
        Using f As New TocTests.Fixture(), d As New Answers()
            Activate(f, "SeriesLayout2")
            Dim node = Function(s As VelteTro.frmSelectPages, key As String) s.tvwLayouts.Nodes.Find(key, True).Single()
            Assert.Equal("2,4", SelectPages(f, d, Sub(s)
                                                     node(s, "SeriesLayout2Page2").Checked = True
                                                     node(s, "SeriesLayout2Page4").Checked = True
                                                 End Sub))
            Assert.Equal("1-2,4", SelectPages(f, d, Sub(s)
                                                       node(s, "SeriesLayout2").Checked = True
                                                       node(s, "SeriesLayout2Page3").Checked = False
                                                   End Sub))
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Pages double-clicked on the map of the frame's index layer: one page, then two; the map's other layers
    ''' shown beside it and taken away again (the first of two).</summary>
    <Fact>
    Public Sub PagesPickedOnTheMap()
        Using f As New TocTests.Fixture(), d As New Answers()
            NameFrame(f, "SeriesLayout2")
            AddRoad(f)
            Dim shown As String() = Nothing
            Dim onMap = Sub(s As VelteTro.frmSelectPages, xs As Double())
                            s.SSTab1.SelectedTab = s.TabPage1
                            s.cmbMapSeriesFrame.Text = "Sheets Frame"
                            For Each x In xs
                                DoubleClickAt(s.MapControl1, x, 5)
                            Next
                        End Sub
            Assert.Equal("3", SelectPages(f, d, Sub(s) onMap(s, {25})))
            Assert.Equal("1,3", SelectPages(f, d, Sub(s)
                                                     onMap(s, {25, 5})
                                                     s.lstAdditionalLayers.SetItemChecked(0, True)
                                                     s.lstAdditionalLayers.SetItemChecked(1, True)
                                                     s.lstAdditionalLayers.SetItemChecked(0, False)
                                                     shown = Enumerable.Range(0, s.MapControl1.LayerCount).Select(Function(i) s.MapControl1.Layer(i).Name).ToArray()
                                                 End Sub))
            Assert.Equal({"sheets", "sheets"}, shown)
            Assert.Empty(d.Captions)
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>Pages of the index layer's selected sheet, of the sheets a where clause (query builder) finds and of
    ''' the sheets a road crosses (sheets 2 and 3).</summary>
    <Fact>
    Public Sub PagesBySelectionQueryAndIntersection()
        Using f As New TocTests.Fixture(), d As New Answers()
            Dim frame = NameFrame(f, "SeriesLayout2")
            AddRoad(f)
            CType(Enumerable.Range(0, frame.Map.LayerCount).Select(Function(i) frame.Map.Layer(i)).Single(Function(l) l.Name = "sheets"), IFeatureSelection).SelectFeatures(New QueryFilter() With {.WhereClause = "SHEET = 2"}, esriSelectionResultEnum.esriSelectionResultNew, False)
            Dim bySelection = Sub(s As VelteTro.frmSelectPages, choose As Action)
                                  s.SSTab1.SelectedTab = s.TabPage2
                                  s.cmbSelMapSeriesFrame.Text = "Sheets Frame"
                                  choose()
                                  s.cmdCreateSelRange.PerformClick()
                              End Sub
            Assert.Equal("2", SelectPages(f, d, Sub(s) bySelection(s, Sub() Assert.True(s.OptSelectionTypeSelected.Checked))))
            Assert.Equal("3-4", SelectPages(f, d, Sub(s) bySelection(s, Sub() s.cmdBuildQuery.PerformClick()), "SHEET >= 3"))
            Assert.Equal("2-3", SelectPages(f, d, Sub(s) bySelection(s, Sub() s.cmbIntersectLayers.Text = "roads")))
            Assert.Empty(d.Errors)
        End Using
    End Sub

    ''' <summary>A book template: the map tab's section and template chosen, pages picked; the template "&lt;None&gt;"
    ''' takes the frames and the map away again (the pages picked stay).</summary>
    <Fact>
    Public Sub BookTemplateChosenAndNoneAgain()
        Using f As New TocTests.Fixture(), d As New Answers()
            NameFrame(f, "BookLayout1Section1Template1")
            Dim frames As String() = Nothing
            Assert.Equal("3-4", SelectPages(f, d, Sub(s)
                                                   s.SSTab1.SelectedTab = s.TabPage1
                                                   s.cmbSection.Text = "Sheets"
                                                   s.CmbTemplate.Text = "Sheet"
                                                   s.cmbMapSeriesFrame.Text = "Sheets Frame"
                                                   DoubleClickAt(s.MapControl1, 25, 5)
                                                   DoubleClickAt(s.MapControl1, 35, 5)
                                                   s.CmbTemplate.Text = "<None>"
                                                   frames = s.cmbMapSeriesFrame.Items.Cast(Of String)().Append(CStr(s.MapControl1.LayerCount)).ToArray()
                                               End Sub))
            Assert.Equal({"<None>", "0"}, frames)
            Assert.Empty(d.Errors)
        End Using
    End Sub

End Class
