' Stands in for the host's SimpleRenderer coclass (Carto): one symbol and one legend label for all of a layer's features.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class SimpleRenderer
        Implements IFeatureRenderer, ISimpleRenderer

        Private m_symbol As ISymbol
        Private m_label As String = ""

        Public Property Symbol As ISymbol Implements ISimpleRenderer.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As ISymbol)
                m_symbol = value
            End Set
        End Property

        Public Property Label As String Implements ISimpleRenderer.Label
            Get
                Return m_label
            End Get
            Set(value As String)
                m_label = If(value, "")
            End Set
        End Property
    End Class

End Namespace
