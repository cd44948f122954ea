' Stands in for the host's RgbColor coclass (Display); RGB packs red in the low byte, as the host does.
Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' An RGB colour kept as three channel bytes, which RGB packs and unpacks. In the host's
    ''' interop RgbColor is the interface and RgbColorClass the class, but here both are classes and
    ''' RgbColorClass adds nothing.
    ''' </summary>
    <Serializable>
    Public Class RgbColor
        Implements IRgbColor, IClone

        Private m_red, m_green, m_blue As Integer
        Private m_null As Boolean
        Private m_transparency As Byte = 255

        Public Property Red As Integer Implements IRgbColor.Red
            Get
                Return m_red
            End Get
            Set(value As Integer)
                m_red = value And 255
            End Set
        End Property

        Public Property Green As Integer Implements IRgbColor.Green
            Get
                Return m_green
            End Get
            Set(value As Integer)
                m_green = value And 255
            End Set
        End Property

        Public Property Blue As Integer Implements IRgbColor.Blue
            Get
                Return m_blue
            End Get
            Set(value As Integer)
                m_blue = value And 255
            End Set
        End Property

        Public Property RGB As Integer Implements IColor.RGB
            Get
                Return m_red Or (m_green << 8) Or (m_blue << 16)
            End Get
            Set(value As Integer)
                m_red = value And 255 : m_green = (value >> 8) And 255 : m_blue = (value >> 16) And 255
            End Set
        End Property

        Public Property NullColor As Boolean Implements IColor.NullColor
            Get
                Return m_null
            End Get
            Set(value As Boolean)
                m_null = value
            End Set
        End Property

        Public Property Transparency As Byte Implements IColor.Transparency
            Get
                Return m_transparency
            End Get
            Set(value As Byte)
                m_transparency = value
            End Set
        End Property

        ''' <summary>The colour for System.Drawing (transparent when NullColor).</summary>
        Public Shared Function ToColor(c As IColor) As System.Drawing.Color
            If c Is Nothing OrElse c.NullColor Then Return System.Drawing.Color.Transparent
            Dim v = c.RGB
            Return System.Drawing.Color.FromArgb(c.Transparency, v And 255, (v >> 8) And 255, (v >> 16) And 255)
        End Function

        Public Shared Function FromRgb(r As Integer, g As Integer, b As Integer) As RgbColor
            Return New RgbColor() With {.Red = r, .Green = g, .Blue = b}
        End Function

        Public Function Clone() As IClone Implements IClone.Clone
            Return ObjectCopy.DeepCopy(Me)
        End Function

        Public Sub Assign(src As IClone) Implements IClone.Assign
            Dim c = CType(src, RgbColor)
            m_red = c.m_red : m_green = c.m_green : m_blue = c.m_blue : m_null = c.m_null : m_transparency = c.m_transparency
        End Sub

        Public Function IsEqual(other As IClone) As Boolean Implements IClone.IsEqual
            Dim c = TryCast(other, RgbColor)
            Return c IsNot Nothing AndAlso c.RGB = RGB AndAlso c.m_null = m_null
        End Function

        Public Function IsIdentical(other As IClone) As Boolean Implements IClone.IsIdentical
            Return other Is Me
        End Function
    End Class

    <Serializable>
    Public Class RgbColorClass
        Inherits RgbColor
    End Class

End Namespace
