' Stands in for what the host's graphic elements share (Carto IElement, IElementProperties, IBoundsProperties, IClone,
' and Geometry ITransform2D: an element moves, scales and turns with its geometry).
Namespace ESRI.ArcGIS.Carto

    <Serializable>
    Public MustInherit Class ElementBase
        Implements IElement, IElementProperties, IBoundsProperties, IClone, ITransform2D

        Protected m_geometry As IGeometry
        Private m_locked As Boolean
        Private m_name As String = ""
        Private m_type As String = ""
        Private m_customProperty As Object
        Private m_autoTransform As Boolean = True
        Private m_fixedAspectRatio As Boolean

        ''' <summary>Draws the element through the transformation (page or map units to pixels).</summary>
        Public MustOverride Sub DrawOn(g As Graphics, t As DisplayTransformation)

        Public Overridable Property Geometry As IGeometry Implements IElement.Geometry
            Get
                Return m_geometry
            End Get
            Set(value As IGeometry)
                m_geometry = value
            End Set
        End Property

        Public Property Locked As Boolean Implements IElement.Locked
            Get
                Return m_locked
            End Get
            Set(value As Boolean)
                m_locked = value
            End Set
        End Property

        ''' <summary>Draws on the display's device context when it has one.</summary>
        Public Sub Draw(Display As IDisplay, trackCancel As Object) Implements IElement.Draw
            If Display Is Nothing OrElse Display.hDC = 0 Then Return
            Using g = Graphics.FromHdc(New IntPtr(Display.hDC))
                DrawOn(g, CType(Display.DisplayTransformation, DisplayTransformation))
            End Using
        End Sub

        ''' <summary>The element's extent in the units of its geometry.</summary>
        Public Overridable Function Bounds(t As DisplayTransformation) As IEnvelope
            Return If(Geometry Is Nothing, New Envelope(), Geometry.Envelope)
        End Function

        Public Sub QueryBounds(Display As IDisplay, outBounds As IEnvelope) Implements IElement.QueryBounds
            Dim b = Bounds(If(Display Is Nothing, Nothing, TryCast(Display.DisplayTransformation, DisplayTransformation)))
            If b.IsEmpty Then outBounds.SetEmpty() Else outBounds.PutCoords(b.XMin, b.YMin, b.XMax, b.YMax)
        End Sub

        Public Function HitTest(x As Double, y As Double, Tolerance As Double) As Boolean Implements IElement.HitTest
            Dim b = Bounds(Nothing)
            Return Not b.IsEmpty AndAlso x >= b.XMin - Tolerance AndAlso x <= b.XMax + Tolerance AndAlso y >= b.YMin - Tolerance AndAlso y <= b.YMax + Tolerance
        End Function

        Public Overridable Property Name As String Implements IElementProperties.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Property Type As String Implements IElementProperties.Type
            Get
                Return m_type
            End Get
            Set(value As String)
                m_type = value
            End Set
        End Property

        Public Property CustomProperty As Object Implements IElementProperties.CustomProperty
            Get
                Return m_customProperty
            End Get
            Set(value As Object)
                m_customProperty = value
            End Set
        End Property

        Public Property AutoTransform As Boolean Implements IElementProperties.AutoTransform
            Get
                Return m_autoTransform
            End Get
            Set(value As Boolean)
                m_autoTransform = value
            End Set
        End Property

        Public Property FixedAspectRatio As Boolean Implements IBoundsProperties.FixedAspectRatio
            Get
                Return m_fixedAspectRatio
            End Get
            Set(value As Boolean)
                m_fixedAspectRatio = value
            End Set
        End Property

        Public Overridable ReadOnly Property FixedSize As Boolean Implements IBoundsProperties.FixedSize
            Get
                Return False
            End Get
        End Property

        ''' <summary>Transforms a copy of the geometry and sets it (a group transforms its members).</summary>
        Protected Overridable Sub Transform(change As Action(Of ITransform2D))
            If Geometry Is Nothing Then Return
            Dim g = CType(CType(Geometry, IClone).Clone(), IGeometry)
            change(CType(g, ITransform2D))
            Geometry = g
        End Sub

        Public Sub Move(dx As Double, dy As Double) Implements ITransform2D.Move
            Transform(Sub(t) t.Move(dx, dy))
        End Sub

        Public Sub Scale(Origin As IPoint, sx As Double, sy As Double) Implements ITransform2D.Scale
            Transform(Sub(t) t.Scale(Origin, sx, sy))
        End Sub

        Public Sub Rotate(Origin As IPoint, rotationAngle As Double) Implements ITransform2D.Rotate
            Transform(Sub(t) t.Rotate(Origin, rotationAngle))
        End Sub

        Public Function Clone() As IClone Implements IClone.Clone
            Return ObjectCopy.DeepCopy(Me)
        End Function

        ''' <summary>Takes over every field of an element of the same class.</summary>
        Public Sub Assign(src As IClone) Implements IClone.Assign
            Dim copy = ObjectCopy.DeepCopy(src)
            Dim t = Me.GetType()
            While t IsNot Nothing AndAlso t IsNot GetType(Object)
                For Each f In t.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.DeclaredOnly)
                    If Not f.IsInitOnly Then f.SetValue(Me, f.GetValue(copy))
                Next
                t = t.BaseType
            End While
        End Sub

        Public Function IsEqual(other As IClone) As Boolean Implements IClone.IsEqual
            Return other Is Me
        End Function

        Public Function IsIdentical(other As IClone) As Boolean Implements IClone.IsIdentical
            Return other Is Me
        End Function
    End Class

End Namespace
