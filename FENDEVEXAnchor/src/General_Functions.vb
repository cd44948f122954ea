''' <summary>
''' The anchor properties live on the element as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "AnchorProperties".
''' </summary>
Module General_Functions

    Public Const ANCHOR_PROPERTIES As String = "AnchorProperties"

    ''' <summary>
    ''' The defaults of a new anchor: low priority, the element's top left corner on the page's
    ''' top left corner, the same on every page.
    ''' </summary>
    Public Function NewAnchorProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        ' AnchorPriority 2 (high) is anchored first, then 1 (medium), then 0 (low), so an element
        ' can be anchored to one of higher priority that has already moved.
        pPropertySet.SetProperty("AnchorPriority", 0)
        ' AnchorTo: "<Page>" or the name of the layout element the element is anchored to.
        pPropertySet.SetProperty("AnchorTo", "<Page>")
        ' Positions: TopLeft, Top, TopRight, Left, Center, Right, BottomLeft, Bottom, BottomRight.
        pPropertySet.SetProperty("AnchorToPosition", "TopLeft")
        pPropertySet.SetProperty("ElementPosition", "TopLeft")
        ' Page units from the position on AnchorTo to the position on the element.
        pPropertySet.SetProperty("XOffset", 0.0#)
        pPropertySet.SetProperty("YOffset", 0.0#)
        ' On even pages left and right change places and XOffset changes sign (facing pages).
        pPropertySet.SetProperty("MirrorEvenPages", False)
        NewAnchorProperties = pPropertySet
    End Function

    ''' <summary>
    ''' The element of the name on the running application's page layout (the one the page
    ''' renderer draws; see FindElement); Nothing when there is none.
    ''' </summary>
    Public Function FindLayoutElement(ByVal sName As String) As IElement
        FindLayoutElement = Nothing
        If Len(sName) = 0 Then Exit Function
        FindLayoutElement = FindElement(ActivePageLayout(), Function(pElement) CType(pElement, IElementProperties).Name = sName)
    End Function

End Module
