''' <summary>
''' Labels a layer's legend classes with what lies inside an area: each class gets the labels, made
''' from a label expression, of its features inside the area. A layer's labeler settings live in a
''' property-set extension of the layer: "SelriNexProperties" holds "LegendLabelerProperties".
''' </summary>
<ComClass(FENDEVEXLegendSymbolLabeler.ClassId, FENDEVEXLegendSymbolLabeler.InterfaceId, FENDEVEXLegendSymbolLabeler.EventsId), _
ProgId("FENDEVEXLegendLabeler.FENDEVEXLegendSymbolLabeler")> _
Public Class FENDEVEXLegendSymbolLabeler

#Region "COM GUIDs"
    Public Const ClassId As String = "AD308127-F519-422C-BDCC-6A8E1074D661"
    Public Const InterfaceId As String = "24F76712-1D89-430F-A658-261A3A4187A5"
    Public Const EventsId As String = "4F1C524C-A282-4206-81AD-ECD21A591B01"
#End Region

    ''' <summary>Joins the different labels of one class.</summary>
    Private Const LABEL_SEPARATOR As String = ", "

    Private m_bShowMessages As Boolean
    ''' <summary>The layer of the last MakeLabels that succeeded, and its labels in legend class order.</summary>
    Private m_pLabeledLayer As ILayer
    Private m_pLabels As List(Of String)

    Public Sub New()
        MyBase.New()
        m_bShowMessages = True
    End Sub

    ''' <summary>Whether MakeLabels and SetLabels show their errors in a dialog.</summary>
    Public Property ShowMessages() As Boolean
        Get
            ShowMessages = m_bShowMessages
        End Get
        Set(ByVal Value As Boolean)
            m_bShowMessages = Value
        End Set
    End Property

    ''' <summary>Whether the layer's legend labels are remade for each page.</summary>
    Public Function IsAutoRefreshedLegend(ByRef Layer As ILayer) As Boolean
        IsAutoRefreshedLegend = CBool(LabelerProperty(Layer, "AutoRefreshLegend", False))
    End Function

    Public Function LabelExpression(ByRef Layer As ILayer) As String
        LabelExpression = CStr(LabelerProperty(Layer, "LabelExpression", ""))
    End Function

    ''' <summary>Whether a map series frame's layer is labelled inside the page's feature, not the frame's extent.</summary>
    Public Function IsUsingMapSeriesPolygonExtent(ByRef Layer As ILayer) As Boolean
        IsUsingMapSeriesPolygonExtent = CBool(LabelerProperty(Layer, "UseMapSeriesPolygonExtent", False))
    End Function

    ''' <summary>
    ''' Makes the labels of the layer's legend classes: for each class, the different labels the
    ''' expression gives its features inside the area (definition query applied), in feature order;
    ''' a class with no feature inside gets an empty label. SetLabels puts them on the legend.
    ''' </summary>
    Public Function MakeLabels(ByRef Layer As ILayer, ByRef Expression As String, ByRef Area As IGeometry) As Boolean
        Dim pGeoFeatureLayer As IGeoFeatureLayer
        Dim pRenderer As IFeatureRenderer
        Dim pLegendInfo As ILegendInfo
        Dim pTable As ITable
        Dim pEvaluator As LorlaVan.FENDEVEXExpressionEvaluator
        Dim pSpatialFilter As ISpatialFilter
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim pSymbols As New List(Of ISymbol)
        Dim pClassLabels As New List(Of List(Of String))
        Dim sLabel As String
        Dim lClass As Integer
        Dim g As Integer
        Dim c As Integer

        MakeLabels = False
        Try
            m_pLabeledLayer = Nothing
            If Not TypeOf Layer Is IGeoFeatureLayer Then
                Err.Raise(vbObjectError + 513, "FENDEVEXLegendSymbolLabeler.MakeLabels", "Layer '" & Layer.Name & "' is no feature layer.")
            End If
            pGeoFeatureLayer = Layer
            pRenderer = pGeoFeatureLayer.Renderer
            If Not TypeOf pRenderer Is ILegendInfo Then
                Err.Raise(vbObjectError + 513, "FENDEVEXLegendSymbolLabeler.MakeLabels", "Layer '" & Layer.Name & "' has no legend classes.")
            End If
            pLegendInfo = pRenderer
            For g = 0 To pLegendInfo.LegendGroupCount - 1
                For c = 0 To pLegendInfo.LegendGroup(g).ClassCount - 1
                    pSymbols.Add(pLegendInfo.LegendGroup(g).Class(c).Symbol)
                    pClassLabels.Add(New List(Of String))
                Next c
            Next g

            pTable = pGeoFeatureLayer.FeatureClass
            pEvaluator = New LorlaVan.FENDEVEXExpressionEvaluator
            pEvaluator.ShowMessages = False
            If pEvaluator.VerifyExpression(pTable, Expression) = False Then
                Err.Raise(vbObjectError + 513, "FENDEVEXLegendSymbolLabeler.MakeLabels", pEvaluator.Message)
            End If

            pSpatialFilter = New SpatialFilter
            pSpatialFilter.Geometry = Area
            pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
            If TypeOf Layer Is IFeatureLayerDefinition Then
                pSpatialFilter.WhereClause = CType(Layer, IFeatureLayerDefinition).DefinitionExpression
            End If
            pFeatureCursor = pGeoFeatureLayer.FeatureClass.Search(pSpatialFilter, False)
            pFeature = pFeatureCursor.NextFeature
            Do Until pFeature Is Nothing
                ' A feature belongs to the class drawn with the symbol the renderer gives it.
                lClass = pSymbols.IndexOf(pRenderer.SymbolByFeature(pFeature))
                If lClass >= 0 Then
                    sLabel = pEvaluator.MakeLabel(pTable, pFeature, Expression, New Collection)
                    If Not pClassLabels(lClass).Contains(sLabel) Then pClassLabels(lClass).Add(sLabel)
                End If
                pFeature = pFeatureCursor.NextFeature
            Loop

            m_pLabels = pClassLabels.Select(Function(pLabels) String.Join(LABEL_SEPARATOR, pLabels)).ToList()
            m_pLabeledLayer = Layer
            MakeLabels = True
        Catch ex As Exception
            If m_bShowMessages Then
                HandledExceptionManager.ShowDialog("An error has occured while attempting to make the legend labels." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End If
        End Try
    End Function

    ''' <summary>Puts the labels the last MakeLabels made for this layer on its legend classes.</summary>
    Public Sub SetLabels(ByRef Layer As ILayer)
        Dim pLegendInfo As ILegendInfo
        Dim lClass As Integer
        Dim g As Integer
        Dim c As Integer

        Try
            If m_pLabeledLayer Is Nothing Or Not Layer Is m_pLabeledLayer Then
                Err.Raise(vbObjectError + 513, "FENDEVEXLegendSymbolLabeler.SetLabels", "No labels have been made for layer '" & Layer.Name & "'.")
            End If
            pLegendInfo = CType(Layer, IGeoFeatureLayer).Renderer
            lClass = 0
            For g = 0 To pLegendInfo.LegendGroupCount - 1
                For c = 0 To pLegendInfo.LegendGroup(g).ClassCount - 1
                    pLegendInfo.LegendGroup(g).Class(c).Label = m_pLabels(lClass)
                    lClass = lClass + 1
                Next c
            Next g
        Catch ex As Exception
            If m_bShowMessages Then
                HandledExceptionManager.ShowDialog("An error has occured while attempting to set the legend labels." & vbCrLf, "", "", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End If
        End Try
    End Sub

    ''' <summary>A value of the layer's labeler settings; the default where it has none or they lack the key.</summary>
    Private Function LabelerProperty(ByRef Layer As ILayer, ByVal sKey As String, ByVal vDefault As Object) As Object
        Dim pProperties As IPropertySet = GetLabelerProperties(Layer)

        LabelerProperty = vDefault
        If pProperties Is Nothing Then Exit Function
        Try
            LabelerProperty = pProperties.GetProperty(sKey)
        Catch ex As Exception
            LabelerProperty = vDefault
        End Try
    End Function

End Class
