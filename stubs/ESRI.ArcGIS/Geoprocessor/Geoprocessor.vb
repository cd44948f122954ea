' Stands in for the host's geoprocessor (ESRI.ArcGIS.Geoprocessor.Geoprocessor): runs toolbox tools. Plain and minimal:
' it keeps the toolboxes added; there is no geoprocessing engine here, so running a tool fails with an error.
Namespace ESRI.ArcGIS.Geoprocessor

    Public Class Geoprocessor

        Private ReadOnly m_toolboxes As New List(Of String)

        Public Sub AddToolbox(toolbox As String)
            If Not m_toolboxes.Contains(toolbox) Then m_toolboxes.Add(toolbox)
        End Sub

        Public Function Execute(name As String, parameters As IVariantArray, trackCancel As ITrackCancel) As Object
            Throw New COMException("The tool " & name & " cannot be run: there is no geoprocessing here.", &H80004005)
        End Function
    End Class

End Namespace
