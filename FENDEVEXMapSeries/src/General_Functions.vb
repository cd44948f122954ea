''' <summary>
''' The map series properties live on the frame as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "MapSeriesProperties".
''' </summary>
Module General_Functions

    Public Function HasMapSeriesProperties(ByRef MapFrame As IMapFrame) As Boolean
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        HasMapSeriesProperties = False
        pElementProperties = MapFrame
        If pElementProperties Is Nothing Then Exit Function
        If Not TypeOf pElementProperties.CustomProperty Is IPropertySet Then Exit Function
        pCustomProperties = pElementProperties.CustomProperty

        ' A missing key raises inside GetProperty, which means no map series properties.
        Try
            pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
            HasMapSeriesProperties = TypeOf pSelriNexProperties.GetProperty("MapSeriesProperties") Is IPropertySet
        Catch ex As Exception
            HasMapSeriesProperties = False
        End Try
    End Function

    Public Function GetSeriesProperties(ByRef MapFrame As IMapFrame) As IPropertySet
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        If HasMapSeriesProperties(MapFrame) = False Then
            Err.Raise(vbObjectError + 513, "MapSeriesProperties.GetSeriesProperties", "MapFrame has no map series properties.")
        End If
        pElementProperties = MapFrame
        pCustomProperties = pElementProperties.CustomProperty
        pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        GetSeriesProperties = pSelriNexProperties.GetProperty("MapSeriesProperties")
    End Function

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

    ''' <summary>
    ''' Stores the set under "MapSeriesProperties", replacing any earlier one; the custom property
    ''' and its "SelriNexProperties" set are made where missing, other keys are kept.
    ''' </summary>
    Public Function SetSeriesProperties(ByRef pMapFrame As IMapFrame, ByRef pProperties As IPropertySet) As Boolean
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        SetSeriesProperties = False
        pElementProperties = pMapFrame
        If TypeOf pElementProperties.CustomProperty Is IPropertySet Then
            pCustomProperties = pElementProperties.CustomProperty
        Else
            pCustomProperties = New PropertySet
            pElementProperties.CustomProperty = pCustomProperties
        End If

        Try
            pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
        Catch ex As Exception
            pSelriNexProperties = Nothing
        End Try
        If pSelriNexProperties Is Nothing Then
            pSelriNexProperties = New PropertySet
            pCustomProperties.SetProperty("SelriNexProperties", pSelriNexProperties)
        End If

        pSelriNexProperties.SetProperty("MapSeriesProperties", pProperties)
        SetSeriesProperties = True
    End Function

    ''' <summary>
    ''' Only "MapSeriesProperties" is removed; the "SelriNexProperties" set stays on the frame.
    ''' </summary>
    Public Sub DeleteSeriesProperties(ByRef pMapFrame As IMapFrame)
        Dim pElementProperties As IElementProperties
        Dim pCustomProperties As IPropertySet
        Dim pSelriNexProperties As IPropertySet

        If HasMapSeriesProperties(pMapFrame) Then
            pElementProperties = pMapFrame
            pCustomProperties = pElementProperties.CustomProperty
            pSelriNexProperties = pCustomProperties.GetProperty("SelriNexProperties")
            pSelriNexProperties.RemoveProperty("MapSeriesProperties")
        End If
    End Sub

    ''' <summary>
    ''' The first feature layer of the name (case ignored), looking into group layers; Nothing when
    ''' there is none.
    ''' </summary>
    Public Function FindFeatureLayer(ByRef sLayerName As String, ByRef pMap As IMap) As IFeatureLayer
        Dim pEnumLayer As IEnumLayer
        Dim pLayer As ILayer

        FindFeatureLayer = Nothing
        If Len(sLayerName) = 0 Or pMap Is Nothing Then Exit Function
        pEnumLayer = pMap.Layers(Nothing, True)
        pEnumLayer.Reset()
        pLayer = pEnumLayer.Next
        Do Until pLayer Is Nothing
            If TypeOf pLayer Is IFeatureLayer Then
                If UCase(pLayer.Name) = UCase(sLayerName) Then
                    FindFeatureLayer = pLayer
                    Exit Function
                End If
            End If
            pLayer = pEnumLayer.Next
        Loop
    End Function

End Module
