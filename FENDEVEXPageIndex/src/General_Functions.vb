''' <summary>
''' The page index properties live on the group element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "PageIndexProperties".
''' </summary>
Module General_Functions

    Private Const PAGEINDEX_PROPERTIES As String = "PageIndexProperties"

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

    ''' <summary>The element's page index properties, or Nothing when it has none.</summary>
    Public Function GetPageIndexProperties(ByRef GroupElement As IGroupElement) As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        GetPageIndexProperties = Nothing
        pSelriNexProperties = SelriNexProperties(GroupElement, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            If TypeOf pSelriNexProperties.GetProperty(PAGEINDEX_PROPERTIES) Is IPropertySet Then
                GetPageIndexProperties = pSelriNexProperties.GetProperty(PAGEINDEX_PROPERTIES)
            End If
        Catch ex As Exception
            GetPageIndexProperties = Nothing
        End Try
    End Function

    Public Function HasPageIndexProperties(ByRef GroupElement As IGroupElement) As Boolean
        HasPageIndexProperties = Not GetPageIndexProperties(GroupElement) Is Nothing
    End Function

    ''' <summary>The defaults of a new page index: no map series frame yet; lines in Arial 10 pt.</summary>
    Public Function NewPageIndexProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("MapSeriesFrameName", "")
        pPropertySet.SetProperty("FontName", "Arial")
        pPropertySet.SetProperty("FontSize", 10.0#)

        NewPageIndexProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "PageIndexProperties", replacing any earlier one; other keys are kept.</summary>
    Public Function SetPageIndexProperties(ByRef GroupElement As IGroupElement, ByRef pProperties As IPropertySet) As Boolean
        Dim pSelriNexProperties As IPropertySet

        SetPageIndexProperties = False
        pSelriNexProperties = SelriNexProperties(GroupElement, True)
        If pSelriNexProperties Is Nothing Then Exit Function
        pSelriNexProperties.SetProperty(PAGEINDEX_PROPERTIES, pProperties)
        SetPageIndexProperties = True
    End Function

    ''' <summary>Only "PageIndexProperties" is removed; the "SelriNexProperties" set stays on the element.</summary>
    Public Sub DeletePageIndexProperties(ByRef GroupElement As IGroupElement)
        If HasPageIndexProperties(GroupElement) Then
            SelriNexProperties(GroupElement, False).RemoveProperty(PAGEINDEX_PROPERTIES)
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
        For Each pElement In LayoutElements(pGraphicsContainer)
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
        Next
    End Function

    ''' <summary>
    ''' The container's elements, its one cursor (Reset/Next) left where it was: the page renderer asks
    ''' CanDrawIndex while it walks the layout with that cursor.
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

End Module
