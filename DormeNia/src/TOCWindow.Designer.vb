Option Strict Off
Option Explicit On

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TOCWindow

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TOCWindow))
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuPageLayouts = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNewPageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageLayoutsSpace1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPageLayoutsPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageLayoutsSpace2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHideShowPages = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageLayoutsSpace3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuShowToolbar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageLayoutActivate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRenamePageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovePageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovePageLayoutUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovePageLayoutDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovePageLayoutTop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMovePageLayoutBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPageLayoutSpace = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCopyPageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPastePageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemovePageLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesLayouts = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNewSeriesTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesLayoutsSpace1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSeriesLayoutsPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateActivate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateRename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateMoveTop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateMoveBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateSpace = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSeriesTemplateCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplatePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesTemplateRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesLayoutPage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeriesLayoutPageSetDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayouts = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNewBookLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutsSpace = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBookLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNewSection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutSpace1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRenameBookLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutMoveTop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutMoveBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutSpace2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBookLayoutCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveBookLayout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBookLayoutSpace3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBookLayoutProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionNewTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionSpace1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRenameSection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionMoveTop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionMoveBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionSpace2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSectionCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveSection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionSpace3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSectionProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSectionSpace4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuActivateTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRenameTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateMoveUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateMoveDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateMoveTop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateMoveBottom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateSpace = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTemplateCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplatePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplateSpace2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTemplateProOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplatePage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTemplatePageSetDefault = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuTreeViewContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tvwLayouts = New System.Windows.Forms.TreeView
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsbtnRefreshTOC = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbtnRefreshLayout = New System.Windows.Forms.ToolStripButton
        Me.MainMenu1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageLayouts, Me.mnuPageLayout, Me.mnuSeriesLayouts, Me.mnuSeriesTemplate, Me.mnuSeriesLayoutPage, Me.mnuBookLayouts, Me.mnuBookLayout, Me.mnuSection, Me.mnuTemplate, Me.mnuTemplatePage})
        Me.MainMenu1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(250, 24)
        Me.MainMenu1.TabIndex = 2
        Me.MainMenu1.Visible = False
        '
        'mnuPageLayouts
        '
        '
        'mnuNewPageLayout
        '
        Me.mnuNewPageLayout.Name = "mnuNewPageLayout"
        Me.mnuNewPageLayout.Text = "New Page Layout"
        Me.mnuPageLayoutsSpace1.Name = "mnuPageLayoutsSpace1"
        '
        'mnuPageLayoutsPaste
        '
        Me.mnuPageLayoutsPaste.Name = "mnuPageLayoutsPaste"
        Me.mnuPageLayoutsPaste.Text = "Paste"
        Me.mnuPageLayoutsSpace2.Name = "mnuPageLayoutsSpace2"
        '
        'mnuHideShowPages
        '
        Me.mnuHideShowPages.Name = "mnuHideShowPages"
        Me.mnuHideShowPages.Text = "Hide Pages"
        Me.mnuPageLayoutsSpace3.Name = "mnuPageLayoutsSpace3"
        '
        'mnuShowToolbar
        '
        Me.mnuShowToolbar.Name = "mnuShowToolbar"
        Me.mnuShowToolbar.Text = "Show Toolbar"
        Me.mnuPageLayouts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewPageLayout, Me.mnuPageLayoutsSpace1, Me.mnuPageLayoutsPaste, Me.mnuPageLayoutsSpace2, Me.mnuHideShowPages, Me.mnuPageLayoutsSpace3, Me.mnuShowToolbar})
        Me.mnuPageLayouts.Name = "mnuPageLayouts"
        Me.mnuPageLayouts.Text = "Page Layouts"
        '
        'mnuPageLayout
        '
        '
        'mnuPageLayoutActivate
        '
        Me.mnuPageLayoutActivate.Name = "mnuPageLayoutActivate"
        Me.mnuPageLayoutActivate.Text = "Activate"
        '
        'mnuRenamePageLayout
        '
        Me.mnuRenamePageLayout.Name = "mnuRenamePageLayout"
        Me.mnuRenamePageLayout.Text = "Rename"
        '
        'mnuMovePageLayout
        '
        '
        'mnuMovePageLayoutUp
        '
        Me.mnuMovePageLayoutUp.Name = "mnuMovePageLayoutUp"
        Me.mnuMovePageLayoutUp.Text = "Up"
        '
        'mnuMovePageLayoutDown
        '
        Me.mnuMovePageLayoutDown.Name = "mnuMovePageLayoutDown"
        Me.mnuMovePageLayoutDown.Text = "Down"
        '
        'mnuMovePageLayoutTop
        '
        Me.mnuMovePageLayoutTop.Name = "mnuMovePageLayoutTop"
        Me.mnuMovePageLayoutTop.Text = "Top"
        '
        'mnuMovePageLayoutBottom
        '
        Me.mnuMovePageLayoutBottom.Name = "mnuMovePageLayoutBottom"
        Me.mnuMovePageLayoutBottom.Text = "Bottom"
        Me.mnuMovePageLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMovePageLayoutUp, Me.mnuMovePageLayoutDown, Me.mnuMovePageLayoutTop, Me.mnuMovePageLayoutBottom})
        Me.mnuMovePageLayout.Name = "mnuMovePageLayout"
        Me.mnuMovePageLayout.Text = "Move"
        Me.mnuPageLayoutSpace.Name = "mnuPageLayoutSpace"
        '
        'mnuCopyPageLayout
        '
        Me.mnuCopyPageLayout.Name = "mnuCopyPageLayout"
        Me.mnuCopyPageLayout.Text = "Copy"
        '
        'mnuPastePageLayout
        '
        Me.mnuPastePageLayout.Name = "mnuPastePageLayout"
        Me.mnuPastePageLayout.Text = "Paste"
        '
        'mnuRemovePageLayout
        '
        Me.mnuRemovePageLayout.Name = "mnuRemovePageLayout"
        Me.mnuRemovePageLayout.Text = "Remove"
        Me.mnuPageLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageLayoutActivate, Me.mnuRenamePageLayout, Me.mnuMovePageLayout, Me.mnuPageLayoutSpace, Me.mnuCopyPageLayout, Me.mnuPastePageLayout, Me.mnuRemovePageLayout})
        Me.mnuPageLayout.Name = "mnuPageLayout"
        Me.mnuPageLayout.Text = "Page Layout"
        '
        'mnuSeriesLayouts
        '
        '
        'mnuNewSeriesTemplate
        '
        Me.mnuNewSeriesTemplate.Name = "mnuNewSeriesTemplate"
        Me.mnuNewSeriesTemplate.Text = "New Series Template"
        Me.mnuSeriesLayoutsSpace1.Name = "mnuSeriesLayoutsSpace1"
        '
        'mnuSeriesLayoutsPaste
        '
        Me.mnuSeriesLayoutsPaste.Name = "mnuSeriesLayoutsPaste"
        Me.mnuSeriesLayoutsPaste.Text = "Paste"
        Me.mnuSeriesLayouts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewSeriesTemplate, Me.mnuSeriesLayoutsSpace1, Me.mnuSeriesLayoutsPaste})
        Me.mnuSeriesLayouts.Name = "mnuSeriesLayouts"
        Me.mnuSeriesLayouts.Text = "Series Layouts"
        '
        'mnuSeriesTemplate
        '
        '
        'mnuSeriesTemplateActivate
        '
        Me.mnuSeriesTemplateActivate.Name = "mnuSeriesTemplateActivate"
        Me.mnuSeriesTemplateActivate.Text = "Activate"
        '
        'mnuSeriesTemplateRename
        '
        Me.mnuSeriesTemplateRename.Name = "mnuSeriesTemplateRename"
        Me.mnuSeriesTemplateRename.Text = "Rename"
        '
        'mnuSeriesTemplateMove
        '
        '
        'mnuSeriesTemplateMoveUp
        '
        Me.mnuSeriesTemplateMoveUp.Name = "mnuSeriesTemplateMoveUp"
        Me.mnuSeriesTemplateMoveUp.Text = "Up"
        '
        'mnuSeriesTemplateMoveDown
        '
        Me.mnuSeriesTemplateMoveDown.Name = "mnuSeriesTemplateMoveDown"
        Me.mnuSeriesTemplateMoveDown.Text = "Down"
        '
        'mnuSeriesTemplateMoveTop
        '
        Me.mnuSeriesTemplateMoveTop.Name = "mnuSeriesTemplateMoveTop"
        Me.mnuSeriesTemplateMoveTop.Text = "Top"
        '
        'mnuSeriesTemplateMoveBottom
        '
        Me.mnuSeriesTemplateMoveBottom.Name = "mnuSeriesTemplateMoveBottom"
        Me.mnuSeriesTemplateMoveBottom.Text = "Bottom"
        Me.mnuSeriesTemplateMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSeriesTemplateMoveUp, Me.mnuSeriesTemplateMoveDown, Me.mnuSeriesTemplateMoveTop, Me.mnuSeriesTemplateMoveBottom})
        Me.mnuSeriesTemplateMove.Name = "mnuSeriesTemplateMove"
        Me.mnuSeriesTemplateMove.Text = "Move"
        Me.mnuSeriesTemplateSpace.Name = "mnuSeriesTemplateSpace"
        '
        'mnuSeriesTemplateCopy
        '
        Me.mnuSeriesTemplateCopy.Name = "mnuSeriesTemplateCopy"
        Me.mnuSeriesTemplateCopy.Text = "Copy"
        '
        'mnuSeriesTemplatePaste
        '
        Me.mnuSeriesTemplatePaste.Name = "mnuSeriesTemplatePaste"
        Me.mnuSeriesTemplatePaste.Text = "Paste"
        '
        'mnuSeriesTemplateRemove
        '
        Me.mnuSeriesTemplateRemove.Name = "mnuSeriesTemplateRemove"
        Me.mnuSeriesTemplateRemove.Text = "Remove"
        Me.mnuSeriesTemplate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSeriesTemplateActivate, Me.mnuSeriesTemplateRename, Me.mnuSeriesTemplateMove, Me.mnuSeriesTemplateSpace, Me.mnuSeriesTemplateCopy, Me.mnuSeriesTemplatePaste, Me.mnuSeriesTemplateRemove})
        Me.mnuSeriesTemplate.Name = "mnuSeriesTemplate"
        Me.mnuSeriesTemplate.Text = "Series Template"
        '
        'mnuSeriesLayoutPage
        '
        '
        'mnuSeriesLayoutPageSetDefault
        '
        Me.mnuSeriesLayoutPageSetDefault.Name = "mnuSeriesLayoutPageSetDefault"
        Me.mnuSeriesLayoutPageSetDefault.Text = "Set Default"
        Me.mnuSeriesLayoutPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSeriesLayoutPageSetDefault})
        Me.mnuSeriesLayoutPage.Name = "mnuSeriesLayoutPage"
        Me.mnuSeriesLayoutPage.Text = "Series Layout Page"
        '
        'mnuBookLayouts
        '
        '
        'mnuNewBookLayout
        '
        Me.mnuNewBookLayout.Name = "mnuNewBookLayout"
        Me.mnuNewBookLayout.Text = "New Book Layout"
        Me.mnuBookLayoutsSpace.Name = "mnuBookLayoutsSpace"
        Me.mnuBookLayouts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewBookLayout, Me.mnuBookLayoutsSpace})
        Me.mnuBookLayouts.Name = "mnuBookLayouts"
        Me.mnuBookLayouts.Text = "Book Layouts"
        '
        'mnuBookLayout
        '
        '
        'mnuNewSection
        '
        Me.mnuNewSection.Name = "mnuNewSection"
        Me.mnuNewSection.Text = "New Section"
        Me.mnuBookLayoutSpace1.Name = "mnuBookLayoutSpace1"
        '
        'mnuRenameBookLayout
        '
        Me.mnuRenameBookLayout.Name = "mnuRenameBookLayout"
        Me.mnuRenameBookLayout.Text = "Rename"
        '
        'mnuBookLayoutMove
        '
        '
        'mnuBookLayoutMoveUp
        '
        Me.mnuBookLayoutMoveUp.Name = "mnuBookLayoutMoveUp"
        Me.mnuBookLayoutMoveUp.Text = "Up"
        '
        'mnuBookLayoutMoveDown
        '
        Me.mnuBookLayoutMoveDown.Name = "mnuBookLayoutMoveDown"
        Me.mnuBookLayoutMoveDown.Text = "Down"
        '
        'mnuBookLayoutMoveTop
        '
        Me.mnuBookLayoutMoveTop.Name = "mnuBookLayoutMoveTop"
        Me.mnuBookLayoutMoveTop.Text = "Top"
        '
        'mnuBookLayoutMoveBottom
        '
        Me.mnuBookLayoutMoveBottom.Name = "mnuBookLayoutMoveBottom"
        Me.mnuBookLayoutMoveBottom.Text = "Bottom"
        Me.mnuBookLayoutMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBookLayoutMoveUp, Me.mnuBookLayoutMoveDown, Me.mnuBookLayoutMoveTop, Me.mnuBookLayoutMoveBottom})
        Me.mnuBookLayoutMove.Name = "mnuBookLayoutMove"
        Me.mnuBookLayoutMove.Text = "Move"
        Me.mnuBookLayoutSpace2.Name = "mnuBookLayoutSpace2"
        '
        'mnuBookLayoutCopy
        '
        Me.mnuBookLayoutCopy.Name = "mnuBookLayoutCopy"
        Me.mnuBookLayoutCopy.Text = "Copy"
        '
        'mnuBookLayoutPaste
        '
        Me.mnuBookLayoutPaste.Name = "mnuBookLayoutPaste"
        Me.mnuBookLayoutPaste.Text = "Paste"
        '
        'mnuRemoveBookLayout
        '
        Me.mnuRemoveBookLayout.Name = "mnuRemoveBookLayout"
        Me.mnuRemoveBookLayout.Text = "Remove"
        Me.mnuBookLayoutSpace3.Name = "mnuBookLayoutSpace3"
        '
        'mnuBookLayoutProperties
        '
        Me.mnuBookLayoutProperties.Enabled = False
        Me.mnuBookLayoutProperties.Name = "mnuBookLayoutProperties"
        Me.mnuBookLayoutProperties.Text = "Properties"
        Me.mnuBookLayout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewSection, Me.mnuBookLayoutSpace1, Me.mnuRenameBookLayout, Me.mnuBookLayoutMove, Me.mnuBookLayoutSpace2, Me.mnuBookLayoutCopy, Me.mnuBookLayoutPaste, Me.mnuRemoveBookLayout, Me.mnuBookLayoutSpace3, Me.mnuBookLayoutProperties})
        Me.mnuBookLayout.Name = "mnuBookLayout"
        Me.mnuBookLayout.Text = "Book Layout"
        '
        'mnuSection
        '
        '
        'mnuSectionNewTemplate
        '
        Me.mnuSectionNewTemplate.Name = "mnuSectionNewTemplate"
        Me.mnuSectionNewTemplate.Text = "New Template"
        Me.mnuSectionSpace1.Name = "mnuSectionSpace1"
        '
        'mnuRenameSection
        '
        Me.mnuRenameSection.Name = "mnuRenameSection"
        Me.mnuRenameSection.Text = "Rename"
        '
        'mnuSectionMove
        '
        '
        'mnuSectionMoveUp
        '
        Me.mnuSectionMoveUp.Name = "mnuSectionMoveUp"
        Me.mnuSectionMoveUp.Text = "Up"
        '
        'mnuSectionMoveDown
        '
        Me.mnuSectionMoveDown.Name = "mnuSectionMoveDown"
        Me.mnuSectionMoveDown.Text = "Down"
        '
        'mnuSectionMoveTop
        '
        Me.mnuSectionMoveTop.Name = "mnuSectionMoveTop"
        Me.mnuSectionMoveTop.Text = "Top"
        '
        'mnuSectionMoveBottom
        '
        Me.mnuSectionMoveBottom.Name = "mnuSectionMoveBottom"
        Me.mnuSectionMoveBottom.Text = "Bottom"
        Me.mnuSectionMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSectionMoveUp, Me.mnuSectionMoveDown, Me.mnuSectionMoveTop, Me.mnuSectionMoveBottom})
        Me.mnuSectionMove.Name = "mnuSectionMove"
        Me.mnuSectionMove.Text = "Move"
        Me.mnuSectionSpace2.Name = "mnuSectionSpace2"
        '
        'mnuSectionCopy
        '
        Me.mnuSectionCopy.Name = "mnuSectionCopy"
        Me.mnuSectionCopy.Text = "Copy"
        '
        'mnuSectionPaste
        '
        Me.mnuSectionPaste.Name = "mnuSectionPaste"
        Me.mnuSectionPaste.Text = "Paste"
        '
        'mnuRemoveSection
        '
        Me.mnuRemoveSection.Name = "mnuRemoveSection"
        Me.mnuRemoveSection.Text = "Remove"
        Me.mnuSectionSpace3.Name = "mnuSectionSpace3"
        '
        'mnuSectionProperties
        '
        Me.mnuSectionProperties.Name = "mnuSectionProperties"
        Me.mnuSectionProperties.Text = "Properties"
        Me.mnuSectionSpace4.Name = "mnuSectionSpace4"
        Me.mnuSection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSectionNewTemplate, Me.mnuSectionSpace1, Me.mnuRenameSection, Me.mnuSectionMove, Me.mnuSectionSpace2, Me.mnuSectionCopy, Me.mnuSectionPaste, Me.mnuRemoveSection, Me.mnuSectionSpace3, Me.mnuSectionProperties, Me.mnuSectionSpace4})
        Me.mnuSection.Name = "mnuSection"
        Me.mnuSection.Text = "Section"
        '
        'mnuTemplate
        '
        '
        'mnuActivateTemplate
        '
        Me.mnuActivateTemplate.Name = "mnuActivateTemplate"
        Me.mnuActivateTemplate.Text = "Activate"
        '
        'mnuRenameTemplate
        '
        Me.mnuRenameTemplate.Name = "mnuRenameTemplate"
        Me.mnuRenameTemplate.Text = "Rename"
        '
        'mnuTemplateMove
        '
        '
        'mnuTemplateMoveUp
        '
        Me.mnuTemplateMoveUp.Name = "mnuTemplateMoveUp"
        Me.mnuTemplateMoveUp.Text = "Up"
        '
        'mnuTemplateMoveDown
        '
        Me.mnuTemplateMoveDown.Name = "mnuTemplateMoveDown"
        Me.mnuTemplateMoveDown.Text = "Down"
        '
        'mnuTemplateMoveTop
        '
        Me.mnuTemplateMoveTop.Name = "mnuTemplateMoveTop"
        Me.mnuTemplateMoveTop.Text = "Top"
        '
        'mnuTemplateMoveBottom
        '
        Me.mnuTemplateMoveBottom.Name = "mnuTemplateMoveBottom"
        Me.mnuTemplateMoveBottom.Text = "Bottom"
        Me.mnuTemplateMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTemplateMoveUp, Me.mnuTemplateMoveDown, Me.mnuTemplateMoveTop, Me.mnuTemplateMoveBottom})
        Me.mnuTemplateMove.Name = "mnuTemplateMove"
        Me.mnuTemplateMove.Text = "Move"
        Me.mnuTemplateSpace.Name = "mnuTemplateSpace"
        '
        'mnuTemplateCopy
        '
        Me.mnuTemplateCopy.Name = "mnuTemplateCopy"
        Me.mnuTemplateCopy.Text = "Copy"
        '
        'mnuTemplatePaste
        '
        Me.mnuTemplatePaste.Name = "mnuTemplatePaste"
        Me.mnuTemplatePaste.Text = "Paste"
        '
        'mnuRemoveTemplate
        '
        Me.mnuRemoveTemplate.Name = "mnuRemoveTemplate"
        Me.mnuRemoveTemplate.Text = "Remove"
        Me.mnuTemplateSpace2.Name = "mnuTemplateSpace2"
        '
        'mnuTemplateProOnly
        '
        Me.mnuTemplateProOnly.Enabled = False
        Me.mnuTemplateProOnly.Name = "mnuTemplateProOnly"
        Me.mnuTemplateProOnly.Text = "Pro Only"
        Me.mnuTemplate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuActivateTemplate, Me.mnuRenameTemplate, Me.mnuTemplateMove, Me.mnuTemplateSpace, Me.mnuTemplateCopy, Me.mnuTemplatePaste, Me.mnuRemoveTemplate, Me.mnuTemplateSpace2, Me.mnuTemplateProOnly})
        Me.mnuTemplate.Name = "mnuTemplate"
        Me.mnuTemplate.Text = "Template"
        '
        'mnuTemplatePage
        '
        '
        'mnuTemplatePageSetDefault
        '
        Me.mnuTemplatePageSetDefault.Name = "mnuTemplatePageSetDefault"
        Me.mnuTemplatePageSetDefault.Text = "Set Default"
        Me.mnuTemplatePage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTemplatePageSetDefault})
        Me.mnuTemplatePage.Name = "mnuTemplatePage"
        Me.mnuTemplatePage.Text = "Template Page"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images0"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images4"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images5"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images6"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images7"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images8"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images9"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Images10"), System.Drawing.Image))
        '
        'mnuTreeViewContextMenu
        '
        Me.mnuTreeViewContextMenu.Name = "mnuTreeViewContextMenu"
        Me.mnuTreeViewContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'tvwLayouts
        '
        Me.tvwLayouts.ContextMenuStrip = Me.mnuTreeViewContextMenu
        Me.tvwLayouts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwLayouts.HideSelection = False
        Me.tvwLayouts.ImageIndex = 0
        Me.tvwLayouts.ImageList = Me.ImageList1
        Me.tvwLayouts.Location = New System.Drawing.Point(0, 25)
        Me.tvwLayouts.Name = "tvwLayouts"
        Me.tvwLayouts.SelectedImageIndex = 0
        Me.tvwLayouts.Size = New System.Drawing.Size(250, 375)
        Me.tvwLayouts.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnRefreshTOC, Me.ToolStripSeparator1, Me.tsbtnRefreshLayout})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(250, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'tsbtnRefreshTOC
        '
        Me.tsbtnRefreshTOC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnRefreshTOC.Name = "tsbtnRefreshTOC"
        Me.tsbtnRefreshTOC.Text = "Refresh TOC"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'tsbtnRefreshLayout
        '
        Me.tsbtnRefreshLayout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnRefreshLayout.Name = "tsbtnRefreshLayout"
        Me.tsbtnRefreshLayout.Text = "Refresh Layout"
        '
        'TOCWindow
        '
        Me.Controls.Add(Me.tvwLayouts)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Name = "TOCWindow"
        Me.Size = New System.Drawing.Size(250, 400)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
