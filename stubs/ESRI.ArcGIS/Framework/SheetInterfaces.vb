' Stands in for the host's ESRI.ArcGIS.Framework property sheet interface.
Namespace ESRI.ArcGIS.Framework

    Public Interface IComPropertySheet
        Property Title As String
        Property HideHelpButton As Boolean
        Sub ClearCategoryIDs()
        Sub AddCategoryID(categoryID As UID)
        Sub AddPage(page As Object)
        Function CanEdit(objects As ISet) As Boolean
        Function EditProperties(objects As ISet, parentWindow As Integer) As Boolean
    End Interface

End Namespace
