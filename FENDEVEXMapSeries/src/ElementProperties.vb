''' <summary>
''' What the engines share: each keeps its properties on the element, whose CustomProperty holds
''' "SelriNexProperties", which holds one set per engine under the engine's name ("MapSeriesProperties",
''' "AnchorProperties", ...); and the layout and layers they look things up in. Each engine project
''' compiles this file (linked from FENDEVEXMapSeries), so the helpers stay Friend to each assembly.
''' </summary>
Module ElementProperties

    ''' <summary>The element's "SelriNexProperties" set; made (with the custom property) where missing when bMake.</summary>
    Private Function SelriNexProperties(ByVal pElement As Object, ByVal bMake As Boolean) As IPropertySet
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet

        SelriNexProperties = Nothing
        If Not TypeOf pElement Is IElementProperties Then Exit Function
        pElementProperties = pElement
        If TypeOf pElementProperties.CustomProperty Is IPropertySet Then
            pCustomProperties = pElementProperties.CustomProperty
        ElseIf bMake Then
            pCustomProperties = New PropertySet
            pElementProperties.CustomProperty = pCustomProperties
        Else
            Exit Function
        End If

        ' A missing key raises inside GetProperty.
        Try
            SelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        Catch ex As Exception
            SelriNexProperties = Nothing
        End Try
        If SelriNexProperties Is Nothing And bMake Then
            SelriNexProperties = New PropertySet
            pCustomProperties.SetProperty("SelriNexProperties", SelriNexProperties)
        End If
    End Function

    ''' <summary>The element's set of the name; Nothing when it has none, or the error sMissing raised where one is given.</summary>
    Public Function GetElementProperties(ByVal pElement As Object, ByVal sName As String, Optional ByVal sMissing As String = "") As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        GetElementProperties = Nothing
        pSelriNexProperties = SelriNexProperties(pElement, False)
        If Not pSelriNexProperties Is Nothing Then
            Try
                If TypeOf pSelriNexProperties.GetProperty(sName) Is IPropertySet Then
                    GetElementProperties = pSelriNexProperties.GetProperty(sName)
                End If
            Catch ex As Exception
                GetElementProperties = Nothing
            End Try
        End If
        If GetElementProperties Is Nothing And Len(sMissing) > 0 Then Err.Raise(vbObjectError + 513, sName, sMissing)
    End Function

    Public Function HasElementProperties(ByVal pElement As Object, ByVal sName As String) As Boolean
        HasElementProperties = Not GetElementProperties(pElement, sName) Is Nothing
    End Function

    ''' <summary>Stores the set under the name, replacing any earlier one; other keys are kept. False where the object has no custom property.</summary>
    Public Function SetElementProperties(ByVal pElement As Object, ByVal sName As String, ByVal pProperties As IPropertySet) As Boolean
        Dim pSelriNexProperties As IPropertySet

        SetElementProperties = False
        pSelriNexProperties = SelriNexProperties(pElement, True)
        If pSelriNexProperties Is Nothing Then Exit Function
        pSelriNexProperties.SetProperty(sName, pProperties)
        SetElementProperties = True
    End Function

    ''' <summary>Only the set of the name is removed; the "SelriNexProperties" set stays on the element.</summary>
    Public Sub DeleteElementProperties(ByVal pElement As Object, ByVal sName As String)
        If HasElementProperties(pElement, sName) Then
            SelriNexProperties(pElement, False).RemoveProperty(sName)
        End If
    End Sub

    ''' <summary>The page layout of the running application's document.</summary>
    Public Function ActivePageLayout() As IPageLayout
        Dim pApp As IApplication

        pApp = CreateObject("esriFramework.AppRef")
        ActivePageLayout = CType(pApp.Document, IMxDocument).PageLayout
    End Function

    ''' <summary>The map frame of the element name on the layout (see FindElement); Nothing when there is none.</summary>
    Public Function FindMapFrame(ByVal sName As String, ByVal PageLayout As IPageLayout) As IMapFrame
        FindMapFrame = Nothing
        If Len(sName) = 0 Or PageLayout Is Nothing Then Exit Function
        FindMapFrame = FindElement(PageLayout, Function(pElement) IsMapFrameNamed(pElement, sName))
    End Function

    ''' <summary>
    ''' The map series frame of the element name on the running application's layout; Nothing, with
    ''' the reason in sProblem, when there is none that can draw pages.
    ''' </summary>
    Public Function FindSeriesFrame(ByVal sName As String, ByRef sProblem As String) As IMapFrame
        Dim pMapFrame As IMapFrame

        FindSeriesFrame = Nothing
        pMapFrame = FindMapFrame(sName, ActivePageLayout())
        If pMapFrame Is Nothing Then
            sProblem = "Map series frame '" & sName & "' not found on the layout."
        ElseIf New FENDEVEXMapSeries.FENDEVEXMapSeriesManager().CanDrawPages(pMapFrame) = False Then
            sProblem = "Data frame '" & sName & "' is no map series frame that can draw pages."
        Else
            FindSeriesFrame = pMapFrame
        End If
    End Function

    ''' <summary>
    ''' The first element of the layout that Matches takes, at its top level or one level inside
    ''' group and enum elements; Nothing when there is none. The layout's cursor stays where it was.
    ''' </summary>
    Public Function FindElement(ByVal PageLayout As IPageLayout, ByVal Matches As Func(Of IElement, Boolean)) As IElement
        Dim pElement As IElement
        Dim pSubElement As IElement
        Dim pEnumElement As IEnumElement
        Dim pGroupElement As IGroupElement
        Dim i As Integer

        FindElement = Nothing
        For Each pElement In LayoutElements(PageLayout)
            If Matches(pElement) Then Return pElement
            If TypeOf pElement Is IEnumElement Then
                pEnumElement = pElement
                pEnumElement.Reset()
                pSubElement = pEnumElement.Next
                Do Until pSubElement Is Nothing
                    If Matches(pSubElement) Then Return pSubElement
                    pSubElement = pEnumElement.Next
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                pGroupElement = pElement
                For i = 0 To pGroupElement.ElementCount - 1
                    If Matches(pGroupElement.Element(i)) Then Return pGroupElement.Element(i)
                Next
            End If
        Next
    End Function

    ''' <summary>
    ''' The container's elements, its one cursor (Reset/Next) left where it was: the page renderer asks
    ''' CanDrawMap and CanDrawIndex while it walks the layout with that cursor.
    ''' </summary>
    Private Function LayoutElements(ByVal pGraphicsContainer As IGraphicsContainer) As List(Of IElement)
        Dim pElements As New List(Of IElement)
        Dim pElement As IElement
        Dim lRemaining As Integer
        Dim i As Integer

        Do Until pGraphicsContainer.Next Is Nothing
            lRemaining = lRemaining + 1
        Loop
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            pElements.Add(pElement)
            pElement = pGraphicsContainer.Next
        Loop
        pGraphicsContainer.Reset()
        For i = 1 To pElements.Count - lRemaining
            pGraphicsContainer.Next()
        Next
        LayoutElements = pElements
    End Function

    Private Function IsMapFrameNamed(ByVal pElement As IElement, ByVal sName As String) As Boolean
        If Not TypeOf pElement Is IMapFrame Then Return False
        Return CType(pElement, IElementProperties).Name = sName
    End Function

    ''' <summary>
    ''' The first feature layer of the name (case ignored), looking into group layers; Nothing when
    ''' there is none.
    ''' </summary>
    Public Function FindFeatureLayer(ByVal sLayerName As String, ByVal pMap As IMap) As IFeatureLayer
        Dim pEnumLayer As IEnumLayer
        Dim pLayer As ILayer

        FindFeatureLayer = Nothing
        If Len(sLayerName) = 0 Or pMap Is Nothing Then Exit Function
        pEnumLayer = pMap.Layers(Nothing, True)
        pEnumLayer.Reset()
        pLayer = pEnumLayer.Next
        Do Until pLayer Is Nothing
            If TypeOf pLayer Is IFeatureLayer Then
                If UCase(pLayer.Name) = UCase(sLayerName) Then
                    FindFeatureLayer = pLayer
                    Exit Function
                End If
            End If
            pLayer = pEnumLayer.Next
        Loop
    End Function

    ''' <summary>The layer's definition query as a filter; a filter of the features meeting pArea where one is given.</summary>
    Public Function LayerFilter(ByVal pLayer As IFeatureLayer, Optional ByVal pArea As ESRI.ArcGIS.Geometry.IGeometry = Nothing) As IQueryFilter
        Dim pSpatialFilter As ISpatialFilter

        If pArea Is Nothing Then
            LayerFilter = New QueryFilter
        Else
            pSpatialFilter = New SpatialFilter
            pSpatialFilter.Geometry = pArea
            pSpatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects
            LayerFilter = pSpatialFilter
        End If
        If TypeOf pLayer Is IFeatureLayerDefinition Then
            LayerFilter.WhereClause = CType(pLayer, IFeatureLayerDefinition).DefinitionExpression
        End If
    End Function

    ''' <summary>The envelope of the layer's features (its definition query applied; those meeting pArea where one is given); Nothing when there are none.</summary>
    Public Function FeaturesEnvelope(ByVal pLayer As IFeatureLayer, Optional ByVal pArea As ESRI.ArcGIS.Geometry.IGeometry = Nothing) As ESRI.ArcGIS.Geometry.IEnvelope
        Dim pFeatureCursor As IFeatureCursor
        Dim pFeature As IFeature
        Dim pEnvelope As ESRI.ArcGIS.Geometry.IEnvelope = Nothing

        pFeatureCursor = pLayer.FeatureClass.Search(LayerFilter(pLayer, pArea), False)
        pFeature = pFeatureCursor.NextFeature
        Do Until pFeature Is Nothing
            If pEnvelope Is Nothing Then
                pEnvelope = pFeature.ShapeCopy.Envelope
            Else
                pEnvelope.Union(pFeature.Shape.Envelope)
            End If
            pFeature = pFeatureCursor.NextFeature
        Loop
        FeaturesEnvelope = pEnvelope
    End Function

    ''' <summary>The envelope of the group's frame rectangle (the element named MLCFRAMEENVELOPE in it); the group's own where it has none.</summary>
    Public Function FrameEnvelope(ByVal pGroupElement As IGroupElement) As ESRI.ArcGIS.Geometry.IEnvelope
        Dim i As Integer

        For i = 0 To pGroupElement.ElementCount - 1
            If CType(pGroupElement.Element(i), IElementProperties).Name = "MLCFRAMEENVELOPE" Then
                Return pGroupElement.Element(i).Geometry.Envelope
            End If
        Next
        Return CType(pGroupElement, IElement).Geometry.Envelope
    End Function

    ''' <summary>Removes the group's elements of the name.</summary>
    Public Sub DeleteNamedElements(ByVal pGroupElement As IGroupElement, ByVal sName As String)
        Dim pElements As New List(Of IElement)
        Dim i As Integer

        For i = 0 To pGroupElement.ElementCount - 1
            If CType(pGroupElement.Element(i), IElementProperties).Name = sName Then pElements.Add(pGroupElement.Element(i))
        Next
        For Each pElement As IElement In pElements
            pGroupElement.DeleteElement(pElement)
        Next
    End Sub

    ''' <summary>The page name field a map series frame's series sets (version 3 series properties with SetPageName); "" for none.</summary>
    Public Function SeriesPageNameField(ByVal pMapFrame As IMapFrame) As String
        Dim pSeriesProperties As IPropertySet

        SeriesPageNameField = ""
        pSeriesProperties = GetElementProperties(pMapFrame, "MapSeriesProperties", "MapFrame has no map series properties.")
        If pSeriesProperties.GetProperty("Version") < 3 Then Exit Function
        If pSeriesProperties.GetProperty("SetPageName") = True And pSeriesProperties.GetProperty("PageNameFieldName") <> "<None>" Then
            SeriesPageNameField = pSeriesProperties.GetProperty("PageNameFieldName")
        End If
    End Function

End Module
