''' <summary>
''' The locator properties live on the frame as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "SeriesLocatorProperties".
''' </summary>
Module General_Functions

    Public Const LOCATOR_PROPERTIES As String = "SeriesLocatorProperties"

    ''' <summary>The defaults of a new locator: no parent yet, shown on every page.</summary>
    Public Function NewLocatorProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("ParentMapSeriesFrameName", "")
        ' HideMap: the locator is collapsed with its parent on pages its parent series does not reach.
        pPropertySet.SetProperty("HideMap", False)
        NewLocatorProperties = pPropertySet
    End Function

End Module
