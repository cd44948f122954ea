' Stands in for the host's ESRI.ArcGIS.esriSystem utility interfaces: arrays, unit conversion and the extension manager.
Namespace ESRI.ArcGIS.esriSystem

    Public Interface IVariantArray
        Sub Add(element As Object)
    End Interface

    Public Interface IArray
        ReadOnly Property Count As Integer
        ReadOnly Property Element(index As Integer) As Object
        Sub Add(unk As Object)
    End Interface

    Public Interface IUnitConverter
        Function ConvertUnits(dValue As Double, inUnits As esriUnits, outUnits As esriUnits) As Double
    End Interface

    Public Interface IExtensionManager
        Function FindExtension(nameOrID As Object) As IExtension
    End Interface

End Namespace
