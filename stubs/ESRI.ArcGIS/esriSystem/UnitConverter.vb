' Stands in for the host's UnitConverter coclass (esriSystem): converts a length between linear units.
Namespace ESRI.ArcGIS.esriSystem

    Public Class UnitConverter
        Implements IUnitConverter

        Friend Shared Function MetersPer(u As esriUnits) As Double
            Select Case u
                Case esriUnits.esriInches : Return 0.0254
                Case esriUnits.esriPoints : Return 0.0254 / 72
                Case esriUnits.esriFeet : Return 0.3048
                Case esriUnits.esriYards : Return 0.9144
                Case esriUnits.esriMiles : Return 1609.344
                Case esriUnits.esriNauticalMiles : Return 1852
                Case esriUnits.esriMillimeters : Return 0.001
                Case esriUnits.esriCentimeters : Return 0.01
                Case esriUnits.esriDecimeters : Return 0.1
                Case esriUnits.esriKilometers : Return 1000
                Case esriUnits.esriDecimalDegrees : Return 111319.49
                Case Else : Return 1
            End Select
        End Function

        ''' <summary>The value in the output units; unknown units count as meters.</summary>
        Public Function ConvertUnits(dValue As Double, inUnits As esriUnits, outUnits As esriUnits) As Double Implements IUnitConverter.ConvertUnits
            Return dValue * MetersPer(inUnits) / MetersPer(outUnits)
        End Function
    End Class

End Namespace
