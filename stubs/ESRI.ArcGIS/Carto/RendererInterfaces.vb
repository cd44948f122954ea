' Stands in for the host's ESRI.ArcGIS.Carto feature renderer interfaces (how a layer's features are symbolized and
' labelled in the legend).
Namespace ESRI.ArcGIS.Carto

    ''' <summary>
    ''' Empty in this stub, unlike the ArcObjects interface, which declares drawing members such as
    ''' Draw and CanRender.
    ''' </summary>
    Public Interface IFeatureRenderer
    End Interface

    Public Interface ISimpleRenderer
        Property Symbol As ISymbol
        Property Label As String
    End Interface

    Public Interface IUniqueValueRenderer
        ReadOnly Property UseDefaultSymbol As Boolean
        Property DefaultLabel As String
        ReadOnly Property Value(index As Integer) As String
        Property Label(classValue As String) As String
    End Interface

    Public Interface IRendererClasses
        ReadOnly Property ClassCount As Integer
        ReadOnly Property [Class](index As Integer) As String
    End Interface

    Public Interface IClassBreaksRenderer
        ReadOnly Property BreakCount As Integer
        Property Label(index As Integer) As String
    End Interface

    Public Interface IBivariateRenderer
        ReadOnly Property MainRenderer As IFeatureRenderer
        ReadOnly Property VariationRenderer As IFeatureRenderer
    End Interface

End Namespace
