''' <summary>
''' The series text properties live on the text element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "SeriesTextProperties".
''' </summary>
Module General_Functions

    Public Const SERIESTEXT_PROPERTIES As String = "SeriesTextProperties"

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

End Module
