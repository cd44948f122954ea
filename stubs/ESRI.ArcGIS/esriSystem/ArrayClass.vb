' Stands in for the host's Array coclass (esriSystem IArray): a list of objects (named ArrayClass only, as System.Array
' takes the plain name).
Namespace ESRI.ArcGIS.esriSystem

    <Serializable>
    Public Class ArrayClass
        Implements IArray

        Private ReadOnly m_items As New List(Of Object)

        Public ReadOnly Property Count As Integer Implements IArray.Count
            Get
                Return m_items.Count
            End Get
        End Property

        Public ReadOnly Property Element(index As Integer) As Object Implements IArray.Element
            Get
                Return m_items(index)
            End Get
        End Property

        Public Sub Add(unk As Object) Implements IArray.Add
            m_items.Add(unk)
        End Sub
    End Class

End Namespace
