' Stands in for what the host's layers share (Carto ILayer, ILayerExtensions, ILayerGeneralProperties).
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public MustInherit Class LayerBase
        Implements ILayer, ILayerExtensions, ILayerGeneralProperties

        Private m_name As String = ""
        Private m_visible As Boolean = True
        Private m_minScale, m_maxScale As Double
        Private m_description As String = ""
        Private ReadOnly m_extensions As New List(Of Object)

        ''' <summary>Draws the layer's content through the transformation.</summary>
        Public MustOverride Sub DrawOn(g As Graphics, t As DisplayTransformation)
        Public MustOverride ReadOnly Property Valid As Boolean Implements ILayer.Valid
        Public MustOverride ReadOnly Property AreaOfInterest As IEnvelope Implements ILayer.AreaOfInterest

        Public Property Name As String Implements ILayer.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Property Visible As Boolean Implements ILayer.Visible
            Get
                Return m_visible
            End Get
            Set(value As Boolean)
                m_visible = value
            End Set
        End Property

        Public Property MinimumScale As Double Implements ILayer.MinimumScale
            Get
                Return m_minScale
            End Get
            Set(value As Double)
                m_minScale = value
            End Set
        End Property

        Public Property MaximumScale As Double Implements ILayer.MaximumScale
            Get
                Return m_maxScale
            End Get
            Set(value As Double)
                m_maxScale = value
            End Set
        End Property

        Public Property LayerDescription As String Implements ILayerGeneralProperties.LayerDescription
            Get
                Return m_description
            End Get
            Set(value As String)
                m_description = value
            End Set
        End Property

        Public ReadOnly Property ExtensionCount As Integer Implements ILayerExtensions.ExtensionCount
            Get
                Return m_extensions.Count
            End Get
        End Property

        Public ReadOnly Property Extension(index As Integer) As Object Implements ILayerExtensions.Extension
            Get
                Return m_extensions(index)
            End Get
        End Property

        Public Sub AddExtension(ext As Object) Implements ILayerExtensions.AddExtension
            m_extensions.Add(ext)
        End Sub

        Public Sub RemoveExtension(index As Integer) Implements ILayerExtensions.RemoveExtension
            m_extensions.RemoveAt(index)
        End Sub
    End Class

End Namespace
