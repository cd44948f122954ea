' Stands in for the host's SimpleLineSymbol coclass (Display).
Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' Strokes the geometry's device path with a pen whose width is turned from points into pixels.
    ''' </summary>
    <Serializable>
    Public Class SimpleLineSymbol
        Inherits SymbolBase
        Implements ISimpleLineSymbol

        Private m_color As IColor = RgbColor.FromRgb(0, 0, 0)
        Private m_width As Double = 1
        Private m_style As esriSimpleLineStyle = esriSimpleLineStyle.esriSLSSolid

        Public Property Color As IColor Implements ILineSymbol.Color
            Get
                Return m_color
            End Get
            Set(value As IColor)
                m_color = value
            End Set
        End Property

        ''' <summary>Width in points.</summary>
        Public Property Width As Double Implements ILineSymbol.Width
            Get
                Return m_width
            End Get
            Set(value As Double)
                m_width = value
            End Set
        End Property

        Public Property Style As esriSimpleLineStyle Implements ISimpleLineSymbol.Style
            Get
                Return m_style
            End Get
            Set(value As esriSimpleLineStyle)
                m_style = value
            End Set
        End Property

        ''' <summary>A pen for this symbol, or Nothing when it draws nothing.</summary>
        Public Function MakePen(t As DisplayTransformation) As Pen
            If m_style = esriSimpleLineStyle.esriSLSNull OrElse m_color Is Nothing OrElse m_color.NullColor Then Return Nothing
            Dim p As New Pen(RgbColor.ToColor(m_color), CSng(Math.Max(1, m_width * If(t Is Nothing, 1, t.PixelsPerPoint))))
            ' Inside-frame lines fall through to a solid pen centred on the path, whereas the host
            ' keeps them inside the polygon's edge.
            Select Case m_style
                Case esriSimpleLineStyle.esriSLSDash : p.DashStyle = Drawing2D.DashStyle.Dash
                Case esriSimpleLineStyle.esriSLSDot : p.DashStyle = Drawing2D.DashStyle.Dot
                Case esriSimpleLineStyle.esriSLSDashDot : p.DashStyle = Drawing2D.DashStyle.DashDot
                Case esriSimpleLineStyle.esriSLSDashDotDot : p.DashStyle = Drawing2D.DashStyle.DashDotDot
            End Select
            Return p
        End Function

        Public Overrides Sub DrawOn(g As Graphics, geometry As IGeometry, t As DisplayTransformation)
            Using pen = MakePen(t), path = PathOf(geometry, t)
                If pen IsNot Nothing Then g.DrawPath(pen, path)
            End Using
        End Sub
    End Class

    <Serializable>
    Public Class SimpleLineSymbolClass
        Inherits SimpleLineSymbol
    End Class

End Namespace
