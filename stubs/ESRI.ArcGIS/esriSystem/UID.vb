' Stands in for the host's UID coclass (esriSystem): a class identifier held as a "{GUID}" or ProgID string.
Namespace ESRI.ArcGIS.esriSystem

    <Serializable>
    Public Class UID
        Implements IUID

        Private m_value As String = ""
        Private m_subType As Integer

        Public Property Value As Object Implements IUID.Value
            Get
                Return m_value
            End Get
            Set(v As Object)
                m_value = CStr(v)
            End Set
        End Property

        Public Property SubType As Integer Implements IUID.SubType
            Get
                Return m_subType
            End Get
            Set(v As Integer)
                m_subType = v
            End Set
        End Property

        ''' <summary>Gives this UID a new unique "{GUID}" value.</summary>
        Public Sub Generate() Implements IUID.Generate
            m_value = Guid.NewGuid().ToString("B").ToUpperInvariant()
        End Sub
    End Class

    <Serializable>
    Public Class UIDClass
        Inherits UID
    End Class

End Namespace
