' Stands in for what the host's filled shape elements (PolygonElement, RectangleElement) share (Carto IFillShapeElement):
' the shape filled with its symbol.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public MustInherit Class FillShapeElementBase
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

End Namespace
