' Stands in for the host's ESRI.ArcGIS.Geodatabase name and enumeration interfaces: workspace names and factories,
' dataset enumerations, selection sets.
Namespace ESRI.ArcGIS.Geodatabase

    Public Interface IWorkspaceName
        Property PathName As String
        Property WorkspaceFactoryProgID As String
        ReadOnly Property WorkspaceFactory As IWorkspaceFactory
    End Interface

    Public Interface IWorkspaceFactory2
        Inherits IWorkspaceFactory
        Function IsWorkspace(fileName As String) As Boolean
    End Interface

    Public Interface IEnumIDs
        Function [Next]() As Integer
    End Interface

    Public Interface ISelectionSet
        ReadOnly Property Count As Integer
        ReadOnly Property IDs As IEnumIDs
    End Interface

End Namespace
