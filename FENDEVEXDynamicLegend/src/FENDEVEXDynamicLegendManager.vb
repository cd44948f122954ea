''' <summary>
''' Draws a legend inside a group element for a page of a map series: one entry, a symbol patch and
''' its label, for each legend class of the visible layers of the series frame's map that have
''' features inside the page's feature.
''' </summary>
<ComClass(FENDEVEXDynamicLegendManager.ClassId, FENDEVEXDynamicLegendManager.InterfaceId, FENDEVEXDynamicLegendManager.EventsId), _
ProgId("FENDEVEXDynamicLegend.FENDEVEXDynamicLegendManager")> _
Public Class FENDEVEXDynamicLegendManager

#Region "COM GUIDs"
    Public Const ClassId As String = "A72B96C3-09D0-455A-9187-25BD92BE5E3B"
    Public Const InterfaceId As String = "B21DD55F-E3B7-4EB3-A3EE-767C51BAA698"
    Public Const EventsId As String = "637B2F1A-6B97-419F-878F-DD4109AB437F"
#End Region

    ''' <summary>Names of the patch and text elements RefreshLegend puts in the group.</summary>
    Private Const LEGEND_PATCH As String = "MLCLEGENDPATCH"
    Private Const LEGEND_TEXT As String = "MLCLEGENDTEXT"

    Private m_bElementSet As Boolean
    Private m_pGroupElement As IGroupElement
    Private m_sMapSeriesFrameName As String

    Public Sub New()
        MyBase.New()
        m_bElementSet = False
    End Sub

    ''' <summary>
    ''' Reads the element's legend properties. A failure is shown in a dialog, not raised;
    ''' RefreshLegend then refuses until a SetDynamicLegendElement succeeds.
    ''' </summary>
    Public Sub SetDynamicLegendElement(ByRef GroupElement As IGroupElement)
        Dim pProperties As IPropertySet

        Try
            m_bElementSet = False
            pProperties = GetElementProperties(GroupElement, DYNAMICLEGEND_PROPERTIES, "Element has no dynamic legend properties.")
            m_sMapSeriesFrameName = pProperties.GetProperty("MapSeriesFrameName")
            m_pGroupElement = GroupElement
            m_bElementSet = True
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to initialize dynamic legend properties." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Public Function IsDynamicLegendElement(ByRef GroupElement As IGroupElement) As Boolean
        IsDynamicLegendElement = HasElementProperties(GroupElement, DYNAMICLEGEND_PROPERTIES)
    End Function

    ''' <summary>
    ''' Works without SetDynamicLegendElement: the element has legend properties and the document's
    ''' layout holds the map series frame it follows.
    ''' </summary>
    Public Function CanDrawDynamicLegend(ByRef GroupElement As IGroupElement) As Boolean
        CanDrawDynamicLegend = False
        If HasElementProperties(GroupElement, DYNAMICLEGEND_PROPERTIES) = False Then Exit Function
        Try
            CanDrawDynamicLegend = Not FindMapSeriesFrame(GetElementProperties(GroupElement, DYNAMICLEGEND_PROPERTIES).GetProperty("MapSeriesFrameName")) Is Nothing
        Catch ex As Exception
            CanDrawDynamicLegend = False
        End Try
    End Function

    Public Function MakeDynamicLegendProperties() As IPropertySet
        MakeDynamicLegendProperties = NewDynamicLegendProperties()
    End Function

    Public Sub AddDynamicLegendProperties(ByRef GroupElement As IGroupElement, ByRef DynamicLegendProperties As IPropertySet)
        If Not SetElementProperties(GroupElement, DYNAMICLEGEND_PROPERTIES, DynamicLegendProperties) Then
            Err.Raise(vbObjectError + 513, "FENDEVEXDynamicLegendManager.AddDynamicLegendProperties", "Error attempting to set dynamic legend properties.")
        End If
    End Sub

    Public Sub RemoveDynamicLegendProperties(ByRef GroupElement As IGroupElement)
        DeleteElementProperties(GroupElement, DYNAMICLEGEND_PROPERTIES)
    End Sub

    ''' <summary>
    ''' Redraws the legend for a page of the series it follows (0: the series' default page). A
    ''' failure is shown in a dialog and leaves the legend as it was.
    ''' </summary>
    Public Sub RefreshLegend(ByRef PageNumber As Integer)
        Dim pMapFrame As IMapFrame
        Dim pMapSeriesManager As FENDEVEXMapSeriesManager
        Dim pPageArea As IGeometry
        Dim pEnumLayer As IEnumLayer
        Dim pLayer As ILayer
        Dim pLegendInfo As ILegendInfo
        Dim pLegendClass As ILegendClass
        Dim pSymbols As New List(Of ISymbol)
        Dim pLabels As New List(Of String)
        Dim lPage As Integer
        Dim g As Integer
        Dim c As Integer

        Try
            If m_bElementSet = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXDynamicLegendManager.RefreshLegend", "Dynamic legend element has not been set.")
            End If
            pMapFrame = FindMapSeriesFrame(m_sMapSeriesFrameName)
            If pMapFrame Is Nothing Then
                Err.Raise(vbObjectError + 513, "FENDEVEXDynamicLegendManager.RefreshLegend", "Map series frame '" & m_sMapSeriesFrameName & "' not found in the layout.")
            End If
            pMapSeriesManager = New FENDEVEXMapSeriesManager
            pMapSeriesManager.SetMapFrame(pMapFrame)
            lPage = PageNumber
            If lPage = 0 Then lPage = System.Math.Min(pMapSeriesManager.DefaultPage, pMapSeriesManager.PageCount)
            pPageArea = pMapSeriesManager.GetPageFeature(lPage).ShapeCopy

            pEnumLayer = pMapFrame.Map.Layers(Nothing, True)
            pEnumLayer.Reset()
            pLayer = pEnumLayer.Next
            Do Until pLayer Is Nothing
                If TypeOf pLayer Is IGeoFeatureLayer Then
                    If pLayer.Valid And pLayer.Visible Then
                        If TypeOf CType(pLayer, IGeoFeatureLayer).Renderer Is ILegendInfo And HasFeaturesInside(pLayer, pPageArea) Then
                            pLegendInfo = CType(pLayer, IGeoFeatureLayer).Renderer
                            For g = 0 To pLegendInfo.LegendGroupCount - 1
                                For c = 0 To pLegendInfo.LegendGroup(g).ClassCount - 1
                                    pLegendClass = pLegendInfo.LegendGroup(g).Class(c)
                                    pSymbols.Add(pLegendClass.Symbol)
                                    ' A class without a label of its own is shown by its layer's name.
                                    pLabels.Add(If(Len(pLegendClass.Label) > 0, pLegendClass.Label, pLayer.Name))
                                Next c
                            Next g
                        End If
                    End If
                End If
                pLayer = pEnumLayer.Next
            Loop

            DrawEntries(pSymbols, pLabels)
        Catch ex As Exception
            HandledExceptionManager.ShowDialog("An error has occured while attempting to refresh the dynamic legend." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    Private Function HasFeaturesInside(ByRef pLayer As IFeatureLayer, ByRef pArea As IGeometry) As Boolean
        HasFeaturesInside = pLayer.FeatureClass.FeatureCount(LayerFilter(pLayer, pArea)) > 0
    End Function

    ''' <summary>
    ''' The map series frame of the document's layout (see FindElement) by its element name; with
    ''' no name, the first one that can draw pages.
    ''' </summary>
    Private Function FindMapSeriesFrame(ByVal sName As String) As IMapFrame
        FindMapSeriesFrame = FindElement(ActivePageLayout(), Function(pElement) IsSeriesFrameNamed(pElement, sName))
    End Function

    Private Function IsSeriesFrameNamed(ByVal pElement As IElement, ByVal sName As String) As Boolean
        IsSeriesFrameNamed = False
        If Not TypeOf pElement Is IMapFrame Then Exit Function
        If Len(sName) > 0 And CType(pElement, IElementProperties).Name <> sName Then Exit Function
        IsSeriesFrameNamed = New FENDEVEXMapSeriesManager().CanDrawPages(pElement)
    End Function

    ''' <summary>
    ''' Replaces the group's entries with one row per symbol and label, from the top of the legend's
    ''' box: the patch at the left, the text beside it. Rows are twice the text's height, or less
    ''' where that many would not fit in the box.
    ''' </summary>
    Private Sub DrawEntries(ByRef pSymbols As List(Of ISymbol), ByRef pLabels As List(Of String))
        Dim pBox As IEnvelope
        Dim pElement As IElement
        Dim pPatch As IEnvelope
        Dim pPoint As IPoint
        Dim pTextElement As ITextElement
        Dim pTextSymbol As ITextSymbol
        Dim dRowHeight As Double
        Dim dGap As Double
        Dim dTop As Double
        Dim i As Integer

        DeleteNamedElements(m_pGroupElement, LEGEND_PATCH)
        DeleteNamedElements(m_pGroupElement, LEGEND_TEXT)
        pBox = FrameEnvelope(m_pGroupElement)
        If pSymbols.Count = 0 Then Exit Sub

        pTextSymbol = New TextSymbol
        pTextSymbol.HorizontalAlignment = esriTextHorizontalAlignment.esriTHALeft
        pTextSymbol.VerticalAlignment = esriTextVerticalAlignment.esriTVACenter
        dRowHeight = CType(ActivePageLayout(), IActiveView).ScreenDisplay.DisplayTransformation.FromPoints(pTextSymbol.Size * 2)
        If dRowHeight * pSymbols.Count > pBox.Height Then dRowHeight = pBox.Height / pSymbols.Count
        dGap = dRowHeight / 5

        For i = 0 To pSymbols.Count - 1
            dTop = pBox.YMax - i * dRowHeight
            pPatch = New Envelope
            pPatch.PutCoords(pBox.XMin + dGap, dTop - dRowHeight + dGap, pBox.XMin + dGap + dRowHeight * 1.5, dTop - dGap)
            pElement = MakePatch(pSymbols(i), pPatch)
            If Not pElement Is Nothing Then
                CType(pElement, IElementProperties).Name = LEGEND_PATCH
                m_pGroupElement.AddElement(pElement)
            End If

            pPoint = NewPoint(pPatch.XMax + dGap, dTop - dRowHeight / 2)
            pTextElement = New TextElement
            pTextElement.Symbol = pTextSymbol
            pTextElement.Text = pLabels(i)
            pElement = pTextElement
            pElement.Geometry = pPoint
            CType(pElement, IElementProperties).Name = LEGEND_TEXT
            m_pGroupElement.AddElement(pElement)
        Next i
    End Sub

    ''' <summary>A fill symbol fills the patch, a line symbol crosses its middle, a marker sits at its centre.</summary>
    Private Function MakePatch(ByRef pSymbol As ISymbol, ByRef pPatch As IEnvelope) As IElement
        Dim pFillShape As IFillShapeElement
        Dim pLineElement As ILineElement
        Dim pMarkerElement As IMarkerElement
        Dim pPolyline As IPointCollection
        Dim pPoint As IPoint

        MakePatch = Nothing
        pPoint = NewPoint((pPatch.XMin + pPatch.XMax) / 2, (pPatch.YMin + pPatch.YMax) / 2)
        If TypeOf pSymbol Is IFillSymbol Then
            pFillShape = New RectangleElement
            pFillShape.Symbol = pSymbol
            MakePatch = pFillShape
            MakePatch.Geometry = pPatch
        ElseIf TypeOf pSymbol Is ILineSymbol Then
            pLineElement = New LineElement
            pLineElement.Symbol = pSymbol
            pPolyline = New Polyline
            pPolyline.AddPoint(NewPoint(pPatch.XMin, pPoint.Y))
            pPolyline.AddPoint(NewPoint(pPatch.XMax, pPoint.Y))
            MakePatch = pLineElement
            MakePatch.Geometry = pPolyline
        ElseIf TypeOf pSymbol Is IMarkerSymbol Then
            pMarkerElement = New MarkerElement
            pMarkerElement.Symbol = pSymbol
            MakePatch = pMarkerElement
            MakePatch.Geometry = pPoint
        End If
    End Function

    Private Function NewPoint(ByVal dX As Double, ByVal dY As Double) As IPoint
        NewPoint = New ESRI.ArcGIS.Geometry.Point
        NewPoint.PutCoords(dX, dY)
    End Function

End Class
