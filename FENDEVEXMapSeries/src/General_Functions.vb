''' <summary>
''' The map series properties live on the frame as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "MapSeriesProperties".
''' </summary>
Module General_Functions

    Public Const MAPSERIES_PROPERTIES As String = "MapSeriesProperties"

    ''' <summary>
    ''' The defaults of a new series: no index layer yet, pages in feature order from page 1, the
    ''' extent 10 percent larger on each side than the page's feature, no macros.
    ''' </summary>
    Public Function NewSeriesProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 3)
        pPropertySet.SetProperty("IndexLayerName", "")
        pPropertySet.SetProperty("PageOrderFieldName", "<None>")
        pPropertySet.SetProperty("StartingPage", 1)
        pPropertySet.SetProperty("DefaultPage", 1)
        ' ExtentType 0: the page feature's envelope with MarginPercent added on each side;
        ' 1: centred on the page feature at FixedScale.
        pPropertySet.SetProperty("ExtentType", 0)
        pPropertySet.SetProperty("MarginPercent", 10.0#)
        pPropertySet.SetProperty("FixedScale", 0.0#)
        pPropertySet.SetProperty("LabelAdjacentPages", False)
        pPropertySet.SetProperty("SetPageName", False)
        pPropertySet.SetProperty("PageNameFieldName", "<None>")

        pPropertySet.SetProperty("RunMacroBefore", False)
        pPropertySet.SetProperty("MacroBeforeDocument", "")
        pPropertySet.SetProperty("MacroBeforeModule", "")
        pPropertySet.SetProperty("MacroBeforeMacro", "")
        pPropertySet.SetProperty("RunMacroAfter", False)
        pPropertySet.SetProperty("MacroAfterDocument", "")
        pPropertySet.SetProperty("MacroAfterModule", "")
        pPropertySet.SetProperty("MacroAfterMacro", "")
        pPropertySet.SetProperty("MacroType", "VBA")

        NewSeriesProperties = pPropertySet
    End Function

End Module
