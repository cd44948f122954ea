''' <summary>
''' The key map properties live on the frame as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "SeriesKeyProperties".
''' </summary>
Module General_Functions

    Public Const SERIESKEY_PROPERTIES As String = "SeriesKeyProperties"

    ''' <summary>The defaults of a new key map: no index layer yet, refreshed with every page.</summary>
    Public Function NewKeyProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("IndexLayerName", "")
        pPropertySet.SetProperty("AutoRefresh", True)
        NewKeyProperties = pPropertySet
    End Function

End Module
