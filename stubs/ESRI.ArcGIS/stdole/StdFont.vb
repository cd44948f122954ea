' Stands in for OLE's stdole font (IFontDisp / StdFont): a font description held in memory.
Namespace stdole

    Public Interface IFontDisp
        Property Name As String
        Property Size As Decimal
        Property Bold As Boolean
        Property Italic As Boolean
        Property Underline As Boolean
        Property Strikethrough As Boolean
        Property Weight As Short
        Property Charset As Short
    End Interface

    <Serializable>
    Public Class StdFont
        Implements IFontDisp

        Private m_name As String = "Arial"
        Private m_size As Decimal = 10D
        Private m_bold, m_italic, m_underline, m_strike As Boolean
        Private m_charset As Short

        Public Property Name As String Implements IFontDisp.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Property Size As Decimal Implements IFontDisp.Size
            Get
                Return m_size
            End Get
            Set(value As Decimal)
                m_size = value
            End Set
        End Property

        Public Property Bold As Boolean Implements IFontDisp.Bold
            Get
                Return m_bold
            End Get
            Set(value As Boolean)
                m_bold = value
            End Set
        End Property

        Public Property Italic As Boolean Implements IFontDisp.Italic
            Get
                Return m_italic
            End Get
            Set(value As Boolean)
                m_italic = value
            End Set
        End Property

        Public Property Underline As Boolean Implements IFontDisp.Underline
            Get
                Return m_underline
            End Get
            Set(value As Boolean)
                m_underline = value
            End Set
        End Property

        Public Property Strikethrough As Boolean Implements IFontDisp.Strikethrough
            Get
                Return m_strike
            End Get
            Set(value As Boolean)
                m_strike = value
            End Set
        End Property

        ''' <summary>400 is normal, 700 bold (kept in step with Bold).</summary>
        Public Property Weight As Short Implements IFontDisp.Weight
            Get
                ' Only bold or not is kept: a Weight of 900 reads back as 700 and one of 500 as
                ' 400, while an OLE StdFont keeps the weight it was given.
                Return If(m_bold, 700S, 400S)
            End Get
            Set(value As Short)
                m_bold = value >= 600
            End Set
        End Property

        Public Property Charset As Short Implements IFontDisp.Charset
            Get
                Return m_charset
            End Get
            Set(value As Short)
                m_charset = value
            End Set
        End Property

        ''' <summary>The System.Drawing font of this description at a given pixel size.</summary>
        Public Function ToFont(pixelSize As Single) As System.Drawing.Font
            Dim style = If(m_bold, FontStyle.Bold, FontStyle.Regular) Or If(m_italic, FontStyle.Italic, FontStyle.Regular) Or
                        If(m_underline, FontStyle.Underline, FontStyle.Regular) Or If(m_strike, FontStyle.Strikeout, FontStyle.Regular)
            ' System.Drawing.Font throws for a size of zero or less, so the size is raised to at
            ' least half a pixel; ToFont has no counterpart in stdole's StdFont.
            Return New System.Drawing.Font(m_name, Math.Max(pixelSize, 0.5F), style, GraphicsUnit.Pixel)
        End Function
    End Class

    <Serializable>
    Public Class StdFontClass
        Inherits StdFont
    End Class

End Namespace
