' Stands in for the host's ExtensionManager coclass (esriSystem): finds the running application's extensions.
Namespace ESRI.ArcGIS.esriSystem

    Public Class ExtensionManager
        Implements IExtensionManager

        ''' <summary>The running extension of that name (or of that class {guid}), or Nothing.</summary>
        Public Function FindExtension(nameOrID As Object) As IExtension Implements IExtensionManager.FindExtension
            Dim app = Framework.AppRef.Running
            If app Is Nothing Then Return Nothing
            If TypeOf nameOrID Is UID Then Return app.FindExtensionByCLSID(CType(nameOrID, UID))
            Return app.FindExtensionByName(CStr(nameOrID))
        End Function
    End Class

End Namespace
