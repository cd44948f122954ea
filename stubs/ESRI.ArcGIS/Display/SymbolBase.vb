' Stands in for the drawing the host's symbols do (ISymbol): a symbol draws a geometry with System.Drawing
' through a display transformation.

Namespace ESRI.ArcGIS.Display

    ''' <summary>
    ''' Base of the stub symbols. SetupDC keeps a handle and a transformation, Draw opens a Graphics
    ''' on that handle and hands it to the subclass's DrawOn, and PathOf turns geometries into
    ''' device-pixel paths for those subclasses.
    ''' </summary>
    <Serializable>
    Public MustInherit Class SymbolBase
        Implements ISymbol, IClone

        <NonSerialized> Private m_hDC As IntPtr
        <NonSerialized> Private m_transformation As ITransformation

        ''' <summary>Draws the geometry on a Graphics through the transformation.</summary>
        Public MustOverride Sub DrawOn(g As Graphics, geometry As IGeometry, t As DisplayTransformation)

        Public Sub SetupDC(hDC As IntPtr, Transformation As ITransformation) Implements ISymbol.SetupDC
            m_hDC = hDC : m_transformation = Transformation
        End Sub

        Public Sub Draw(Geometry As IGeometry) Implements ISymbol.Draw
            If m_hDC = IntPtr.Zero OrElse Geometry Is Nothing Then Return
            Using g = Graphics.FromHdc(m_hDC)
                DrawOn(g, Geometry, TryCast(m_transformation, DisplayTransformation))
            End Using
        End Sub

        Public Sub ResetDC() Implements ISymbol.ResetDC
            m_hDC = IntPtr.Zero : m_transformation = Nothing
        End Sub

        ''' <summary>The outline of a geometry in device pixels (polygons, rings and envelopes closed).</summary>
        Public Shared Function PathOf(geometry As IGeometry, t As DisplayTransformation) As GraphicsPath
            Dim path As New GraphicsPath(FillMode.Alternate)
            If geometry Is Nothing OrElse geometry.IsEmpty Then Return path
            If TypeOf geometry Is IEnvelope Then
                Dim e = CType(geometry, IEnvelope)
                path.AddPolygon({t.ToDevice(e.XMin, e.YMax), t.ToDevice(e.XMax, e.YMax), t.ToDevice(e.XMax, e.YMin), t.ToDevice(e.XMin, e.YMin)})
            ElseIf TypeOf geometry Is PolyBase Then
                Dim closed = TypeOf geometry Is IPolygon OrElse TypeOf geometry Is IRing
                For Each part In CType(geometry, PolyBase).PartCoordinates()
                    If part.Length < 2 Then Continue For
                    Dim pts = part.Select(Function(c) t.ToDevice(c(0), c(1))).ToArray()
                    If closed Then
                        path.AddPolygon(pts)
                    Else
                        path.StartFigure()
                        path.AddLines(pts)
                    End If
                Next
            ElseIf TypeOf geometry Is IPoint Then
                Dim p = CType(geometry, IPoint)
                Dim d = t.ToDevice(p.X, p.Y)
                path.AddEllipse(d.X - 2, d.Y - 2, 4, 4)
            End If
            Return path
        End Function

        Public Function Clone() As IClone Implements IClone.Clone
            Return ObjectCopy.DeepCopy(Me)
        End Function

        Public Sub Assign(src As IClone) Implements IClone.Assign
            For Each f In Me.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
                If f.DeclaringType IsNot GetType(SymbolBase) Then f.SetValue(Me, f.GetValue(ObjectCopy.DeepCopy(src)))
            Next
        End Sub

        Public Function IsEqual(other As IClone) As Boolean Implements IClone.IsEqual
            If other Is Nothing OrElse other.GetType() IsNot Me.GetType() Then Return False
            Using a As New IO.MemoryStream(), b As New IO.MemoryStream()
                Dim f As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                f.Serialize(a, Me) : f.Serialize(b, other)
                Return a.ToArray().SequenceEqual(b.ToArray())
            End Using
        End Function

        Public Function IsIdentical(other As IClone) As Boolean Implements IClone.IsIdentical
            Return other Is Me
        End Function
    End Class

End Namespace
