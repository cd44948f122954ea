' Stands in for the host's MapFrame coclass (Carto): a frame on the page that shows a map.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class MapFrame
        Inherits FrameElementBase
        Implements IMapFrame

        Private m_map As IMap
        Private m_extentType As esriExtentTypeEnum = esriExtentTypeEnum.esriExtentDefault

        Public Sub New()
            m_border = New SimpleLineSymbol()
            m_background = New SimpleFillSymbol() With {.Color = RgbColor.FromRgb(255, 255, 255), .Outline = Nothing}
        End Sub

        Public Property Map As IMap Implements IMapFrame.Map
            Get
                Return m_map
            End Get
            Set(value As IMap)
                m_map = value
                FitMap()
            End Set
        End Property

        ''' <summary>A data frame's element name is its map's name: setting either sets both.</summary>
        Public Overrides Property Name As String
            Get
                Return If(m_map Is Nothing, MyBase.Name, m_map.Name)
            End Get
            Set(value As String)
                MyBase.Name = value
                If m_map IsNot Nothing Then m_map.Name = value
            End Set
        End Property

        ''' <summary>The frame's envelope on the page (page units, taken as inches).</summary>
        Public Overrides Property Geometry As IGeometry
            Get
                Return MyBase.Geometry
            End Get
            Set(value As IGeometry)
                MyBase.Geometry = If(value Is Nothing, Nothing, value.Envelope)
                FitMap()
            End Set
        End Property

        Private Sub FitMap()
            Dim m = TryCast(m_map, Map)
            If m IsNot Nothing AndAlso m_geometry IsNot Nothing AndAlso Not m_geometry.IsEmpty Then
                Dim e = m_geometry.Envelope
                m.SetFrameSize(e.Width, e.Height)
            End If
        End Sub

        Public ReadOnly Property MapBounds As IEnvelope Implements IMapFrame.MapBounds
            Get
                Return If(m_map Is Nothing, New Envelope(), CType(m_map, IActiveView).Extent)
            End Get
        End Property

        ''' <summary>
        ''' The extent type is only stored, and nothing in this class reads it, so resizing the
        ''' frame never holds the map's extent or scale fixed. The host's frame keeps a fixed extent
        ''' or a fixed scale when set to one.
        ''' </summary>
        Public Property ExtentType As esriExtentTypeEnum Implements IMapFrame.ExtentType
            Get
                Return m_extentType
            End Get
            Set(value As esriExtentTypeEnum)
                m_extentType = value
            End Set
        End Property

        Public Property MapScale As Double Implements IMapFrame.MapScale
            Get
                Return If(m_map Is Nothing, 0, m_map.MapScale)
            End Get
            Set(value As Double)
                If m_map IsNot Nothing Then m_map.MapScale = value
            End Set
        End Property

        Public Overrides ReadOnly Property [Object] As Object
            Get
                Return m_map
            End Get
        End Property

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            If m_geometry Is Nothing OrElse m_geometry.IsEmpty Then Return
            Dim e = m_geometry.Envelope
            Dim a = t.ToDevice(e.XMin, e.YMax), b = t.ToDevice(e.XMax, e.YMin)
            Dim rect = Rectangle.Round(RectangleF.FromLTRB(a.X, a.Y, b.X, b.Y))
            TryCast(m_background, SymbolBase)?.DrawOn(g, e, t)
            Dim m = TryCast(m_map, Map)
            If m IsNot Nothing AndAlso Not m_draftMode AndAlso rect.Width > 0 AndAlso rect.Height > 0 Then
                Dim state = g.Save()
                g.SetClip(rect)
                m.DrawOn(g, rect)
                g.Restore(state)
            ElseIf m_draftMode Then
                Using f As New Font("Arial", 9)
                    g.DrawString(If(m_map Is Nothing, "", m_map.Name), f, Brushes.Gray, a)
                End Using
            End If
            TryCast(m_border, SymbolBase)?.DrawOn(g, e, t)
        End Sub
    End Class

    <Serializable>
    Public Class MapFrameClass
        Inherits MapFrame
    End Class

End Namespace
