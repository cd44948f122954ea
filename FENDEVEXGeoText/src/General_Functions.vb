''' <summary>
''' The geo-text properties live on the text element as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "GeoTextProperties".
''' </summary>
Module General_Functions

    Public Const GEOTEXT_PROPERTIES As String = "GeoTextProperties"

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

End Module
