<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TOCWindow
    Inherits System.Windows.Forms.UserControl

    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents mnuPageLayouts As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewPageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageLayoutsSpace1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPageLayoutsPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageLayoutsSpace2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuHideShowPages As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageLayoutsSpace3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuShowToolbar As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageLayoutActivate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRenamePageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMovePageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMovePageLayoutUp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMovePageLayoutDown As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMovePageLayoutTop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMovePageLayoutBottom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPageLayoutSpace As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCopyPageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPastePageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRemovePageLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesLayouts As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewSeriesTemplate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesLayoutsSpace1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSeriesLayoutsPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateActivate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateRename As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateMove As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateMoveUp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateMoveDown As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateMoveTop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateMoveBottom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateSpace As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSeriesTemplateCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplatePaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesTemplateRemove As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesLayoutPage As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeriesLayoutPageSetDefault As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBookLayouts As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewBookLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBookLayoutsSpace As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuBookLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNewSection As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBookLayoutSpace1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuRenameBookLayout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBookLayoutMove As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBookLayoutMoveUp As System.Windows.Forms.ToolStripMenuItem
End Class
