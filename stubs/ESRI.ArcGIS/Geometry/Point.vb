' Stands in for the host's Point coclass (Geometry).

Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class Point
        Inherits GeometryBase
        Implements IPoint

        ''' <summary>
        ''' Only X and Y are kept; the Z, M and ID values of an ArcObjects point have no place here,
        ''' though a new point starts empty as it does there.
        ''' </summary>
        Private m_x As Double = Double.NaN
        Private m_y As Double = Double.NaN

        Public Property X As Double Implements IPoint.X
            Get
                Return m_x
            End Get
            Set(value As Double)
                m_x = value
            End Set
        End Property

        Public Property Y As Double Implements IPoint.Y
            Get
                Return m_y
            End Get
            Set(value As Double)
                m_y = value
            End Set
        End Property

        Public Sub PutCoords(x As Double, y As Double) Implements IPoint.PutCoords
            m_x = x : m_y = y
        End Sub

        Public Sub QueryCoords(ByRef x As Double, ByRef y As Double) Implements IPoint.QueryCoords
            x = m_x : y = m_y
        End Sub

        Public Overrides ReadOnly Property GeometryType As esriGeometryType
            Get
                Return esriGeometryType.esriGeometryPoint
            End Get
        End Property

        Public Overrides ReadOnly Property IsEmpty As Boolean
            Get
                Return Double.IsNaN(m_x) OrElse Double.IsNaN(m_y)
            End Get
        End Property

        Public Overrides Sub SetEmpty()
            m_x = Double.NaN : m_y = Double.NaN
        End Sub

        Public Overrides Function ToNts() As NG.Geometry
            If IsEmpty Then Return Factory.CreatePoint()
            Return Factory.CreatePoint(New NG.Coordinate(m_x, m_y))
        End Function

        Protected Overrides Sub MapCoords(f As Func(Of Double(), Double()))
            If IsEmpty Then Return
            Dim c = f({m_x, m_y})
            m_x = c(0) : m_y = c(1)
        End Sub

        Protected Overrides Sub CopyFrom(src As GeometryBase)
            Dim p = CType(src, Point)
            m_x = p.m_x : m_y = p.m_y
        End Sub
    End Class

    <Serializable>
    Public Class PointClass
        Inherits Point
    End Class

End Namespace
