''' <summary>
''' The geo-text properties live on the text element as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "GeoTextProperties".
''' </summary>
Module General_Functions

    Private Const GEOTEXT_PROPERTIES As String = "GeoTextProperties"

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

    ''' <summary>The element's geo-text properties, or Nothing when it has none.</summary>
    Public Function GetGeoTextProperties(ByRef TextElement As ITextElement) As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        GetGeoTextProperties = Nothing
        pSelriNexProperties = SelriNexProperties(TextElement, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            If TypeOf pSelriNexProperties.GetProperty(GEOTEXT_PROPERTIES) Is IPropertySet Then
                GetGeoTextProperties = pSelriNexProperties.GetProperty(GEOTEXT_PROPERTIES)
            End If
        Catch ex As Exception
            GetGeoTextProperties = Nothing
        End Try
    End Function

    Public Function HasGeoTextProperties(ByRef TextElement As ITextElement) As Boolean
        HasGeoTextProperties = Not GetGeoTextProperties(TextElement) Is Nothing
    End Function

    ''' <summary>
    ''' The defaults of a new geo-text: no data frame, layer or field yet; the values joined by ", "
    ''' after an empty prefix.
    ''' </summary>
    Public Function NewGeoTextProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("MapFrameName", "")
        pPropertySet.SetProperty("LayerName", "")
        pPropertySet.SetProperty("FieldName", "")
        pPropertySet.SetProperty("Prefix", "")
        pPropertySet.SetProperty("Delimiter", ", ")

        NewGeoTextProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "GeoTextProperties", replacing any earlier one; other keys are kept.</summary>
    Public Function SetGeoTextProperties(ByRef TextElement As ITextElement, ByRef pProperties As IPropertySet) As Boolean
        Dim pSelriNexProperties As IPropertySet

        SetGeoTextProperties = False
        pSelriNexProperties = SelriNexProperties(TextElement, True)
        If pSelriNexProperties Is Nothing Then Exit Function
        pSelriNexProperties.SetProperty(GEOTEXT_PROPERTIES, pProperties)
        SetGeoTextProperties = True
    End Function

    ''' <summary>Only "GeoTextProperties" is removed; the "SelriNexProperties" set stays on the element.</summary>
    Public Sub DeleteGeoTextProperties(ByRef TextElement As ITextElement)
        If HasGeoTextProperties(TextElement) Then
            SelriNexProperties(TextElement, False).RemoveProperty(GEOTEXT_PROPERTIES)
        End If
    End Sub

    ''' <summary>The page layout of the running application's document.</summary>
    Public Function ActivePageLayout() As IPageLayout
        Dim pApp As IApplication

        pApp = CreateObject("esriFramework.AppRef")
        ActivePageLayout = CType(pApp.Document, IMxDocument).PageLayout
    End Function

    ''' <summary>
    ''' The map frame of the element name on the layout, at its top level or one level inside group
    ''' and enum elements; Nothing when there is none.
    ''' </summary>
    Public Function FindMapFrame(ByVal sName As String, ByRef PageLayout As IPageLayout) As IMapFrame
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pSubElement As IElement
        Dim pEnumElement As IEnumElement
        Dim pGroupElement As IGroupElement
        Dim i As Integer

        FindMapFrame = Nothing
        If Len(sName) = 0 Or PageLayout Is Nothing Then Exit Function
        pGraphicsContainer = PageLayout
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If IsMapFrameNamed(pElement, sName) Then Return pElement
            If TypeOf pElement Is IEnumElement Then
                pEnumElement = pElement
                pEnumElement.Reset()
                pSubElement = pEnumElement.Next
                Do Until pSubElement Is Nothing
                    If IsMapFrameNamed(pSubElement, sName) Then Return pSubElement
                    pSubElement = pEnumElement.Next
                Loop
            ElseIf TypeOf pElement Is IGroupElement Then
                pGroupElement = pElement
                For i = 0 To pGroupElement.ElementCount - 1
                    If IsMapFrameNamed(pGroupElement.Element(i), sName) Then Return pGroupElement.Element(i)
                Next
            End If
            pElement = pGraphicsContainer.Next
        Loop
    End Function

    Private Function IsMapFrameNamed(ByVal pElement As IElement, ByVal sName As String) As Boolean
        If Not TypeOf pElement Is IMapFrame Then Return False
        Return CType(pElement, IElementProperties).Name = sName
    End Function

    ''' <summary>
    ''' The first feature layer of the name (case ignored), looking into group layers; Nothing when
    ''' there is none.
    ''' </summary>
    Public Function FindFeatureLayer(ByVal sLayerName As String, ByRef pMap As IMap) As IFeatureLayer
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

End Module
