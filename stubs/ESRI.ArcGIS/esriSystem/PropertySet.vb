' Stands in for the host's PropertySet coclass (esriSystem): named values kept in insertion order.
Namespace ESRI.ArcGIS.esriSystem

    <Serializable>
    Public Class PropertySet
        Implements IPropertySet, IClone, stdole.IUnknown

        Private ReadOnly m_names As New List(Of String)
        Private ReadOnly m_values As New List(Of Object)

        Private Function IndexOf(name As String) As Integer
            Return m_names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public ReadOnly Property Count As Integer Implements IPropertySet.Count
            Get
                Return m_names.Count
            End Get
        End Property

        Public Sub SetProperty(name As String, value As Object) Implements IPropertySet.SetProperty
            Dim i = IndexOf(name)
            If i < 0 Then
                m_names.Add(name)
                m_values.Add(value)
            Else
                m_values(i) = value
            End If
        End Sub

        ''' <summary>Raises when the name is not in the set, as the host does.</summary>
        Public Function GetProperty(name As String) As Object Implements IPropertySet.GetProperty
            Dim i = IndexOf(name)
            If i < 0 Then Throw New COMException("Property not found: " & name, &H80004005)
            Return m_values(i)
        End Function

        Public Sub GetAllProperties(ByRef names As Object, ByRef values As Object) Implements IPropertySet.GetAllProperties
            names = m_names.Cast(Of Object).ToArray()
            values = m_values.ToArray()
        End Sub

        Public Sub SetProperties(names As Object, values As Object) Implements IPropertySet.SetProperties
            Dim n = CType(names, Array), v = CType(values, Array)
            For i = 0 To n.Length - 1
                SetProperty(CStr(n.GetValue(i)), v.GetValue(i))
            Next
        End Sub

        Public Sub GetProperties(names As Object, ByRef values As Object) Implements IPropertySet.GetProperties
            Dim n = CType(names, Array)
            Dim result(n.Length - 1) As Object
            For i = 0 To n.Length - 1
                result(i) = GetProperty(CStr(n.GetValue(i)))
            Next
            values = result
        End Sub

        Public Sub RemoveProperty(name As String) Implements IPropertySet.RemoveProperty
            Dim i = IndexOf(name)
            If i < 0 Then Throw New COMException("Property not found: " & name, &H80004005)
            m_names.RemoveAt(i)
            m_values.RemoveAt(i)
        End Sub

        Public Function IsEqual(other As IPropertySet) As Boolean Implements IPropertySet.IsEqual
            If other Is Nothing OrElse other.Count <> Count Then Return False
            For i = 0 To m_names.Count - 1
                Try
                    If Not Object.Equals(other.GetProperty(m_names(i)), m_values(i)) Then Return False
                Catch ex As COMException
                    Return False
                End Try
            Next
            Return True
        End Function

        Public Function Clone() As IClone Implements IClone.Clone
            ' Clone and Assign copy by a BinaryFormatter round trip, so a value that is not
            ' Serializable makes them throw; the host's PropertySet is a COM object and does not
            ' copy through .NET serialization.
            Return ObjectCopy.DeepCopy(Me)
        End Function

        Public Sub Assign(src As IClone) Implements IClone.Assign
            Dim s = CType(ObjectCopy.DeepCopy(src), PropertySet)
            m_names.Clear() : m_names.AddRange(s.m_names)
            m_values.Clear() : m_values.AddRange(s.m_values)
        End Sub

        Public Function IsEqualClone(other As IClone) As Boolean Implements IClone.IsEqual
            Return IsEqual(TryCast(other, IPropertySet))
        End Function

        Public Function IsIdentical(other As IClone) As Boolean Implements IClone.IsIdentical
            Return other Is Me
        End Function
    End Class

    <Serializable>
    Public Class PropertySetClass
        Inherits PropertySet
    End Class

End Namespace
