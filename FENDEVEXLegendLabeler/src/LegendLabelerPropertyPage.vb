''' <summary>
''' The "Legend Labeler" page of the Legend Labeler command's sheet: one row per labeler setting of
''' a feature layer (the defaults where it has none yet), kept on the layer on Apply.
''' </summary>
Public Class LegendLabelerPropertyPage
    Inherits PropertySetPage

    Public Sub New()
        MyBase.New("Legend Labeler", LEGENDLABELER_PROPERTIES, GetType(IFeatureLayer))
    End Sub

    Protected Overrides Function PropertiesOf(ByVal obj As Object) As IPropertySet
        If Not TypeOf obj Is IFeatureLayer Then Return Nothing
        PropertiesOf = GetLabelerProperties(obj)
        If PropertiesOf Is Nothing Then PropertiesOf = NewLegendLabelerProperties()
    End Function

    Protected Overrides Sub StoreProperties(ByVal obj As Object, ByVal pProperties As IPropertySet)
        SetLabelerProperties(obj, pProperties)
    End Sub

End Class
