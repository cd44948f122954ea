<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplaceText
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdReplace As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblExportTo As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents chkTextElements As System.Windows.Forms.CheckBox
	Public WithEvents chkDataFrames As System.Windows.Forms.CheckBox
	Public WithEvents chkLegendSymbols As System.Windows.Forms.CheckBox
	Public WithEvents chkLayers As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents chkMatchCase As System.Windows.Forms.CheckBox
	Public WithEvents chkMatchWord As System.Windows.Forms.CheckBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents fraSearchCriteria As System.Windows.Forms.GroupBox
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
	Public WithEvents txtReplace As System.Windows.Forms.TextBox
	Public WithEvents TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents tvwLayouts As System.Windows.Forms.TreeView
	Public WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTabSteps As System.Windows.Forms.TabControl
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplaceText))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdReplace = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SSTabSteps = New System.Windows.Forms.TabControl()
        Me.TabPage0 = New System.Windows.Forms.TabPage()
        Me.lblExportTo = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.chkTextElements = New System.Windows.Forms.CheckBox()
        Me.chkDataFrames = New System.Windows.Forms.CheckBox()
        Me.chkLegendSymbols = New System.Windows.Forms.CheckBox()
        Me.chkLayers = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fraSearchCriteria = New System.Windows.Forms.GroupBox()
        Me.chkMatchCase = New System.Windows.Forms.CheckBox()
        Me.chkMatchWord = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.txtReplace = New System.Windows.Forms.TextBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tvwLayouts = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SSTabSteps.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.fraSearchCriteria.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdReplace
        '
        Me.cmdReplace.BackColor = System.Drawing.Color.Transparent
        Me.cmdReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplace.Location = New System.Drawing.Point(472, 27)
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReplace.Size = New System.Drawing.Size(113, 25)
        Me.cmdReplace.TabIndex = 2
        Me.cmdReplace.Text = "Replace Text"
        Me.cmdReplace.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(472, 65)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(113, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'SSTabSteps
        '
        Me.SSTabSteps.Controls.Add(Me.TabPage0)
        Me.SSTabSteps.Controls.Add(Me.TabPage1)
        Me.SSTabSteps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSteps.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabSteps.Location = New System.Drawing.Point(8, 8)
        Me.SSTabSteps.Name = "SSTabSteps"
        Me.SSTabSteps.SelectedIndex = 0
        Me.SSTabSteps.Size = New System.Drawing.Size(457, 417)
        Me.SSTabSteps.TabIndex = 0
        '
        'TabPage0
        '
        Me.TabPage0.Controls.Add(Me.lblExportTo)
        Me.TabPage0.Controls.Add(Me.Label3)
        Me.TabPage0.Controls.Add(Me.Label2)
        Me.TabPage0.Controls.Add(Me.Frame1)
        Me.TabPage0.Controls.Add(Me.fraSearchCriteria)
        Me.TabPage0.Controls.Add(Me.txtSearch)
        Me.TabPage0.Controls.Add(Me.txtReplace)
        Me.TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(449, 391)
        Me.TabPage0.TabIndex = 0
        Me.TabPage0.Text = "Search and Replace Text"
        Me.TabPage0.UseVisualStyleBackColor = True
        '
        'lblExportTo
        '
        Me.lblExportTo.BackColor = System.Drawing.Color.Transparent
        Me.lblExportTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExportTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExportTo.Location = New System.Drawing.Point(10, 35)
        Me.lblExportTo.Name = "lblExportTo"
        Me.lblExportTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExportTo.Size = New System.Drawing.Size(97, 17)
        Me.lblExportTo.TabIndex = 3
        Me.lblExportTo.Text = "Search For:"
        Me.lblExportTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(10, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(97, 17)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Replace With:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(425, 17)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "This tool will search and replace all matching text in layouts stored in MXD."
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.chkTextElements)
        Me.Frame1.Controls.Add(Me.chkDataFrames)
        Me.Frame1.Controls.Add(Me.chkLegendSymbols)
        Me.Frame1.Controls.Add(Me.chkLayers)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(106, 215)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(313, 153)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Search for matching text in:"
        '
        'chkTextElements
        '
        Me.chkTextElements.BackColor = System.Drawing.Color.Transparent
        Me.chkTextElements.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTextElements.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTextElements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTextElements.Location = New System.Drawing.Point(16, 24)
        Me.chkTextElements.Name = "chkTextElements"
        Me.chkTextElements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTextElements.Size = New System.Drawing.Size(241, 17)
        Me.chkTextElements.TabIndex = 11
        Me.chkTextElements.Text = "Text elements"
        Me.chkTextElements.UseVisualStyleBackColor = False
        '
        'chkDataFrames
        '
        Me.chkDataFrames.BackColor = System.Drawing.Color.Transparent
        Me.chkDataFrames.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDataFrames.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDataFrames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDataFrames.Location = New System.Drawing.Point(16, 56)
        Me.chkDataFrames.Name = "chkDataFrames"
        Me.chkDataFrames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDataFrames.Size = New System.Drawing.Size(241, 25)
        Me.chkDataFrames.TabIndex = 10
        Me.chkDataFrames.Text = "Map (data frame) names"
        Me.chkDataFrames.UseVisualStyleBackColor = False
        '
        'chkLegendSymbols
        '
        Me.chkLegendSymbols.BackColor = System.Drawing.Color.Transparent
        Me.chkLegendSymbols.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLegendSymbols.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLegendSymbols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLegendSymbols.Location = New System.Drawing.Point(16, 120)
        Me.chkLegendSymbols.Name = "chkLegendSymbols"
        Me.chkLegendSymbols.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLegendSymbols.Size = New System.Drawing.Size(241, 25)
        Me.chkLegendSymbols.TabIndex = 9
        Me.chkLegendSymbols.Text = "Legend symbol labels"
        Me.chkLegendSymbols.UseVisualStyleBackColor = False
        '
        'chkLayers
        '
        Me.chkLayers.BackColor = System.Drawing.Color.Transparent
        Me.chkLayers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLayers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLayers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLayers.Location = New System.Drawing.Point(16, 88)
        Me.chkLayers.Name = "chkLayers"
        Me.chkLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLayers.Size = New System.Drawing.Size(241, 25)
        Me.chkLayers.TabIndex = 8
        Me.chkLayers.Text = "Layer names"
        Me.chkLayers.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(40, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(249, 17)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "- text on the layout such as map titles, notes, etc."
        '
        'fraSearchCriteria
        '
        Me.fraSearchCriteria.BackColor = System.Drawing.Color.Transparent
        Me.fraSearchCriteria.Controls.Add(Me.chkMatchCase)
        Me.fraSearchCriteria.Controls.Add(Me.chkMatchWord)
        Me.fraSearchCriteria.Controls.Add(Me.Label4)
        Me.fraSearchCriteria.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearchCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchCriteria.Location = New System.Drawing.Point(106, 95)
        Me.fraSearchCriteria.Name = "fraSearchCriteria"
        Me.fraSearchCriteria.Padding = New System.Windows.Forms.Padding(0)
        Me.fraSearchCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSearchCriteria.Size = New System.Drawing.Size(313, 105)
        Me.fraSearchCriteria.TabIndex = 13
        Me.fraSearchCriteria.TabStop = False
        Me.fraSearchCriteria.Text = "Search criteria:"
        '
        'chkMatchCase
        '
        Me.chkMatchCase.BackColor = System.Drawing.Color.Transparent
        Me.chkMatchCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMatchCase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatchCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatchCase.Location = New System.Drawing.Point(16, 24)
        Me.chkMatchCase.Name = "chkMatchCase"
        Me.chkMatchCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMatchCase.Size = New System.Drawing.Size(193, 17)
        Me.chkMatchCase.TabIndex = 15
        Me.chkMatchCase.Text = "Match case"
        Me.chkMatchCase.UseVisualStyleBackColor = False
        '
        'chkMatchWord
        '
        Me.chkMatchWord.BackColor = System.Drawing.Color.Transparent
        Me.chkMatchWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMatchWord.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatchWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatchWord.Location = New System.Drawing.Point(16, 48)
        Me.chkMatchWord.Name = "chkMatchWord"
        Me.chkMatchWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMatchWord.Size = New System.Drawing.Size(193, 17)
        Me.chkMatchWord.TabIndex = 14
        Me.chkMatchWord.Text = "Match full text"
        Me.chkMatchWord.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(32, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(273, 33)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "- no changes are made if only part of the element text matches the search text."
        '
        'txtSearch
        '
        Me.txtSearch.AcceptsReturn = True
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearch.Location = New System.Drawing.Point(109, 31)
        Me.txtSearch.MaxLength = 0
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearch.Size = New System.Drawing.Size(313, 20)
        Me.txtSearch.TabIndex = 18
        '
        'txtReplace
        '
        Me.txtReplace.AcceptsReturn = True
        Me.txtReplace.BackColor = System.Drawing.SystemColors.Window
        Me.txtReplace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReplace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReplace.Location = New System.Drawing.Point(109, 63)
        Me.txtReplace.MaxLength = 0
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReplace.Size = New System.Drawing.Size(313, 20)
        Me.txtReplace.TabIndex = 19
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.tvwLayouts)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(449, 391)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Layouts to Search"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(425, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Check layouts to be searched:"
        '
        'tvwLayouts
        '
        Me.tvwLayouts.CheckBoxes = True
        Me.tvwLayouts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwLayouts.HideSelection = False
        Me.tvwLayouts.ImageIndex = 0
        Me.tvwLayouts.ImageList = Me.ImageList1
        Me.tvwLayouts.Indent = 2
        Me.tvwLayouts.Location = New System.Drawing.Point(13, 30)
        Me.tvwLayouts.Name = "tvwLayouts"
        Me.tvwLayouts.SelectedImageIndex = 0
        Me.tvwLayouts.Size = New System.Drawing.Size(423, 339)
        Me.tvwLayouts.TabIndex = 5
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "ActivateLayout.bmp")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        '
        'frmReplaceText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(589, 436)
        Me.Controls.Add(Me.cmdReplace)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.SSTabSteps)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReplaceText"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search and Replace Text"
        Me.SSTabSteps.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage0.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.fraSearchCriteria.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
#End Region 
End Class
