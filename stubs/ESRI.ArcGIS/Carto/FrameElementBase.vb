' Stands in for what the host's frame elements (MapFrame, and a GroupElement as a frame) share (Carto IFrameElement):
' draft mode, border and background as set; the framed object, none unless the element has one.
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public MustInherit Class FrameElementBase
        Inherits ElementBase
        Implements IFrameElement

        Protected m_draftMode As Boolean
        Protected m_border, m_background As Object

        Public Overridable ReadOnly Property [Object] As Object Implements IFrameElement.Object
            Get
                Return Nothing
            End Get
        End Property

        Public Property DraftMode As Boolean Implements IFrameElement.DraftMode
            Get
                Return m_draftMode
            End Get
            Set(value As Boolean)
                m_draftMode = value
            End Set
        End Property

        ''' <summary>A line symbol drawn round the frame (Nothing for none).</summary>
        Public Property Border As Object Implements IFrameElement.Border
            Get
                Return m_border
            End Get
            Set(value As Object)
                m_border = value
            End Set
        End Property

        ''' <summary>A fill symbol drawn behind the frame's content (Nothing for none).</summary>
        Public Property Background As Object Implements IFrameElement.Background
            Get
                Return m_background
            End Get
            Set(value As Object)
                m_background = value
            End Set
        End Property
    End Class

End Namespace
