' Stands in for the host's SimpleFillSymbol coclass (Display).
Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' Fills the geometry's device path with a solid or hatched brush, then strokes the path with
    ''' the outline only when the outline is a SimpleLineSymbol. Any other ILineSymbol set as the
    ''' outline is not drawn, whereas the host would draw it.
    ''' </summary>
    <Serializable>
    Public Class SimpleFillSymbol
        Inherits SymbolBase
        Implements ISimpleFillSymbol

        Private m_color As IColor = RgbColor.FromRgb(210, 210, 210)
        Private m_outline As ILineSymbol = New SimpleLineSymbol()
        Private m_style As esriSimpleFillStyle = esriSimpleFillStyle.esriSFSSolid

        Public Property Color As IColor Implements IFillSymbol.Color
            Get
                Return m_color
            End Get
            Set(value As IColor)
                m_color = value
            End Set
        End Property

        Public Property Outline As ILineSymbol Implements IFillSymbol.Outline
            Get
                Return m_outline
            End Get
            Set(value As ILineSymbol)
                m_outline = value
            End Set
        End Property

        Public Property Style As esriSimpleFillStyle Implements ISimpleFillSymbol.Style
            Get
                Return m_style
            End Get
            Set(value As esriSimpleFillStyle)
                m_style = value
            End Set
        End Property

        Public Overrides Sub DrawOn(g As Graphics, geometry As IGeometry, t As DisplayTransformation)
            Using path = PathOf(geometry, t)
                If m_style <> esriSimpleFillStyle.esriSFSNull AndAlso m_color IsNot Nothing AndAlso Not m_color.NullColor Then
                    Dim c = RgbColor.ToColor(m_color)
                    Using b As Brush = If(m_style = esriSimpleFillStyle.esriSFSSolid, New SolidBrush(c), CType(New Drawing2D.HatchBrush(HatchOf(m_style), c, System.Drawing.Color.Transparent), Brush))
                        g.FillPath(b, path)
                    End Using
                End If
                Dim line = TryCast(m_outline, SimpleLineSymbol)
                If line IsNot Nothing Then
                    Using pen = line.MakePen(t)
                        If pen IsNot Nothing Then g.DrawPath(pen, path)
                    End Using
                End If
            End Using
        End Sub

        Private Shared Function HatchOf(s As esriSimpleFillStyle) As Drawing2D.HatchStyle
            Select Case s
                Case esriSimpleFillStyle.esriSFSHorizontal : Return Drawing2D.HatchStyle.Horizontal
                Case esriSimpleFillStyle.esriSFSVertical : Return Drawing2D.HatchStyle.Vertical
                Case esriSimpleFillStyle.esriSFSForwardDiagonal : Return Drawing2D.HatchStyle.ForwardDiagonal
                Case esriSimpleFillStyle.esriSFSBackwardDiagonal : Return Drawing2D.HatchStyle.BackwardDiagonal
                Case esriSimpleFillStyle.esriSFSCross : Return Drawing2D.HatchStyle.Cross
                Case Else : Return Drawing2D.HatchStyle.DiagonalCross
            End Select
        End Function
    End Class

    <Serializable>
    Public Class SimpleFillSymbolClass
        Inherits SimpleFillSymbol
    End Class

End Namespace
