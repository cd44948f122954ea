' Stands in for the host's SimpleMarkerSymbol coclass (Display).
Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' Draws one marker for the point, or for each vertex of a point collection, sized from points
    ''' into pixels around its device position.
    ''' </summary>
    <Serializable>
    Public Class SimpleMarkerSymbol
        Inherits SymbolBase
        Implements ISimpleMarkerSymbol

        Private m_color As IColor = RgbColor.FromRgb(0, 0, 0)
        Private m_size As Double = 8
        Private m_angle As Double
        Private m_style As esriSimpleMarkerStyle = esriSimpleMarkerStyle.esriSMSCircle
        Private m_outline As Boolean
        Private m_outlineColor As IColor = RgbColor.FromRgb(0, 0, 0)

        Public Property Color As IColor Implements IMarkerSymbol.Color
            Get
                Return m_color
            End Get
            Set(value As IColor)
                m_color = value
            End Set
        End Property

        ''' <summary>Size in points.</summary>
        Public Property Size As Double Implements IMarkerSymbol.Size
            Get
                Return m_size
            End Get
            Set(value As Double)
                m_size = value
            End Set
        End Property

        Public Property Angle As Double Implements IMarkerSymbol.Angle
            Get
                Return m_angle
            End Get
            Set(value As Double)
                m_angle = value
            End Set
        End Property

        Public Property Style As esriSimpleMarkerStyle Implements ISimpleMarkerSymbol.Style
            Get
                Return m_style
            End Get
            Set(value As esriSimpleMarkerStyle)
                m_style = value
            End Set
        End Property

        Public Property Outline As Boolean Implements ISimpleMarkerSymbol.Outline
            Get
                Return m_outline
            End Get
            Set(value As Boolean)
                m_outline = value
            End Set
        End Property

        Public Property OutlineColor As IColor Implements ISimpleMarkerSymbol.OutlineColor
            Get
                Return m_outlineColor
            End Get
            Set(value As IColor)
                m_outlineColor = value
            End Set
        End Property

        ''' <summary>Draws the marker at each vertex (or at the point) of the geometry.</summary>
        Public Overrides Sub DrawOn(g As Graphics, geometry As IGeometry, t As DisplayTransformation)
            Dim pts As New List(Of IPoint)
            If TypeOf geometry Is IPoint Then
                pts.Add(CType(geometry, IPoint))
            ElseIf TypeOf geometry Is IPointCollection Then
                Dim pc = CType(geometry, IPointCollection)
                For i = 0 To pc.PointCount - 1
                    pts.Add(pc.Point(i))
                Next
            End If
            Dim r = CSng(m_size * t.PixelsPerPoint / 2)
            ' Angle is never read, so markers are not turned as they are in the host. Outline only
            ' recolours the Cross and X strokes, and filled shapes get no outline ring, which the
            ' host draws around them.
            Using b As New SolidBrush(RgbColor.ToColor(m_color)), pen As New Pen(RgbColor.ToColor(If(m_outline, m_outlineColor, m_color)))
                For Each p In pts
                    Dim d = t.ToDevice(p.X, p.Y)
                    Select Case m_style
                        Case esriSimpleMarkerStyle.esriSMSSquare
                            g.FillRectangle(b, d.X - r, d.Y - r, 2 * r, 2 * r)
                        Case esriSimpleMarkerStyle.esriSMSCross
                            g.DrawLine(pen, d.X - r, d.Y, d.X + r, d.Y) : g.DrawLine(pen, d.X, d.Y - r, d.X, d.Y + r)
                        Case esriSimpleMarkerStyle.esriSMSX
                            g.DrawLine(pen, d.X - r, d.Y - r, d.X + r, d.Y + r) : g.DrawLine(pen, d.X - r, d.Y + r, d.X + r, d.Y - r)
                        Case esriSimpleMarkerStyle.esriSMSDiamond
                            g.FillPolygon(b, {New PointF(d.X, d.Y - r), New PointF(d.X + r, d.Y), New PointF(d.X, d.Y + r), New PointF(d.X - r, d.Y)})
                        Case Else
                            g.FillEllipse(b, d.X - r, d.Y - r, 2 * r, 2 * r)
                    End Select
                Next
            End Using
        End Sub
    End Class

    <Serializable>
    Public Class SimpleMarkerSymbolClass
        Inherits SimpleMarkerSymbol
    End Class

End Namespace
