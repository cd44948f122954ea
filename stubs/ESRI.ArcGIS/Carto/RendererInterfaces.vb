' Stands in for the host's ESRI.ArcGIS.Carto feature renderer interfaces (how a layer's features are symbolized and
' labelled in the legend).
Namespace ESRI.ArcGIS.Carto

    Public Interface IFeatureRenderer
    End Interface

    Public Interface ISimpleRenderer
        Property Symbol As ISymbol
        Property Label As String
    End Interface

End Namespace
