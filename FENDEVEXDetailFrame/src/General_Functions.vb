''' <summary>
''' The detail frame properties live on the group element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "DetailFrameProperties".
''' </summary>
Module General_Functions

    Private Const DETAILFRAME_PROPERTIES As String = "DetailFrameProperties"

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

    ''' <summary>The element's detail frame properties, or Nothing when it has none.</summary>
    Public Function GetDetailFrameProperties(ByRef GroupElement As IGroupElement) As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        GetDetailFrameProperties = Nothing
        pSelriNexProperties = SelriNexProperties(GroupElement, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            If TypeOf pSelriNexProperties.GetProperty(DETAILFRAME_PROPERTIES) Is IPropertySet Then
                GetDetailFrameProperties = pSelriNexProperties.GetProperty(DETAILFRAME_PROPERTIES)
            End If
        Catch ex As Exception
            GetDetailFrameProperties = Nothing
        End Try
    End Function

    Public Function HasDetailFrameProperties(ByRef GroupElement As IGroupElement) As Boolean
        HasDetailFrameProperties = Not GetDetailFrameProperties(GroupElement) Is Nothing
    End Function

    ''' <summary>
    ''' The defaults of a new detail frame: no map series frame or detail layer yet; the detail map's
    ''' extent 10 percent larger on each side than the page's detail features.
    ''' </summary>
    Public Function NewDetailFrameProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("MapSeriesFrameName", "")
        pPropertySet.SetProperty("DetailLayerName", "")
        pPropertySet.SetProperty("MarginPercent", 10.0#)

        NewDetailFrameProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "DetailFrameProperties", replacing any earlier one; other keys are kept.</summary>
    Public Function SetDetailFrameProperties(ByRef GroupElement As IGroupElement, ByRef pProperties As IPropertySet) As Boolean
        Dim pSelriNexProperties As IPropertySet

        SetDetailFrameProperties = False
        pSelriNexProperties = SelriNexProperties(GroupElement, True)
        If pSelriNexProperties Is Nothing Then Exit Function
        pSelriNexProperties.SetProperty(DETAILFRAME_PROPERTIES, pProperties)
        SetDetailFrameProperties = True
    End Function

    ''' <summary>Only "DetailFrameProperties" is removed; the "SelriNexProperties" set stays on the element.</summary>
    Public Sub DeleteDetailFrameProperties(ByRef GroupElement As IGroupElement)
        If HasDetailFrameProperties(GroupElement) Then
            SelriNexProperties(GroupElement, False).RemoveProperty(DETAILFRAME_PROPERTIES)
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
