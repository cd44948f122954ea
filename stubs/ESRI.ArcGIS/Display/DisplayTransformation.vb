' Stands in for the host's DisplayTransformation (Display): maps world or page units to device pixels.
Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' Maps world or page coordinates to device pixels by fitting the visible bounds to the device
    ''' frame's shape around their centre, using one scale for both axes, with y running down on the
    ''' device. Unlike the host, Rotation is only stored here, so ToDevice, ToMapPoint and
    ''' FromMapPoint map as if the view were not turned.
    ''' </summary>
    <Serializable>
    Public Class DisplayTransformation
        Implements IDisplayTransformation, IOutputRasterSettings

        Private m_visible As IEnvelope = New Envelope()
        Private m_bounds As IEnvelope = New Envelope()
        Private m_frame As tagRECT
        Private m_resolution As Double = 96
        Private m_units As esriUnits = esriUnits.esriUnknownUnits
        Private m_rotation As Double
        Private m_resampleRatio As Integer = 1

        Public Property VisibleBounds As IEnvelope Implements IDisplayTransformation.VisibleBounds
            Get
                Return CType(CType(m_visible, IClone).Clone(), IEnvelope)
            End Get
            Set(value As IEnvelope)
                m_visible = CType(CType(value, IClone).Clone(), IEnvelope)
            End Set
        End Property

        Public Property Bounds As IEnvelope Implements IDisplayTransformation.Bounds
            Get
                Return CType(CType(m_bounds, IClone).Clone(), IEnvelope)
            End Get
            Set(value As IEnvelope)
                m_bounds = CType(CType(value, IClone).Clone(), IEnvelope)
            End Set
        End Property

        Public Property DeviceFrame As tagRECT Implements IDisplayTransformation.DeviceFrame
            Get
                Return m_frame
            End Get
            Set(value As tagRECT)
                m_frame = value
            End Set
        End Property

        Public Property Resolution As Double Implements IDisplayTransformation.Resolution
            Get
                Return m_resolution
            End Get
            Set(value As Double)
                m_resolution = value
            End Set
        End Property

        Public Property Units As esriUnits Implements IDisplayTransformation.Units
            Get
                Return m_units
            End Get
            Set(value As esriUnits)
                m_units = value
            End Set
        End Property

        Private ReadOnly Property HasFrame As Boolean
            Get
                Return m_frame.right > m_frame.left AndAlso m_frame.bottom > m_frame.top
            End Get
        End Property

        ''' <summary>The visible bounds grown in one direction so that they have the device frame's shape.</summary>
        Public ReadOnly Property FittedBounds As IEnvelope Implements IDisplayTransformation.FittedBounds
            Get
                Dim e = VisibleBounds
                If e.IsEmpty OrElse Not HasFrame OrElse e.Width <= 0 OrElse e.Height <= 0 Then Return e
                Dim fw = m_frame.right - m_frame.left, fh = m_frame.bottom - m_frame.top
                Dim s = Math.Min(fw / e.Width, fh / e.Height)
                Dim c = CType(e, IArea).Centroid
                e.PutCoords(c.X - fw / s / 2, c.Y - fh / s / 2, c.X + fw / s / 2, c.Y + fh / s / 2)
                Return e
            End Get
        End Property

        ''' <summary>Pixels per world unit.</summary>
        Public ReadOnly Property Scale As Double
            Get
                Dim e = FittedBounds
                If e.IsEmpty OrElse e.Width <= 0 OrElse Not HasFrame Then Return 1
                Return (m_frame.right - m_frame.left) / e.Width
            End Get
        End Property

        ''' <summary>A world position in device pixels (fractional).</summary>
        Public Function ToDevice(x As Double, y As Double) As PointF
            Dim e = FittedBounds
            If e.IsEmpty Then Return New PointF(m_frame.left, m_frame.top)
            Dim s = Scale
            Return New PointF(CSng(m_frame.left + (x - e.XMin) * s), CSng(m_frame.top + (e.YMax - y) * s))
        End Function

        Public Function ToMapPoint(x As Integer, y As Integer) As IPoint Implements IDisplayTransformation.ToMapPoint
            Dim e = FittedBounds, s = Scale
            Dim p As New ESRI.ArcGIS.Geometry.Point()
            p.PutCoords(e.XMin + (x - m_frame.left) / s, e.YMax - (y - m_frame.top) / s)
            Return p
        End Function

        Public Sub FromMapPoint(mapPoint As IPoint, ByRef x As Integer, ByRef y As Integer) Implements IDisplayTransformation.FromMapPoint
            Dim d = ToDevice(mapPoint.X, mapPoint.Y)
            x = CInt(Math.Round(d.X)) : y = CInt(Math.Round(d.Y))
        End Sub

        ''' <summary>Device pixels per typographic point: page units scale with the view; other units use the resolution.</summary>
        Public ReadOnly Property PixelsPerPoint As Double
            Get
                Select Case m_units
                    Case esriUnits.esriInches : Return Scale / 72
                    Case esriUnits.esriCentimeters : Return Scale * 2.54 / 72
                    Case esriUnits.esriMillimeters : Return Scale * 25.4 / 72
                    Case esriUnits.esriPoints : Return Scale
                    Case Else : Return m_resolution / 72
                End Select
            End Get
        End Property

        Public Function ToPoints(mapDistance As Double) As Double Implements IDisplayTransformation.ToPoints
            Return mapDistance * Scale / PixelsPerPoint
        End Function

        Public Function FromPoints(points As Double) As Double Implements IDisplayTransformation.FromPoints
            Return points * PixelsPerPoint / Scale
        End Function

        ''' <summary>The angle in degrees the view is turned by (kept; the drawing here is not turned).</summary>
        Public Property Rotation As Double Implements IDisplayTransformation.Rotation
            Get
                Return m_rotation
            End Get
            Set(value As Double)
                m_rotation = value
            End Set
        End Property

        ''' <summary>Flags 8 (to device): the device rectangle of the envelope; flags 4 (to map): the envelope of the
        ''' device rectangle.</summary>
        Public Sub TransformRect(mapRect As IEnvelope, ByRef deviceRect As tagRECT, flags As Integer) Implements IDisplayTransformation.TransformRect
            ' Only the to-device (8) and to-map (4) flags are read. The position (1) and size (2)
            ' bits that the host also takes change nothing here, and to-device wins when both
            ' directions are set.
            If (flags And 8) <> 0 Then
                Dim a = ToDevice(mapRect.XMin, mapRect.YMax), b = ToDevice(mapRect.XMax, mapRect.YMin)
                deviceRect = New tagRECT With {.left = CInt(Math.Round(a.X)), .top = CInt(Math.Round(a.Y)), .right = CInt(Math.Round(b.X)), .bottom = CInt(Math.Round(b.Y))}
            ElseIf (flags And 4) <> 0 Then
                Dim a = ToMapPoint(deviceRect.left, deviceRect.bottom), b = ToMapPoint(deviceRect.right, deviceRect.top)
                mapRect.PutCoords(a.X, a.Y, b.X, b.Y)
            End If
        End Sub

        Public Property ResampleRatio As Integer Implements IOutputRasterSettings.ResampleRatio
            Get
                Return m_resampleRatio
            End Get
            Set(value As Integer)
                m_resampleRatio = value
            End Set
        End Property
    End Class

End Namespace
