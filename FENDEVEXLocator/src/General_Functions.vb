''' <summary>
''' The locator properties live on the frame as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "SeriesLocatorProperties".
''' </summary>
Module General_Functions

    Private Const PROPERTIES_NAME As String = "SeriesLocatorProperties"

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

    Public Function HasLocatorProperties(ByVal obj As Object) As Boolean
        Dim pSelriNexProperties As IPropertySet

        HasLocatorProperties = False
        If Not TypeOf obj Is IMapFrame Then Exit Function
        pSelriNexProperties = SelriNexProperties(obj, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            HasLocatorProperties = TypeOf pSelriNexProperties.GetProperty(PROPERTIES_NAME) Is IPropertySet
        Catch ex As Exception
            HasLocatorProperties = False
        End Try
    End Function

    Public Function GetLocatorProperties(ByVal pMapFrame As IMapFrame) As IPropertySet
        If HasLocatorProperties(pMapFrame) = False Then
            Err.Raise(vbObjectError + 513, "SeriesLocatorProperties.GetLocatorProperties", "MapFrame has no series locator properties.")
        End If
        GetLocatorProperties = SelriNexProperties(pMapFrame, False).GetProperty(PROPERTIES_NAME)
    End Function

    ''' <summary>The defaults of a new locator: no parent yet, shown on every page.</summary>
    Public Function NewLocatorProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("ParentMapSeriesFrameName", "")
        ' HideMap: the locator is collapsed with its parent on pages its parent series does not reach.
        pPropertySet.SetProperty("HideMap", False)
        NewLocatorProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "SeriesLocatorProperties", replacing any earlier one; other keys are kept.</summary>
    Public Sub SetLocatorProperties(ByVal pMapFrame As IMapFrame, ByVal pProperties As IPropertySet)
        SelriNexProperties(pMapFrame, True).SetProperty(PROPERTIES_NAME, pProperties)
    End Sub

    Public Sub DeleteLocatorProperties(ByVal pMapFrame As IMapFrame)
        If HasLocatorProperties(pMapFrame) Then
            SelriNexProperties(pMapFrame, False).RemoveProperty(PROPERTIES_NAME)
        End If
    End Sub

    ''' <summary>
    ''' The map frame of the name on the running application's page layout (the one the page
    ''' renderer draws), looking one level into group elements as the renderer does; Nothing when
    ''' there is none.
    ''' </summary>
    Public Function FindMapFrame(ByVal sName As String) As IMapFrame
        Dim pMxDoc As IMxDocument
        Dim pGraphicsContainer As IGraphicsContainer
        Dim pElement As IElement
        Dim pGroupElement As IGroupElement
        Dim i As Integer

        FindMapFrame = Nothing
        If Len(sName) = 0 Then Exit Function
        pMxDoc = CreateObject("esriFramework.AppRef").Document
        pGraphicsContainer = pMxDoc.PageLayout
        For Each pElement In LayoutElements(pGraphicsContainer)
            If TypeOf pElement Is IMapFrame And CType(pElement, IElementProperties).Name = sName Then Return pElement
            If TypeOf pElement Is IGroupElement Then
                pGroupElement = pElement
                For i = 0 To pGroupElement.ElementCount - 1
                    If TypeOf pGroupElement.Element(i) Is IMapFrame And CType(pGroupElement.Element(i), IElementProperties).Name = sName Then Return pGroupElement.Element(i)
                Next
            End If
        Next
    End Function

    ''' <summary>
    ''' The container's elements, its one cursor (Reset/Next) left where it was: the page renderer asks
    ''' CanDrawMap while it walks the layout with that cursor.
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

End Module
