<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl


End Class
