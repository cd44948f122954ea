''' <summary>
''' The dynamic legend properties live on the group element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "DynamicLegendProperties".
''' </summary>
Module General_Functions

    Public Function HasDynamicLegendProperties(ByRef GroupElement As IGroupElement) As Boolean
        Dim pSelriNexProperties As IPropertySet

        HasDynamicLegendProperties = False
        pSelriNexProperties = SelriNexProperties(GroupElement, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        ' A missing key raises inside GetProperty, which means no dynamic legend properties.
        Try
            HasDynamicLegendProperties = TypeOf pSelriNexProperties.GetProperty("DynamicLegendProperties") Is IPropertySet
        Catch ex As Exception
            HasDynamicLegendProperties = False
        End Try
    End Function

    Public Function GetDynamicLegendProperties(ByRef GroupElement As IGroupElement) As IPropertySet
        If HasDynamicLegendProperties(GroupElement) = False Then
            Err.Raise(vbObjectError + 513, "DynamicLegendProperties.GetDynamicLegendProperties", "Element has no dynamic legend properties.")
        End If
        GetDynamicLegendProperties = SelriNexProperties(GroupElement, False).GetProperty("DynamicLegendProperties")
    End Function

    ''' <summary>
    ''' The defaults of a new legend: it follows the layout's first map series frame that can draw
    ''' pages (MapSeriesFrameName names another one by its element name).
    ''' </summary>
    Public Function NewDynamicLegendProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("MapSeriesFrameName", "")
        NewDynamicLegendProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "DynamicLegendProperties", replacing any earlier one; other keys are kept.</summary>
    Public Function SetDynamicLegendProperties(ByRef GroupElement As IGroupElement, ByRef pProperties As IPropertySet) As Boolean
        SelriNexProperties(GroupElement, True).SetProperty("DynamicLegendProperties", pProperties)
        SetDynamicLegendProperties = True
    End Function

    ''' <summary>Only "DynamicLegendProperties" is removed; the "SelriNexProperties" set stays on the element.</summary>
    Public Sub DeleteDynamicLegendProperties(ByRef GroupElement As IGroupElement)
        If HasDynamicLegendProperties(GroupElement) Then
            SelriNexProperties(GroupElement, False).RemoveProperty("DynamicLegendProperties")
        End If
    End Sub

    ''' <summary>
    ''' The element's "SelriNexProperties" set; Nothing when it has none, unless bCreate makes the
    ''' custom property and the set where missing.
    ''' </summary>
    Private Function SelriNexProperties(ByRef GroupElement As IGroupElement, ByVal bCreate As Boolean) As IPropertySet
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet

        SelriNexProperties = Nothing
        pElementProperties = GroupElement
        If pElementProperties Is Nothing Then Exit Function
        If TypeOf pElementProperties.CustomProperty Is IPropertySet Then
            pCustomProperties = pElementProperties.CustomProperty
        ElseIf bCreate Then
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
        If SelriNexProperties Is Nothing And bCreate Then
            SelriNexProperties = New PropertySet
            pCustomProperties.SetProperty("SelriNexProperties", SelriNexProperties)
        End If
    End Function

End Module
