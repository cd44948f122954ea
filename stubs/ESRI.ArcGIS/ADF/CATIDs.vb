' Stands in for the host SDK's component categories (ADF.CATIDs): each records the class GUIDs registered in it,
' parsed from the registry key "HKEY_CLASSES_ROOT\CLSID\{guid}" that registration passes.
Namespace ESRI.ArcGIS.ADF.CATIDs

    ''' <summary>The registered class GUIDs of every category, by category name.</summary>
    Public NotInheritable Class ComponentCategories
        Private Shared ReadOnly s_members As New Dictionary(Of String, List(Of Guid))(StringComparer.OrdinalIgnoreCase)

        Private Shared Function ParseKey(regKey As String) As Guid
            Dim i = regKey.LastIndexOf("{"c)
            Return Guid.Parse(regKey.Substring(i))
        End Function

        Public Shared Sub Add(category As String, regKey As String)
            SyncLock s_members
                If Not s_members.ContainsKey(category) Then s_members(category) = New List(Of Guid)
                Dim g = ParseKey(regKey)
                If Not s_members(category).Contains(g) Then s_members(category).Add(g)
            End SyncLock
        End Sub

        Public Shared Sub Remove(category As String, regKey As String)
            SyncLock s_members
                If s_members.ContainsKey(category) Then s_members(category).Remove(ParseKey(regKey))
            End SyncLock
        End Sub

        ''' <summary>The class GUIDs registered in the category, in registration order.</summary>
        Public Shared Function Members(category As String) As IList(Of Guid)
            SyncLock s_members
                Return If(s_members.ContainsKey(category), s_members(category).ToList(), New List(Of Guid))
            End SyncLock
        End Function
    End Class

    Public NotInheritable Class MxCommandBars
        Public Shared Sub Register(regKey As String)
            ComponentCategories.Add(NameOf(MxCommandBars), regKey)
        End Sub

        Public Shared Sub Unregister(regKey As String)
            ComponentCategories.Remove(NameOf(MxCommandBars), regKey)
        End Sub
    End Class

    Public NotInheritable Class MxCommands
        Public Shared Sub Register(regKey As String)
            ComponentCategories.Add(NameOf(MxCommands), regKey)
        End Sub

        Public Shared Sub Unregister(regKey As String)
            ComponentCategories.Remove(NameOf(MxCommands), regKey)
        End Sub
    End Class

    Public NotInheritable Class MxExtension
        Public Shared Sub Register(regKey As String)
            ComponentCategories.Add(NameOf(MxExtension), regKey)
        End Sub

        Public Shared Sub Unregister(regKey As String)
            ComponentCategories.Remove(NameOf(MxExtension), regKey)
        End Sub
    End Class

    Public NotInheritable Class MxDockableWindows
        Public Shared Sub Register(regKey As String)
            ComponentCategories.Add(NameOf(MxDockableWindows), regKey)
        End Sub

        Public Shared Sub Unregister(regKey As String)
            ComponentCategories.Remove(NameOf(MxDockableWindows), regKey)
        End Sub
    End Class

    Public NotInheritable Class ElementPropertyPages
        Public Shared Sub Register(regKey As String)
            ComponentCategories.Add(NameOf(ElementPropertyPages), regKey)
        End Sub

        Public Shared Sub Unregister(regKey As String)
            ComponentCategories.Remove(NameOf(ElementPropertyPages), regKey)
        End Sub
    End Class

End Namespace
