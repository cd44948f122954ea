' Stands in for the vertex-holding part of the host's Polygon, Polyline, Ring and Path coclasses:
' parts of points (IPointCollection, ICurve); length and area come from NetTopologySuite.

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public MustInherit Class PolyBase
        Inherits GeometryBase
        Implements IPointCollection, ICurve

        ''' <summary>Each part is a list of (x, y) pairs.</summary>
        Protected ReadOnly m_parts As New List(Of List(Of Double()))

        ''' <summary>The parts' coordinates, for drawing.</summary>
        Public Function PartCoordinates() As List(Of Double()())
            Return m_parts.Select(Function(p) p.ToArray()).ToList()
        End Function

        Friend Sub AddPart(coords As IEnumerable(Of NG.Coordinate), clockwise As Boolean?)
            Dim arr = coords.ToArray()
            If clockwise.HasValue AndAlso arr.Length > 3 AndAlso NetTopologySuite.Algorithm.Orientation.IsCCW(arr) = clockwise.Value Then Array.Reverse(arr)
            m_parts.Add(arr.Select(Function(c) New Double() {c.X, c.Y}).ToList())
        End Sub

        Friend Sub AddPartFrom(other As PolyBase)
            For Each p In other.m_parts
                m_parts.Add(p.Select(Function(c) CType(c.Clone(), Double())).ToList())
            Next
        End Sub

        Protected Shared Function Coords(part As List(Of Double()), close As Boolean) As NG.Coordinate()
            Dim list = part.Select(Function(c) New NG.Coordinate(c(0), c(1))).ToList()
            If close AndAlso list.Count > 0 AndAlso Not list(0).Equals2D(list(list.Count - 1)) Then list.Add(list(0).Copy())
            Return list.ToArray()
        End Function

        Private Function Locate(i As Integer, ByRef part As Integer) As Integer
            For part = 0 To m_parts.Count - 1
                If i < m_parts(part).Count Then Return i
                i -= m_parts(part).Count
            Next
            Throw New ArgumentOutOfRangeException(NameOf(i))
        End Function

        Public ReadOnly Property PointCount As Integer Implements IPointCollection.PointCount
            Get
                Return m_parts.Sum(Function(p) p.Count)
            End Get
        End Property

        Public ReadOnly Property Point(i As Integer) As IPoint Implements IPointCollection.Point
            Get
                Dim part As Integer
                Dim c = m_parts(part)(Locate(i, part))
                Dim result As New Point()
                result.PutCoords(c(0), c(1))
                Return result
            End Get
        End Property

        ''' <summary>Adds the point to the last part (a new part when there is none), before or after the given index if one is given.</summary>
        Public Sub AddPoint(inPoint As IPoint, Optional ByRef before As Object = Nothing, Optional ByRef after As Object = Nothing) Implements IPointCollection.AddPoint
            If m_parts.Count = 0 Then m_parts.Add(New List(Of Double()))
            ' Only the point's X and Y are taken, so any Z or M value that a Z- or M-aware
            ' ArcObjects geometry would keep with the vertex is dropped.
            Dim c = New Double() {inPoint.X, inPoint.Y}
            If before IsNot Nothing AndAlso Not TypeOf before Is System.Reflection.Missing Then
                Dim part As Integer, j = Locate(CInt(before), part)
                m_parts(part).Insert(j, c)
            ElseIf after IsNot Nothing AndAlso Not TypeOf after Is System.Reflection.Missing Then
                Dim part As Integer, j = Locate(CInt(after), part)
                m_parts(part).Insert(j + 1, c)
            Else
                m_parts(m_parts.Count - 1).Add(c)
            End If
        End Sub

        Public Sub UpdatePoint(i As Integer, p As IPoint) Implements IPointCollection.UpdatePoint
            Dim part As Integer, j = Locate(i, part)
            m_parts(part)(j) = New Double() {p.X, p.Y}
        End Sub

        Public ReadOnly Property Length As Double Implements ICurve.Length
            Get
                Return If(IsEmpty, 0, m_parts.Sum(Function(p) Factory.CreateLineString(Coords(p, TypeOf Me Is Polygon OrElse TypeOf Me Is Ring)).Length))
            End Get
        End Property

        ''' <summary>On an empty line, setting the from point and then the to point adds them as its two vertices.</summary>
        Public Property FromPoint As IPoint Implements ICurve.FromPoint
            Get
                Return Point(0)
            End Get
            Set(value As IPoint)
                If PointCount = 0 Then AddPoint(value) Else UpdatePoint(0, value)
            End Set
        End Property

        Public Property ToPoint As IPoint Implements ICurve.ToPoint
            Get
                Return Point(PointCount - 1)
            End Get
            Set(value As IPoint)
                If PointCount < 2 Then AddPoint(value) Else UpdatePoint(PointCount - 1, value)
            End Set
        End Property

        Public ReadOnly Property IsClosed As Boolean Implements ICurve.IsClosed
            Get
                Return m_parts.Count > 0 AndAlso m_parts.All(Function(p) p.Count > 2 AndAlso p(0)(0) = p(p.Count - 1)(0) AndAlso p(0)(1) = p(p.Count - 1)(1))
            End Get
        End Property

        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return PointCount = 0
            End Get
        End Property

        Public Overrides Sub SetEmpty()
            m_parts.Clear()
        End Sub

        ''' <summary>Closes each part by repeating its first point.</summary>
        Public Sub Close()
            For Each p In m_parts
                If p.Count > 0 AndAlso (p(0)(0) <> p(p.Count - 1)(0) OrElse p(0)(1) <> p(p.Count - 1)(1)) Then p.Add(CType(p(0).Clone(), Double()))
            Next
        End Sub

        Protected Overrides Sub MapCoords(f As Func(Of Double(), Double()))
            For Each p In m_parts
                For i = 0 To p.Count - 1
                    p(i) = f(p(i))
                Next
            Next
        End Sub

        Protected Overrides Sub CopyFrom(src As GeometryBase)
            m_parts.Clear()
            AddPartFrom(CType(src, PolyBase))
        End Sub
    End Class

End Namespace
