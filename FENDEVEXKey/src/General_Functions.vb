''' <summary>
''' The key map properties live on the frame as the other engines keep theirs: the element's
''' CustomProperty holds "SelriNexProperties", which holds "SeriesKeyProperties".
''' </summary>
Module General_Functions

    Private Const PROPERTIES_NAME As String = "SeriesKeyProperties"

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

    Public Function HasKeyProperties(ByVal obj As Object) As Boolean
        Dim pSelriNexProperties As IPropertySet

        HasKeyProperties = False
        If Not TypeOf obj Is IMapFrame Then Exit Function
        pSelriNexProperties = SelriNexProperties(obj, False)
        If pSelriNexProperties Is Nothing Then Exit Function
        Try
            HasKeyProperties = TypeOf pSelriNexProperties.GetProperty(PROPERTIES_NAME) Is IPropertySet
        Catch ex As Exception
            HasKeyProperties = False
        End Try
    End Function

    Public Function GetKeyProperties(ByVal pMapFrame As IMapFrame) As IPropertySet
        If HasKeyProperties(pMapFrame) = False Then
            Err.Raise(vbObjectError + 513, "SeriesKeyProperties.GetKeyProperties", "MapFrame has no series key properties.")
        End If
        GetKeyProperties = SelriNexProperties(pMapFrame, False).GetProperty(PROPERTIES_NAME)
    End Function

    ''' <summary>The defaults of a new key map: no index layer yet, refreshed with every page.</summary>
    Public Function NewKeyProperties() As IPropertySet
        Dim pPropertySet As IPropertySet = New PropertySet

        pPropertySet.SetProperty("Version", 1)
        pPropertySet.SetProperty("IndexLayerName", "")
        pPropertySet.SetProperty("AutoRefresh", True)
        NewKeyProperties = pPropertySet
    End Function

    ''' <summary>Stores the set under "SeriesKeyProperties", replacing any earlier one; other keys are kept.</summary>
    Public Sub SetKeyProperties(ByVal pMapFrame As IMapFrame, ByVal pProperties As IPropertySet)
        SelriNexProperties(pMapFrame, True).SetProperty(PROPERTIES_NAME, pProperties)
    End Sub

    Public Sub DeleteKeyProperties(ByVal pMapFrame As IMapFrame)
        If HasKeyProperties(pMapFrame) Then
            SelriNexProperties(pMapFrame, False).RemoveProperty(PROPERTIES_NAME)
        End If
    End Sub

    ''' <summary>
    ''' The first feature layer of the name (case ignored), looking into group layers; Nothing when
    ''' there is none.
    ''' </summary>
    Public Function FindFeatureLayer(ByVal sLayerName As String, ByVal pMap As IMap) As IFeatureLayer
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
