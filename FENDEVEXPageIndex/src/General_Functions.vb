''' <summary>
''' The page index properties live on the group element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "PageIndexProperties".
''' </summary>
Module General_Functions

    Public Const PAGEINDEX_PROPERTIES As String = "PageIndexProperties"

    ''' <summary>The defaults of a new page index: no map series frame yet; lines in Arial 10 pt.</summary>
    Public Function NewPageIndexProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("MapSeriesFrameName", "")
        pPropertySet.SetProperty("FontName", "Arial")
        pPropertySet.SetProperty("FontSize", 10.0#)

        NewPageIndexProperties = pPropertySet
    End Function

End Module
