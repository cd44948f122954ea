' Stands in for the host's MarkerElement coclass (Carto): a marker at a point on the page.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class MarkerElement
        Inherits ElementBase
        Implements IMarkerElement

        Private m_symbol As IMarkerSymbol = New SimpleMarkerSymbol()

        Public Property Symbol As IMarkerSymbol Implements IMarkerElement.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As IMarkerSymbol)
                m_symbol = value
            End Set
        End Property

        Public Overrides Function Bounds(t As DisplayTransformation) As IEnvelope
            Dim e = MyBase.Bounds(t)
            If Not e.IsEmpty Then
                Dim r = m_symbol.Size / 2 * If(t Is Nothing, 1 / 72, t.FromPoints(1))
                e.Expand(r, r, False)
            End If
            Return e
        End Function

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            TryCast(m_symbol, SymbolBase)?.DrawOn(g, m_geometry, t)
        End Sub
    End Class

    <Serializable>
    Public Class MarkerElementClass
        Inherits MarkerElement
    End Class

End Namespace
