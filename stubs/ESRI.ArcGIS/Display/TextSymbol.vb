' Stands in for the host's TextSymbol coclass (Display): text drawn at a point in a font of a size in points.
Namespace ESRI.ArcGIS.Display

    <Serializable>
    Public Class TextSymbol
        Inherits SymbolBase
        Implements ITextSymbol

        Private m_text As String = ""
        Private m_font As stdole.IFontDisp = New stdole.StdFont()
        Private m_color As IColor = RgbColor.FromRgb(0, 0, 0)
        Private m_angle As Double
        Private m_hAlign As esriTextHorizontalAlignment = esriTextHorizontalAlignment.esriTHACenter
        Private m_vAlign As esriTextVerticalAlignment = esriTextVerticalAlignment.esriTVACenter

        Public Property Text As String Implements ITextSymbol.Text
            Get
                Return m_text
            End Get
            Set(value As String)
                m_text = value
            End Set
        End Property

        Public Property Font As stdole.IFontDisp Implements ITextSymbol.Font
            Get
                Return m_font
            End Get
            Set(value As stdole.IFontDisp)
                m_font = value
            End Set
        End Property

        ''' <summary>The font size in points.</summary>
        Public Property Size As Double Implements ITextSymbol.Size
            Get
                Return CDbl(m_font.Size)
            End Get
            Set(value As Double)
                m_font.Size = CDec(value)
            End Set
        End Property

        Public Property Color As IColor Implements ITextSymbol.Color
            Get
                Return m_color
            End Get
            Set(value As IColor)
                m_color = value
            End Set
        End Property

        Public Property Angle As Double Implements ITextSymbol.Angle
            Get
                Return m_angle
            End Get
            Set(value As Double)
                m_angle = value
            End Set
        End Property

        Public Property HorizontalAlignment As esriTextHorizontalAlignment Implements ITextSymbol.HorizontalAlignment
            Get
                Return m_hAlign
            End Get
            Set(value As esriTextHorizontalAlignment)
                m_hAlign = value
            End Set
        End Property

        Public Property VerticalAlignment As esriTextVerticalAlignment Implements ITextSymbol.VerticalAlignment
            Get
                Return m_vAlign
            End Get
            Set(value As esriTextVerticalAlignment)
                m_vAlign = value
            End Set
        End Property

        Private Function MakeFont(pixelsPerPoint As Double) As Font
            Dim f = TryCast(m_font, stdole.StdFont)
            Dim px = CSng(Size * pixelsPerPoint)
            ' For a font object other than a StdFont, only its name, bold flag and size are used
            ' here, so italic, underline and strikethrough are not drawn, unlike ArcObjects, which
            ' draws the text with the whole font.
            If f IsNot Nothing Then Return f.ToFont(px)
            Return New Font(m_font.Name, Math.Max(px, 0.5F), If(m_font.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
        End Function

        ''' <summary>The text's size in points, measured with System.Drawing.</summary>
        Public Function MeasureInPoints(text As String) As SizeF
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp), f = MakeFont(1)
                Dim s = g.MeasureString(If(text = "", " ", text), f, PointF.Empty, StringFormat.GenericTypographic)
                Return New SizeF(s.Width, Math.Max(s.Height, CSng(Size)))
            End Using
        End Function

        ''' <summary>Where the text's top-left corner lies relative to the anchor point, in points.</summary>
        Public Function OffsetInPoints(size As SizeF) As PointF
            Dim dx = If(m_hAlign = esriTextHorizontalAlignment.esriTHACenter, -size.Width / 2, If(m_hAlign = esriTextHorizontalAlignment.esriTHARight, -size.Width, 0))
            Dim dy = If(m_vAlign = esriTextVerticalAlignment.esriTVACenter, -size.Height / 2, If(m_vAlign = esriTextVerticalAlignment.esriTVATop, 0, -size.Height))
            Return New PointF(CSng(dx), CSng(dy))
        End Function

        Public Overrides Sub DrawOn(g As Graphics, geometry As IGeometry, t As DisplayTransformation)
            DrawText(g, m_text, geometry, t)
        End Sub

        ''' <summary>Draws the given text anchored at the geometry's point (or its envelope's centre).</summary>
        Public Sub DrawText(g As Graphics, text As String, geometry As IGeometry, t As DisplayTransformation)
            If geometry Is Nothing OrElse geometry.IsEmpty Then Return
            Dim anchor As IPoint = If(TypeOf geometry Is IPoint, CType(geometry, IPoint), CType(geometry.Envelope, IArea).Centroid)
            Dim d = t.ToDevice(anchor.X, anchor.Y)
            Dim ppp = t.PixelsPerPoint
            Dim off = OffsetInPoints(MeasureInPoints(text))
            Dim state = g.Save()
            g.TranslateTransform(d.X, d.Y)
            If m_angle <> 0 Then g.RotateTransform(CSng(-m_angle))
            Using f = MakeFont(ppp), b As New SolidBrush(RgbColor.ToColor(m_color))
                g.DrawString(text, f, b, CSng(off.X * ppp), CSng(off.Y * ppp), StringFormat.GenericTypographic)
            End Using
            g.Restore(state)
        End Sub
    End Class

    <Serializable>
    Public Class TextSymbolClass
        Inherits TextSymbol
    End Class

End Namespace
