' Stands in for the host's ESRI.ArcGIS.Framework document interfaces: the modified flag and the VBA macro runner.
Namespace ESRI.ArcGIS.Framework

    Public Interface IDocumentDirty
        Sub SetDirty()
    End Interface

    ''' <summary>Runs a VBA macro of the document; the stand-in host has no VBA and does not implement it.</summary>
    Public Interface IVbaApplication
        Function RunVBAMacro(projectName As String, moduleName As String, macroName As String, args As Object) As Object
    End Interface

End Namespace
