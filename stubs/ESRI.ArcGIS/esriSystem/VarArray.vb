' Stands in for the host's VarArray coclass (esriSystem IVarArray, IVariantArray): a list of values.
Namespace ESRI.ArcGIS.esriSystem

    <Serializable>
    Public Class VarArray
        Implements IVarArray, IVariantArray

        Private ReadOnly m_items As New List(Of Object)

        Public ReadOnly Property Count As Integer Implements IVarArray.Count
            Get
                Return m_items.Count
            End Get
        End Property

        Public ReadOnly Property Element(index As Integer) As Object Implements IVarArray.Element
            Get
                Return m_items(index)
            End Get
        End Property

        Public Sub Add(element As Object) Implements IVarArray.Add, IVariantArray.Add
            m_items.Add(element)
        End Sub

        Public Sub Insert(index As Integer, element As Object) Implements IVarArray.Insert
            m_items.Insert(index, element)
        End Sub

        Public Sub Remove(index As Integer) Implements IVarArray.Remove
            m_items.RemoveAt(index)
        End Sub

        Public Sub RemoveAll() Implements IVarArray.RemoveAll
            m_items.Clear()
        End Sub
    End Class

    <Serializable>
    Public Class VarArrayClass
        Inherits VarArray
    End Class

End Namespace
