' Stands in for the host's TextElement coclass (Carto): text at a point on the page.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class TextElement
        Inherits ElementBase
        Implements ITextElement

        Private m_text As String = ""
        Private m_symbol As ITextSymbol = New TextSymbol()
        Private m_scaleText As Boolean

        Public Property Text As String Implements ITextElement.Text
            Get
                Return m_text
            End Get
            Set(value As String)
                m_text = value
            End Set
        End Property

        Public Property Symbol As ITextSymbol Implements ITextElement.Symbol
            Get
                Return m_symbol
            End Get
            Set(value As ITextSymbol)
                m_symbol = value
            End Set
        End Property

        ''' <summary>
        ''' Stored only: Bounds and DrawOn here never read it, while in ArcObjects it makes the text
        ''' scale with the map's reference scale.
        ''' </summary>
        Public Property ScaleText As Boolean Implements ITextElement.ScaleText
            Get
                Return m_scaleText
            End Get
            Set(value As Boolean)
                m_scaleText = value
            End Set
        End Property

        ''' <summary>The box the text covers round its anchor point (page units per point from the transformation, else inches).</summary>
        Public Overrides Function Bounds(t As DisplayTransformation) As IEnvelope
            Dim e As New Envelope()
            Dim sym = TryCast(m_symbol, TextSymbol)
            If m_geometry Is Nothing OrElse m_geometry.IsEmpty OrElse sym Is Nothing Then Return MyBase.Bounds(t)
            Dim anchor As IPoint = If(TypeOf m_geometry Is IPoint, CType(m_geometry, IPoint), CType(m_geometry.Envelope, IArea).Centroid)
            Dim k = If(t Is Nothing, 1 / 72, t.FromPoints(1))
            Dim size = sym.MeasureInPoints(m_text)
            Dim off = sym.OffsetInPoints(size)
            e.PutCoords(anchor.X + off.X * k, anchor.Y - (off.Y + size.Height) * k, anchor.X + (off.X + size.Width) * k, anchor.Y - off.Y * k)
            Return e
        End Function

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            TryCast(m_symbol, TextSymbol)?.DrawText(g, m_text, m_geometry, t)
        End Sub
    End Class

    <Serializable>
    Public Class TextElementClass
        Inherits TextElement
    End Class

End Namespace
