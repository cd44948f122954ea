' Stands in for the host's RectangleElement coclass (Carto): a filled shape on the page.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class RectangleElement
        Inherits ElementBase
        Implements IFillShapeElement

        Private m_symbol As IFillSymbol = New SimpleFillSymbol() With {.Color = RgbColor.FromRgb(255, 255, 255)}

        Public Property Symbol As IFillSymbol Implements IFillShapeElement.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As IFillSymbol)
                m_symbol = value
            End Set
        End Property

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            TryCast(m_symbol, SymbolBase)?.DrawOn(g, m_geometry, t)
        End Sub
    End Class

    <Serializable>
    Public Class RectangleElementClass
        Inherits RectangleElement
    End Class

End Namespace
