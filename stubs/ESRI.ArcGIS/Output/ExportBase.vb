' Stands in for what the host's exporters share (Output IExport, ISettingsInRegistry, IOutputCleanup and Display
' IOutputRasterSettings): StartExporting opens a white page bitmap of PixelBounds at Resolution and answers its device
' context (see DeviceContexts), which IActiveView.Output draws into; FinishExporting writes ExportFileName in the
' exporter's format (see PageFormats); Cleanup lets the page go.
Namespace ESRI.ArcGIS.Output

    Public MustInherit Class ExportBase
        Implements IExport, ISettingsInRegistry, IOutputCleanup, IOutputRasterSettings

        Private m_resolution As Double = 96
        Private m_pixelBounds As IEnvelope = New Envelope()
        Private m_fileName As String = ""
        Private m_resampleRatio As Integer = 1
        Private m_page As PageBitmap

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

        ''' <summary>Writes the drawn page into the file in the exporter's format.</summary>
        Protected MustOverride Sub WritePage(page As Bitmap, fileName As String)

        ''' <summary>Opens a white page of PixelBounds at Resolution and answers its device context.</summary>
        Public Function StartExporting() As Integer Implements IExport.StartExporting
            Cleanup()
            m_page = New PageBitmap(m_pixelBounds, m_resolution)
            Return m_page.hDC
        End Function

        ''' <summary>Writes the page drawn since StartExporting to ExportFileName.</summary>
        Public Sub FinishExporting() Implements IExport.FinishExporting
            If m_page Is Nothing Then Throw New InvalidOperationException("StartExporting was not called.")
            m_page.EndDrawing()
            WritePage(m_page.Bitmap, m_fileName)
        End Sub

        Public Sub Cleanup() Implements IExport.Cleanup, IOutputCleanup.Cleanup
            m_page?.Dispose()
            m_page = Nothing
        End Sub

        ''' <summary>Takes the settings a user saved for this exporter under the key (HKEY_CURRENT_USER\path\class name,
        ''' one value per property: Resolution, ResampleRatio, Quality, ...); none saved leaves the exporter as it is.</summary>
        Public Sub RestoreForCurrentUser(path As String) Implements ISettingsInRegistry.RestoreForCurrentUser
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(path & "\" & Me.GetType().Name)
                If key Is Nothing Then Return
                For Each p In Me.GetType().GetProperties().Where(Function(x) x.CanWrite AndAlso (x.PropertyType.IsPrimitive OrElse x.PropertyType Is GetType(String)))
                    Dim v = key.GetValue(p.Name)
                    If v IsNot Nothing Then p.SetValue(Me, Convert.ChangeType(v, p.PropertyType, Globalization.CultureInfo.InvariantCulture))
                Next
            End Using
        End Sub
    End Class

End Namespace
