Option Strict Off
Option Explicit On
Partial Class SeriesIndexPropertyPage

#Region "Windows Form Designer generated code "
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
#End Region
End Class
