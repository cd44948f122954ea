''' <summary>
''' The legend labeler settings live on the layer in a property-set extension, as the other engines
''' keep theirs on elements: the extension holds "SelriNexProperties", which holds
''' "LegendLabelerProperties".
''' </summary>
Module General_Functions

    Public Const LEGENDLABELER_PROPERTIES As String = "LegendLabelerProperties"

    ''' <summary>
    ''' The defaults of new settings: no label expression yet; the legend remade for each page, inside
    ''' the page's feature of a map series frame.
    ''' </summary>
    Public Function NewLegendLabelerProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("LabelExpression", "")
        pPropertySet.SetProperty("AutoRefreshLegend", True)
        pPropertySet.SetProperty("UseMapSeriesPolygonExtent", True)
        NewLegendLabelerProperties = pPropertySet
    End Function

    ''' <summary>
    ''' The "SelriNexProperties" set of the layer's first property-set extension that holds labeler
    ''' settings; Nothing when none does.
    ''' </summary>
    Private Function LabelerSet(ByRef Layer As ILayer) As IPropertySet
        Dim pLayerExtensions As ILayerExtensions
        Dim pProperties As IPropertySet
        Dim i As Integer

        LabelerSet = Nothing
        If Not TypeOf Layer Is ILayerExtensions Then Exit Function
        pLayerExtensions = Layer
        For i = 0 To pLayerExtensions.ExtensionCount - 1
            If TypeOf pLayerExtensions.Extension(i) Is IPropertySet Then
                ' A missing key raises inside GetProperty: that extension is none of the labeler's.
                Try
                    pProperties = CType(pLayerExtensions.Extension(i), IPropertySet).GetProperty("SelriNexProperties")
                    pProperties.GetProperty(LEGENDLABELER_PROPERTIES)
                    Return pProperties
                Catch ex As Exception
                End Try
            End If
        Next i
    End Function

    ''' <summary>The layer's labeler settings; Nothing when it has none.</summary>
    Public Function GetLabelerProperties(ByRef Layer As ILayer) As IPropertySet
        Dim pProperties As IPropertySet = LabelerSet(Layer)
        If pProperties Is Nothing Then Return Nothing
        Return pProperties.GetProperty(LEGENDLABELER_PROPERTIES)
    End Function

    ''' <summary>Keeps the settings on the layer: in place of those it has, else in a new extension.</summary>
    Public Sub SetLabelerProperties(ByRef Layer As ILayer, ByRef Properties As IPropertySet)
        Dim pProperties As IPropertySet = LabelerSet(Layer)
        Dim pExtension As IPropertySet

        If pProperties Is Nothing Then
            pProperties = New PropertySet
            pExtension = New PropertySet
            pExtension.SetProperty("SelriNexProperties", pProperties)
            CType(Layer, ILayerExtensions).AddExtension(pExtension)
        End If
        pProperties.SetProperty(LEGENDLABELER_PROPERTIES, Properties)
    End Sub

    ''' <summary>Takes the labeler settings off the layer; the extension keeps whatever else it holds.</summary>
    Public Sub DeleteLabelerProperties(ByRef Layer As ILayer)
        Dim pProperties As IPropertySet = LabelerSet(Layer)
        If Not pProperties Is Nothing Then pProperties.RemoveProperty(LEGENDLABELER_PROPERTIES)
    End Sub

End Module
