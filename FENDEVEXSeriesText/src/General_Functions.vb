''' <summary>
''' The series text properties live on the text element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "SeriesTextProperties".
''' </summary>
Module General_Functions

    Private Const SERIESTEXT_PROPERTIES As String = "SeriesTextProperties"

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

    ''' <summary>The element's series text properties, or Nothing when it has none.</summary>
    Public Function GetSeriesTextProperties(ByRef TextElement As ITextElement) As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        GetSeriesTextProperties = Nothing
        pSelriNexProperties = SelriNexProperties(TextElement, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            If TypeOf pSelriNexProperties.GetProperty(SERIESTEXT_PROPERTIES) Is IPropertySet Then
                GetSeriesTextProperties = pSelriNexProperties.GetProperty(SERIESTEXT_PROPERTIES)
            End If
        Catch ex As Exception
            GetSeriesTextProperties = Nothing
        End Try
    End Function

    Public Function HasSeriesTextProperties(ByRef TextElement As ITextElement) As Boolean
        HasSeriesTextProperties = Not GetSeriesTextProperties(TextElement) Is Nothing
    End Function

    ''' <summary>
    ''' The defaults of a new series text: the layout's page number after "Page ", the text the
    ''' insert command starts with ("Page 1"). TextSourceType is "Layout", "MapSeriesFrame",
    ''' "ThematicSeriesFrame" or "SeriesIndexElement", the source named by the matching Parent…Name;
    ''' TextType is what is taken from it: "PageNumber" (any source), "PageName" (the series' page
    ''' name field, the theme's name, the index's first and last listing), "CustomText1" to
    ''' "CustomText4" (a theme's) or "FirstListing", "LastListing" (an index page's).
    ''' </summary>
    Public Function NewSeriesTextProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("TextSourceType", "Layout")
        pPropertySet.SetProperty("ParentMapSeriesFrameName", "")
        pPropertySet.SetProperty("ParentThematicSeriesFrameName", "")
        pPropertySet.SetProperty("ParentSeriesIndexElementName", "")
        pPropertySet.SetProperty("TextType", "PageNumber")
        pPropertySet.SetProperty("Prefix", "Page ")
        pPropertySet.SetProperty("Suffix", "")

        NewSeriesTextProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "SeriesTextProperties", replacing any earlier one; other keys are kept.</summary>
    Public Function SetSeriesTextProperties(ByRef TextElement As ITextElement, ByRef pProperties As IPropertySet) As Boolean
        Dim pSelriNexProperties As IPropertySet

        SetSeriesTextProperties = False
        pSelriNexProperties = SelriNexProperties(TextElement, True)
        If pSelriNexProperties Is Nothing Then Exit Function
        pSelriNexProperties.SetProperty(SERIESTEXT_PROPERTIES, pProperties)
        SetSeriesTextProperties = True
    End Function

    ''' <summary>Only "SeriesTextProperties" is removed; the "SelriNexProperties" set stays on the element.</summary>
    Public Sub DeleteSeriesTextProperties(ByRef TextElement As ITextElement)
        If HasSeriesTextProperties(TextElement) Then
            SelriNexProperties(TextElement, False).RemoveProperty(SERIESTEXT_PROPERTIES)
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

    ''' <summary>The group element of the name at the layout's top level, where the renderer finds series indexes; Nothing when there is none.</summary>
    Public Function FindGroupElement(ByVal sName As String, ByRef PageLayout As IPageLayout) As IGroupElement
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement

        FindGroupElement = Nothing
        If Len(sName) = 0 Or PageLayout Is Nothing Then Exit Function
        pGraphicsContainer = PageLayout
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If TypeOf pElement Is IGroupElement Then
                If CType(pElement, IElementProperties).Name = sName Then Return pElement
            End If
            pElement = pGraphicsContainer.Next
        Loop
    End Function

    ''' <summary>The page name field the series sets (version 3 series properties with SetPageName); "" for none.</summary>
    Public Function SeriesPageNameField(ByRef pMapFrame As IMapFrame) As String
        Dim pSelriNexProperties As IPropertySet
        Dim pSeriesProperties As IPropertySet

        SeriesPageNameField = ""
        pSelriNexProperties = CType(CType(pMapFrame, IElementProperties).CustomProperty, IPropertySet).GetProperty("SelriNexProperties")
        pSeriesProperties = pSelriNexProperties.GetProperty("MapSeriesProperties")
        If pSeriesProperties.GetProperty("Version") < 3 Then Exit Function
        If pSeriesProperties.GetProperty("SetPageName") = True And pSeriesProperties.GetProperty("PageNameFieldName") <> "<None>" Then
            SeriesPageNameField = pSeriesProperties.GetProperty("PageNameFieldName")
        End If
    End Function

End Module
