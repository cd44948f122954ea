' Stands in for the host's LineElement coclass (Carto): a line on the page.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class LineElement
        Inherits ElementBase
        Implements ILineElement

        Private m_symbol As ILineSymbol = New SimpleLineSymbol()

        Public Property Symbol As ILineSymbol Implements ILineElement.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As ILineSymbol)
                m_symbol = value
            End Set
        End Property

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            TryCast(m_symbol, SymbolBase)?.DrawOn(g, m_geometry, t)
        End Sub
    End Class

    <Serializable>
    Public Class LineElementClass
        Inherits LineElement
    End Class

End Namespace
