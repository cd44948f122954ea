' Stands in for the host's GroupLayer coclass (Carto): layers held together.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class GroupLayer
        Inherits LayerBase
        Implements IGroupLayer, ICompositeLayer

        Private ReadOnly m_layers As New List(Of ILayer)
        Private m_expanded As Boolean

        Public Sub New()
            Name = "New Group Layer"
        End Sub

        Public Sub Add(Layer As ILayer) Implements IGroupLayer.Add
            m_layers.Insert(0, Layer)
        End Sub

        ''' <summary>Puts the layer at the index among the group's layers (0 on top).</summary>
        Friend Sub InsertAt(index As Integer, Layer As ILayer)
            m_layers.Insert(Math.Max(0, Math.Min(index, m_layers.Count)), Layer)
        End Sub

        Public Sub Delete(Layer As ILayer) Implements IGroupLayer.Delete
            m_layers.Remove(Layer)
        End Sub

        Public Sub Clear() Implements IGroupLayer.Clear
            m_layers.Clear()
        End Sub

        Public Property Expanded As Boolean Implements IGroupLayer.Expanded
            Get
                Return m_expanded
            End Get
            Set(value As Boolean)
                m_expanded = value
            End Set
        End Property

        Public ReadOnly Property Count As Integer Implements ICompositeLayer.Count
            Get
                Return m_layers.Count
            End Get
        End Property

        Public ReadOnly Property Layer(index As Integer) As ILayer Implements ICompositeLayer.Layer
            Get
                Return m_layers(index)
            End Get
        End Property

        Public Overrides ReadOnly Property Valid As Boolean
            Get
                Return m_layers.All(Function(l) l.Valid)
            End Get
        End Property

        Public Overrides ReadOnly Property AreaOfInterest As IEnvelope
            Get
                Dim e As New Envelope()
                For Each l In m_layers
                    e.Union(l.AreaOfInterest)
                Next
                Return e
            End Get
        End Property

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            For i = m_layers.Count - 1 To 0 Step -1
                Dim l = TryCast(m_layers(i), LayerBase)
                ' Only Visible is checked, so MinimumScale and MaximumScale never hide a layer
                ' here, whereas ArcObjects leaves out a layer whose scale range excludes the
                ' current map scale.
                If l IsNot Nothing AndAlso l.Visible Then l.DrawOn(g, t)
            Next
        End Sub
    End Class

    <Serializable>
    Public Class GroupLayerClass
        Inherits GroupLayer
    End Class

End Namespace
