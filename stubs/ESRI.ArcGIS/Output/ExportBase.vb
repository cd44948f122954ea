' Stands in for what the host's exporters share (Output IExport, ISettingsInRegistry, IOutputCleanup and Display
' IOutputRasterSettings). Plain and minimal: an exporter keeps its resolution, pixel bounds, file name and resample
' ratio; it has no device to draw into (StartExporting answers no device context) and writes no file.
Namespace ESRI.ArcGIS.Output

    Public MustInherit Class ExportBase
        Implements IExport, ISettingsInRegistry, IOutputCleanup, IOutputRasterSettings

        Private m_resolution As Double = 96
        Private m_pixelBounds As IEnvelope = New Envelope()
        Private m_fileName As String = ""
        Private m_resampleRatio As Integer = 1

        Public Property Resolution As Double Implements IExport.Resolution
            Get
                Return m_resolution
            End Get
            Set(value As Double)
                m_resolution = value
            End Set
        End Property

        Public Property PixelBounds As IEnvelope Implements IExport.PixelBounds
            Get
                Return m_pixelBounds
            End Get
            Set(value As IEnvelope)
                m_pixelBounds = value
            End Set
        End Property

        Public Property ExportFileName As String Implements IExport.ExportFileName
            Get
                Return m_fileName
            End Get
            Set(value As String)
                m_fileName = value
            End Set
        End Property

        Public Property ResampleRatio As Integer Implements IOutputRasterSettings.ResampleRatio
            Get
                Return m_resampleRatio
            End Get
            Set(value As Integer)
                m_resampleRatio = value
            End Set
        End Property

        ''' <summary>No device context: 0.</summary>
        Public Function StartExporting() As Integer Implements IExport.StartExporting
            Return 0
        End Function

        Public Sub FinishExporting() Implements IExport.FinishExporting
        End Sub

        Public Sub Cleanup() Implements IExport.Cleanup, IOutputCleanup.Cleanup
        End Sub

        ''' <summary>No settings are saved for the user here, so the exporter keeps its own.</summary>
        Public Sub RestoreForCurrentUser(path As String) Implements ISettingsInRegistry.RestoreForCurrentUser
        End Sub
    End Class

End Namespace
