''' <summary>
''' The dynamic legend properties live on the group element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "DynamicLegendProperties".
''' </summary>
Module General_Functions

    Public Const DYNAMICLEGEND_PROPERTIES As String = "DynamicLegendProperties"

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

End Module
