' Stands in for the host's variant stream (esriSystem IVariantStream): values written and read back in order.
Namespace ESRI.ArcGIS.esriSystem

    <Serializable>
    Public Class VariantStream
        Implements IVariantStream

        Private ReadOnly m_items As New List(Of Object)
        Private m_position As Integer

        Public Sub Write(value As Object) Implements IVariantStream.Write
            m_items.Add(value)
        End Sub

        Public Function Read() As Object Implements IVariantStream.Read
            If m_position >= m_items.Count Then Throw New COMException("End of stream", &H80004005)
            m_position += 1
            Return m_items(m_position - 1)
        End Function

        ''' <summary>Puts the read position back at the start (the host does this before Load).</summary>
        Public Sub Rewind()
            m_position = 0
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_items.Count
            End Get
        End Property
    End Class

End Namespace
