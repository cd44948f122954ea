' Stands in for the host's ESRI.ArcGIS.CartoUI interfaces: the query builder dialog.
Namespace ESRI.ArcGIS.CartoUI

    Public Interface ISQLQueryDialog
        ReadOnly Property SQLQuery As String
        Function DoModal(sql As String, table As Object, hWnd As Integer) As Boolean
    End Interface

End Namespace
