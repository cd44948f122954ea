''' <summary>
''' The anchor properties live on the element as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "AnchorProperties".
''' </summary>
Module General_Functions

    Private Const PROPERTIES_NAME As String = "AnchorProperties"

    ''' <summary>The element's "SelriNexProperties" set; Nothing when it has none and none is to be made.</summary>
    Private Function SelriNexProperties(ByVal pElementProperties As IElementProperties, ByVal bCreate As Boolean) As IPropertySet
        Dim pCustomProperties As IPropertySet

        SelriNexProperties = Nothing
        If Not TypeOf pElementProperties.CustomProperty Is IPropertySet Then
            If Not bCreate Then Exit Function
            pElementProperties.CustomProperty = New PropertySet
        End If
        pCustomProperties = pElementProperties.CustomProperty
        ' A missing key raises inside GetProperty.
        Try
            SelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        Catch ex As Exception
            SelriNexProperties = Nothing
        End Try
        If SelriNexProperties Is Nothing And bCreate Then
            SelriNexProperties = New PropertySet
            pCustomProperties.SetProperty("SelriNexProperties", SelriNexProperties)
        End If
    End Function

    Public Function HasAnchorProperties(ByVal obj As Object) As Boolean
        Dim pSelriNexProperties As IPropertySet

        HasAnchorProperties = False
        If Not TypeOf obj Is IElementProperties Then Exit Function
        pSelriNexProperties = SelriNexProperties(obj, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            HasAnchorProperties = TypeOf pSelriNexProperties.GetProperty(PROPERTIES_NAME) Is IPropertySet
        Catch ex As Exception
            HasAnchorProperties = False
        End Try
    End Function

    Public Function GetAnchorProperties(ByVal pElement As IElement) As IPropertySet
        If HasAnchorProperties(pElement) = False Then
            Err.Raise(vbObjectError + 513, "AnchorProperties.GetAnchorProperties", "Element has no anchor properties.")
        End If
        GetAnchorProperties = SelriNexProperties(pElement, False).GetProperty(PROPERTIES_NAME)
    End Function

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

    ''' <summary>Stores the set under "AnchorProperties", replacing any earlier one; other keys are kept.</summary>
    Public Sub SetAnchorProperties(ByVal pElement As IElement, ByVal pProperties As IPropertySet)
        SelriNexProperties(pElement, True).SetProperty(PROPERTIES_NAME, pProperties)
    End Sub

    Public Sub DeleteAnchorProperties(ByVal pElement As IElement)
        If HasAnchorProperties(pElement) Then
            SelriNexProperties(pElement, False).RemoveProperty(PROPERTIES_NAME)
        End If
    End Sub

    ''' <summary>
    ''' The element of the name on the running application's page layout (the one the page
    ''' renderer draws), looking one level into group elements as the renderer does; Nothing when
    ''' there is none.
    ''' </summary>
    Public Function FindLayoutElement(ByVal sName As String) As IElement
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pGroupElement As IGroupElement
        Dim i As Integer

        FindLayoutElement = Nothing
        If Len(sName) = 0 Then Exit Function
        pGraphicsContainer = ActivePageLayout()
        pGraphicsContainer.Reset()
        pElement = pGraphicsContainer.Next
        Do Until pElement Is Nothing
            If CType(pElement, IElementProperties).Name = sName Then Return pElement
            If TypeOf pElement Is IGroupElement Then
                pGroupElement = pElement
                For i = 0 To pGroupElement.ElementCount - 1
                    If CType(pGroupElement.Element(i), IElementProperties).Name = sName Then Return pGroupElement.Element(i)
                Next
            End If
            pElement = pGraphicsContainer.Next
        Loop
    End Function

    Public Function ActivePageLayout() As IPageLayout
        Dim pMxDoc As IMxDocument
        pMxDoc = CreateObject("esriFramework.AppRef").Document
        ActivePageLayout = pMxDoc.PageLayout
    End Function

End Module
