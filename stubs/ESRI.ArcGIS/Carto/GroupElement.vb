' Stands in for the host's GroupElement coclass (Carto): elements that move and draw together.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public Class GroupElement
        Inherits FrameElementBase
        Implements IGroupElement

        Private ReadOnly m_children As New List(Of IElement)

        Public Sub AddElement(Element As IElement) Implements IGroupElement.AddElement
            m_children.Add(Element)
        End Sub

        Public ReadOnly Property ElementCount As Integer Implements IGroupElement.ElementCount
            Get
                Return m_children.Count
            End Get
        End Property

        Public ReadOnly Property Element(index As Integer) As IElement Implements IGroupElement.Element
            Get
                Return m_children(index)
            End Get
        End Property

        Public ReadOnly Property Elements As IEnumElement Implements IGroupElement.Elements
            Get
                Return New EnumElement(m_children)
            End Get
        End Property

        Public Sub DeleteElement(Element As IElement) Implements IGroupElement.DeleteElement
            m_children.Remove(Element)
        End Sub

        Public Sub DeleteAllElements() Implements IGroupElement.DeleteAllElements
            m_children.Clear()
        End Sub

        Public Sub ClearElements() Implements IGroupElement.ClearElements
            m_children.Clear()
        End Sub

        ''' <summary>The envelope of the members; setting it moves and scales the members into the new envelope.</summary>
        Public Overrides Property Geometry As IGeometry
            Get
                Return Bounds(Nothing)
            End Get
            Set(value As IGeometry)
                Dim oldE = Bounds(Nothing), newE = value.Envelope
                If oldE.IsEmpty OrElse newE.IsEmpty Then Return
                Dim sx = If(oldE.Width > 0, newE.Width / oldE.Width, 1), sy = If(oldE.Height > 0, newE.Height / oldE.Height, 1)
                For Each c In m_children
                    Dim g = CType(CType(c.Geometry, IClone).Clone(), IGeometry)
                    Dim t = CType(g, ITransform2D)
                    t.Move(newE.XMin - oldE.XMin, newE.YMin - oldE.YMin)
                    If Not TypeOf g Is IPoint Then t.Scale(newE.LowerLeft, sx, sy)
                    c.Geometry = g
                Next
            End Set
        End Property

        Protected Overrides Sub Transform(change As Action(Of ITransform2D))
            For Each c In m_children
                change(CType(c, ITransform2D))
            Next
        End Sub

        Public Overrides Function Bounds(t As DisplayTransformation) As IEnvelope
            Dim e As New Envelope()
            For Each c In m_children
                Dim b = TryCast(c, ElementBase)
                e.Union(If(b Is Nothing, c.Geometry?.Envelope, b.Bounds(t)))
            Next
            Return e
        End Function

        Public Overrides Sub DrawOn(g As Graphics, t As DisplayTransformation)
            Dim e = Bounds(t)
            If Not e.IsEmpty Then TryCast(m_background, SymbolBase)?.DrawOn(g, e, t)
            For Each c In m_children
                TryCast(c, ElementBase)?.DrawOn(g, t)
            Next
            If Not e.IsEmpty Then TryCast(m_border, SymbolBase)?.DrawOn(g, e, t)
        End Sub
    End Class

    <Serializable>
    Public Class GroupElementClass
        Inherits GroupElement
    End Class

End Namespace
