' Stands in for the host's ObjectCopy coclass (esriSystem): a deep copy of any persistable object.

Namespace ESRI.ArcGIS.esriSystem

    Public Class ObjectCopy
        Implements IObjectCopy

        ''' <summary>Deep copy by a BinaryFormatter round trip; every data-holding stand-in class is Serializable.</summary>
        Public Shared Function DeepCopy(Of T)(value As T) As T
            If value Is Nothing Then Return Nothing
            Dim f As New BinaryFormatter()
            Using ms As New MemoryStream()
                f.Serialize(ms, value)
                ms.Position = 0
                Return CType(f.Deserialize(ms), T)
            End Using
        End Function

        Public Function Copy(pInObject As Object) As Object Implements IObjectCopy.Copy
            Return DeepCopy(pInObject)
        End Function

        ''' <summary>Copies the state of the source onto the target where the target can take it (IClone.Assign).</summary>
        Public Sub Overwrite(pInObject As Object, ByRef pOverwriteObject As Object) Implements IObjectCopy.Overwrite
            Dim target = TryCast(pOverwriteObject, IClone)
            If target IsNot Nothing AndAlso TypeOf pInObject Is IClone Then
                target.Assign(CType(pInObject, IClone))
            Else
                pOverwriteObject = DeepCopy(pInObject)
            End If
        End Sub
    End Class

    Public Class ObjectCopyClass
        Inherits ObjectCopy
    End Class

End Namespace
