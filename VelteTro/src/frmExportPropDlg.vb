Option Strict Off
Option Explicit On
''' <summary>
''' Edits the options of an exporter that the export reads: its resolution and, for the vector
''' formats (EMF, EPS, AI, PDF, SVG), the resample ratio of the raster output in them. OK writes
''' them to the exporter; Cancel leaves it as it was.
''' </summary>
Friend Class frmExportPropDlg

    Private m_pExport As IExport
    Private m_bVectorExport As Boolean

    Public Property Export() As IExport
        Get
            Return m_pExport
        End Get
        Set(ByVal value As IExport)
            m_pExport = value
            numResolution.Value = Math.Max(numResolution.Minimum, Math.Min(numResolution.Maximum, CDec(m_pExport.Resolution)))
            m_bVectorExport = IsVectorExport(m_pExport)
            numResampleRatio.Enabled = m_bVectorExport
            If m_bVectorExport Then
                numResampleRatio.Value = Math.Max(numResampleRatio.Minimum, Math.Min(numResampleRatio.Maximum, CDec(CType(m_pExport, IOutputRasterSettings).ResampleRatio)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' The formats whose exports take the exporter's resample ratio; the others are exported at 1.
    ''' </summary>
    Private Function IsVectorExport(ByVal pExport As IExport) As Boolean
        Return TypeOf pExport Is IExportEMF Or TypeOf pExport Is IExportPS Or TypeOf pExport Is IExportAI Or TypeOf pExport Is IExportPDF Or TypeOf pExport Is IExportSVG
    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        m_pExport.Resolution = CDbl(numResolution.Value)
        If m_bVectorExport Then CType(m_pExport, IOutputRasterSettings).ResampleRatio = CInt(numResampleRatio.Value)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
