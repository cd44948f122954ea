' Stands in for the host's UnknownCoordinateSystem coclass (Geometry ISpatialReference): a spatial reference whose
' system is not known, with its coordinate domain.
Namespace ESRI.ArcGIS.Geometry

    <Serializable>
    Public Class UnknownCoordinateSystem
        Implements ISpatialReference

        Private m_name As String = "Unknown"
        Private m_xMin As Double = -2147483645, m_xMax As Double = 2147483645
        Private m_yMin As Double = -2147483645, m_yMax As Double = 2147483645

        Public Property Name As String Implements ISpatialReference.Name
            Get
                Return m_name
            End Get
            Set(value As String)
                m_name = value
            End Set
        End Property

        Public Sub GetDomain(ByRef XMin As Double, ByRef XMax As Double, ByRef YMin As Double, ByRef YMax As Double) Implements ISpatialReference.GetDomain
            XMin = m_xMin : XMax = m_xMax : YMin = m_yMin : YMax = m_yMax
        End Sub
    End Class

End Namespace
