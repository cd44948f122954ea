''' <summary>
''' The detail frame properties live on the group element as the other engines keep theirs: the
''' element's CustomProperty holds "SelriNexProperties", which holds "DetailFrameProperties".
''' </summary>
Module General_Functions

    Public Const DETAILFRAME_PROPERTIES As String = "DetailFrameProperties"

    ''' <summary>
    ''' The defaults of a new detail frame: no map series frame or detail layer yet; the detail map's
    ''' extent 10 percent larger on each side than the page's detail features.
    ''' </summary>
    Public Function NewDetailFrameProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("MapSeriesFrameName", "")
        pPropertySet.SetProperty("DetailLayerName", "")
        pPropertySet.SetProperty("MarginPercent", 10.0#)

        NewDetailFrameProperties = pPropertySet
    End Function

End Module
