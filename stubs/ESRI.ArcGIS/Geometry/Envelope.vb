' Stands in for the host's Envelope coclass (Geometry): an axis-aligned rectangle.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class Envelope
        Inherits GeometryBase
        Implements IEnvelope, IArea

        ''' <summary>
        ''' Only X and Y ranges are held. The ArcObjects envelope also carries Z and M ranges, which
        ''' this stub has none of.
        ''' </summary>
        Private m_xMin As Double = Double.NaN, m_yMin As Double = Double.NaN
        Private m_xMax As Double = Double.NaN, m_yMax As Double = Double.NaN

        Public Property XMin As Double Implements IEnvelope.XMin
            Get
                Return m_xMin
            End Get
            Set(value As Double)
                m_xMin = value
            End Set
        End Property

        Public Property YMin As Double Implements IEnvelope.YMin
            Get
                Return m_yMin
            End Get
            Set(value As Double)
                m_yMin = value
            End Set
        End Property

        Public Property XMax As Double Implements IEnvelope.XMax
            Get
                Return m_xMax
            End Get
            Set(value As Double)
                m_xMax = value
            End Set
        End Property

        Public Property YMax As Double Implements IEnvelope.YMax
            Get
                Return m_yMax
            End Get
            Set(value As Double)
                m_yMax = value
            End Set
        End Property

        ''' <summary>Setting the width keeps XMin.</summary>
        Public Property Width As Double Implements IEnvelope.Width
            Get
                Return If(IsEmpty, 0, m_xMax - m_xMin)
            End Get
            Set(value As Double)
                m_xMax = m_xMin + value
            End Set
        End Property

        ''' <summary>Setting the height keeps YMin.</summary>
        Public Property Height As Double Implements IEnvelope.Height
            Get
                Return If(IsEmpty, 0, m_yMax - m_yMin)
            End Get
            Set(value As Double)
                m_yMax = m_yMin + value
            End Set
        End Property

        Private Shared Function Pt(x As Double, y As Double) As IPoint
            Dim p As New Point()
            p.PutCoords(x, y)
            Return p
        End Function

        Public Property LowerLeft As IPoint Implements IEnvelope.LowerLeft
            Get
                Return Pt(m_xMin, m_yMin)
            End Get
            Set(value As IPoint)
                m_xMin = value.X : m_yMin = value.Y
            End Set
        End Property

        Public Property LowerRight As IPoint Implements IEnvelope.LowerRight
            Get
                Return Pt(m_xMax, m_yMin)
            End Get
            Set(value As IPoint)
                m_xMax = value.X : m_yMin = value.Y
            End Set
        End Property

        Public Property UpperLeft As IPoint Implements IEnvelope.UpperLeft
            Get
                Return Pt(m_xMin, m_yMax)
            End Get
            Set(value As IPoint)
                m_xMin = value.X : m_yMax = value.Y
            End Set
        End Property

        Public Property UpperRight As IPoint Implements IEnvelope.UpperRight
            Get
                Return Pt(m_xMax, m_yMax)
            End Get
            Set(value As IPoint)
                m_xMax = value.X : m_yMax = value.Y
            End Set
        End Property

        Public Sub PutCoords(xMin As Double, yMin As Double, xMax As Double, yMax As Double) Implements IEnvelope.PutCoords
            m_xMin = Math.Min(xMin, xMax) : m_xMax = Math.Max(xMin, xMax)
            m_yMin = Math.Min(yMin, yMax) : m_yMax = Math.Max(yMin, yMax)
        End Sub

        Public Sub QueryCoords(ByRef xMin As Double, ByRef yMin As Double, ByRef xMax As Double, ByRef yMax As Double) Implements IEnvelope.QueryCoords
            xMin = m_xMin : yMin = m_yMin : xMax = m_xMax : yMax = m_yMax
        End Sub

        ''' <summary>Grows by dx/dy on each side, or scales about the centre when asRatio.</summary>
        Public Sub Expand(dx As Double, dy As Double, asRatio As Boolean) Implements IEnvelope.Expand
            If IsEmpty Then Return
            If asRatio Then
                Dim cx = (m_xMin + m_xMax) / 2, cy = (m_yMin + m_yMax) / 2
                Dim w = Width * dx / 2, h = Height * dy / 2
                PutCoords(cx - w, cy - h, cx + w, cy + h)
            Else
                PutCoords(m_xMin - dx, m_yMin - dy, m_xMax + dx, m_yMax + dy)
            End If
        End Sub

        Public Overloads Sub Union(inEnvelope As IEnvelope) Implements IEnvelope.Union
            If inEnvelope Is Nothing OrElse inEnvelope.IsEmpty Then Return
            If IsEmpty Then
                PutCoords(inEnvelope.XMin, inEnvelope.YMin, inEnvelope.XMax, inEnvelope.YMax)
            Else
                PutCoords(Math.Min(m_xMin, inEnvelope.XMin), Math.Min(m_yMin, inEnvelope.YMin), Math.Max(m_xMax, inEnvelope.XMax), Math.Max(m_yMax, inEnvelope.YMax))
            End If
        End Sub

        Public Overloads Sub Intersect(inEnvelope As IEnvelope) Implements IEnvelope.Intersect
            If IsEmpty OrElse inEnvelope Is Nothing OrElse inEnvelope.IsEmpty Then SetEmpty() : Return
            Dim x1 = Math.Max(m_xMin, inEnvelope.XMin), y1 = Math.Max(m_yMin, inEnvelope.YMin)
            Dim x2 = Math.Min(m_xMax, inEnvelope.XMax), y2 = Math.Min(m_yMax, inEnvelope.YMax)
            If x1 > x2 OrElse y1 > y2 Then SetEmpty() Else PutCoords(x1, y1, x2, y2)
        End Sub

        Public Sub CenterAt(p As IPoint) Implements IEnvelope.CenterAt
            Dim w = Width, h = Height
            PutCoords(p.X - w / 2, p.Y - h / 2, p.X + w / 2, p.Y + h / 2)
        End Sub

        Public Sub Offset(dx As Double, dy As Double) Implements IEnvelope.Offset
            PutCoords(m_xMin + dx, m_yMin + dy, m_xMax + dx, m_yMax + dy)
        End Sub

        Public ReadOnly Property Area As Double Implements IArea.Area
            Get
                Return Width * Height
            End Get
        End Property

        Public ReadOnly Property Centroid As IPoint Implements IArea.Centroid
            Get
                Return Pt((m_xMin + m_xMax) / 2, (m_yMin + m_yMax) / 2)
            End Get
        End Property

        Public ReadOnly Property LabelPoint As IPoint Implements IArea.LabelPoint
            Get
                Return Centroid
            End Get
        End Property

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryEnvelope
            End Get
        End Property

        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return Double.IsNaN(m_xMin) OrElse Double.IsNaN(m_yMin) OrElse Double.IsNaN(m_xMax) OrElse Double.IsNaN(m_yMax)
            End Get
        End Property

        Public Overrides Sub SetEmpty()
            m_xMin = Double.NaN : m_yMin = Double.NaN : m_xMax = Double.NaN : m_yMax = Double.NaN
        End Sub

        Public Overrides ReadOnly Property Envelope As IEnvelope
            Get
                Return CType(Clone(), IEnvelope)
            End Get
        End Property

        Public Overrides Function ToNts() As NG.Geometry
            If IsEmpty Then Return Factory.CreatePolygon()
            Return Factory.ToGeometry(New NG.Envelope(m_xMin, m_xMax, m_yMin, m_yMax))
        End Function

        Protected Overrides Sub MapCoords(f As Func(Of Double(), Double()))
            If IsEmpty Then Return
            Dim a = f({m_xMin, m_yMin}), b = f({m_xMax, m_yMax})
            PutCoords(a(0), a(1), b(0), b(1))
        End Sub

        Protected Overrides Sub CopyFrom(src As GeometryBase)
            Dim e = src.Envelope
            If e.IsEmpty Then SetEmpty() Else PutCoords(e.XMin, e.YMin, e.XMax, e.YMax)
        End Sub
    End Class

    <Serializable>
    Public Class EnvelopeClass
        Inherits Envelope
    End Class

End Namespace
