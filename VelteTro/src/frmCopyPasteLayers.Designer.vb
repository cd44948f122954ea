<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopyPasteLayers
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
    Public WithEvents cmdCopy As System.Windows.Forms.Button
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents tvwLayers As System.Windows.Forms.TreeView
	Public WithEvents TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents chkShowDataFrames As System.Windows.Forms.CheckBox
    Public WithEvents tvwLayouts As System.Windows.Forms.TreeView
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents chkCopySameDataFrameName As System.Windows.Forms.CheckBox
	Public WithEvents optCopyVisibilityIgnore As System.Windows.Forms.RadioButton
	Public WithEvents optCopyVisibilityOff As System.Windows.Forms.RadioButton
	Public WithEvents optCopyVisibilityOn As System.Windows.Forms.RadioButton
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents optCopyPositionBottom As System.Windows.Forms.RadioButton
	Public WithEvents optCopyPositionTop As System.Windows.Forms.RadioButton
	Public WithEvents optCopyPositionRelative As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents chkReplaceInGroupLayers As System.Windows.Forms.CheckBox
	Public WithEvents chkSameName As System.Windows.Forms.CheckBox
	Public WithEvents chkSameSource As System.Windows.Forms.CheckBox
	Public WithEvents chkSameQuery As System.Windows.Forms.CheckBox
	Public WithEvents chkSameDataFrameName As System.Windows.Forms.CheckBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents chkKeepVisibility As System.Windows.Forms.CheckBox
	Public WithEvents chkKeepQuery As System.Windows.Forms.CheckBox
	Public WithEvents chkKeepLegend As System.Windows.Forms.CheckBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents fraSearchCriteria As System.Windows.Forms.GroupBox
	Public WithEvents TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTabSteps As System.Windows.Forms.TabControl
	Public WithEvents ImageList1 As System.Windows.Forms.ImageList
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopyPasteLayers))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdReplace = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.SSTabSteps = New System.Windows.Forms.TabControl
        Me.TabPage0 = New System.Windows.Forms.TabPage
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tvwLayers = New System.Windows.Forms.TreeView
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.chkShowDataFrames = New System.Windows.Forms.CheckBox
        Me.tvwLayouts = New System.Windows.Forms.TreeView
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.chkCopySameDataFrameName = New System.Windows.Forms.CheckBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.optCopyVisibilityIgnore = New System.Windows.Forms.RadioButton
        Me.optCopyVisibilityOff = New System.Windows.Forms.RadioButton
        Me.optCopyVisibilityOn = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.optCopyPositionBottom = New System.Windows.Forms.RadioButton
        Me.optCopyPositionTop = New System.Windows.Forms.RadioButton
        Me.optCopyPositionRelative = New System.Windows.Forms.RadioButton
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.chkReplaceInGroupLayers = New System.Windows.Forms.CheckBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.chkSameName = New System.Windows.Forms.CheckBox
        Me.chkSameSource = New System.Windows.Forms.CheckBox
        Me.chkSameQuery = New System.Windows.Forms.CheckBox
        Me.chkSameDataFrameName = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.fraSearchCriteria = New System.Windows.Forms.GroupBox
        Me.chkKeepVisibility = New System.Windows.Forms.CheckBox
        Me.chkKeepQuery = New System.Windows.Forms.CheckBox
        Me.chkKeepLegend = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.SSTabSteps.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.fraSearchCriteria.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdReplace
        '
        Me.cmdReplace.BackColor = System.Drawing.Color.Transparent
        Me.cmdReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplace.Location = New System.Drawing.Point(480, 62)
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReplace.Size = New System.Drawing.Size(113, 25)
        Me.cmdReplace.TabIndex = 5
        Me.cmdReplace.Text = "Replace"
        Me.cmdReplace.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(480, 96)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(113, 25)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdCopy
        '
        Me.cmdCopy.BackColor = System.Drawing.Color.Transparent
        Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopy.Location = New System.Drawing.Point(480, 27)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopy.Size = New System.Drawing.Size(113, 25)
        Me.cmdCopy.TabIndex = 0
        Me.cmdCopy.Text = "Copy"
        Me.cmdCopy.UseVisualStyleBackColor = False
        '
        'SSTabSteps
        '
        Me.SSTabSteps.Controls.Add(Me.TabPage0)
        Me.SSTabSteps.Controls.Add(Me.TabPage1)
        Me.SSTabSteps.Controls.Add(Me.TabPage2)
        Me.SSTabSteps.Controls.Add(Me.TabPage3)
        Me.SSTabSteps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSteps.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabSteps.Location = New System.Drawing.Point(8, 8)
        Me.SSTabSteps.Name = "SSTabSteps"
        Me.SSTabSteps.SelectedIndex = 0
        Me.SSTabSteps.Size = New System.Drawing.Size(465, 433)
        Me.SSTabSteps.TabIndex = 2
        '
        'TabPage0
        '
        Me.TabPage0.BackColor = System.Drawing.Color.Transparent
        Me.TabPage0.Controls.Add(Me.Label6)
        Me.TabPage0.Controls.Add(Me.Label2)
        Me.TabPage0.Controls.Add(Me.tvwLayers)
        Me.TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(457, 407)
        Me.TabPage0.TabIndex = 0
        Me.TabPage0.Text = "Layers to Copy"
        Me.TabPage0.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(10, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(425, 17)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "Check layers to be copied:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 346)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(425, 48)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'tvwLayers
        '
        Me.tvwLayers.CheckBoxes = True
        Me.tvwLayers.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwLayers.HideSelection = False
        Me.tvwLayers.Indent = 1
        Me.tvwLayers.Location = New System.Drawing.Point(12, 30)
        Me.tvwLayers.Name = "tvwLayers"
        Me.tvwLayers.Size = New System.Drawing.Size(423, 313)
        Me.tvwLayers.TabIndex = 6
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.chkShowDataFrames)
        Me.TabPage1.Controls.Add(Me.tvwLayouts)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(457, 407)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Destination Layouts"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkShowDataFrames
        '
        Me.chkShowDataFrames.BackColor = System.Drawing.Color.Transparent
        Me.chkShowDataFrames.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowDataFrames.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowDataFrames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowDataFrames.Location = New System.Drawing.Point(13, 367)
        Me.chkShowDataFrames.Name = "chkShowDataFrames"
        Me.chkShowDataFrames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowDataFrames.Size = New System.Drawing.Size(211, 17)
        Me.chkShowDataFrames.TabIndex = 22
        Me.chkShowDataFrames.Text = "Show Maps (Data Frames)"
        Me.chkShowDataFrames.UseVisualStyleBackColor = False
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
        Me.tvwLayouts.Size = New System.Drawing.Size(431, 331)
        Me.tvwLayouts.TabIndex = 3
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
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 387)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(367, 17)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "(Requires activating every layout, please be patient...)"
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
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Check layouts (other than the active layout) to copy layers to:"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.chkCopySameDataFrameName)
        Me.TabPage2.Controls.Add(Me.Frame3)
        Me.TabPage2.Controls.Add(Me.Frame2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(457, 407)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Copy Options"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkCopySameDataFrameName
        '
        Me.chkCopySameDataFrameName.BackColor = System.Drawing.Color.Transparent
        Me.chkCopySameDataFrameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCopySameDataFrameName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCopySameDataFrameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCopySameDataFrameName.Location = New System.Drawing.Point(10, 10)
        Me.chkCopySameDataFrameName.Name = "chkCopySameDataFrameName"
        Me.chkCopySameDataFrameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCopySameDataFrameName.Size = New System.Drawing.Size(401, 17)
        Me.chkCopySameDataFrameName.TabIndex = 21
        Me.chkCopySameDataFrameName.Text = "Only copy layers to maps (data frames) with the same name"
        Me.chkCopySameDataFrameName.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.optCopyVisibilityIgnore)
        Me.Frame3.Controls.Add(Me.optCopyVisibilityOff)
        Me.Frame3.Controls.Add(Me.optCopyVisibilityOn)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(10, 159)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(401, 105)
        Me.Frame3.TabIndex = 16
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Layer Visibility"
        '
        'optCopyVisibilityIgnore
        '
        Me.optCopyVisibilityIgnore.BackColor = System.Drawing.Color.Transparent
        Me.optCopyVisibilityIgnore.Checked = True
        Me.optCopyVisibilityIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopyVisibilityIgnore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopyVisibilityIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopyVisibilityIgnore.Location = New System.Drawing.Point(16, 24)
        Me.optCopyVisibilityIgnore.Name = "optCopyVisibilityIgnore"
        Me.optCopyVisibilityIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopyVisibilityIgnore.Size = New System.Drawing.Size(345, 17)
        Me.optCopyVisibilityIgnore.TabIndex = 19
        Me.optCopyVisibilityIgnore.TabStop = True
        Me.optCopyVisibilityIgnore.Text = "Leave layer visibility unchanged"
        Me.optCopyVisibilityIgnore.UseVisualStyleBackColor = False
        '
        'optCopyVisibilityOff
        '
        Me.optCopyVisibilityOff.BackColor = System.Drawing.Color.Transparent
        Me.optCopyVisibilityOff.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopyVisibilityOff.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopyVisibilityOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopyVisibilityOff.Location = New System.Drawing.Point(16, 48)
        Me.optCopyVisibilityOff.Name = "optCopyVisibilityOff"
        Me.optCopyVisibilityOff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopyVisibilityOff.Size = New System.Drawing.Size(345, 17)
        Me.optCopyVisibilityOff.TabIndex = 18
        Me.optCopyVisibilityOff.TabStop = True
        Me.optCopyVisibilityOff.Text = "Turn layer off in the destination map "
        Me.optCopyVisibilityOff.UseVisualStyleBackColor = False
        '
        'optCopyVisibilityOn
        '
        Me.optCopyVisibilityOn.BackColor = System.Drawing.Color.Transparent
        Me.optCopyVisibilityOn.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopyVisibilityOn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopyVisibilityOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopyVisibilityOn.Location = New System.Drawing.Point(16, 72)
        Me.optCopyVisibilityOn.Name = "optCopyVisibilityOn"
        Me.optCopyVisibilityOn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopyVisibilityOn.Size = New System.Drawing.Size(345, 17)
        Me.optCopyVisibilityOn.TabIndex = 17
        Me.optCopyVisibilityOn.TabStop = True
        Me.optCopyVisibilityOn.Text = "Turn layer on in the destination map "
        Me.optCopyVisibilityOn.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.optCopyPositionBottom)
        Me.Frame2.Controls.Add(Me.optCopyPositionTop)
        Me.Frame2.Controls.Add(Me.optCopyPositionRelative)
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(10, 33)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(401, 105)
        Me.Frame2.TabIndex = 12
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Layer Position"
        '
        'optCopyPositionBottom
        '
        Me.optCopyPositionBottom.BackColor = System.Drawing.Color.Transparent
        Me.optCopyPositionBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopyPositionBottom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopyPositionBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopyPositionBottom.Location = New System.Drawing.Point(16, 48)
        Me.optCopyPositionBottom.Name = "optCopyPositionBottom"
        Me.optCopyPositionBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopyPositionBottom.Size = New System.Drawing.Size(369, 17)
        Me.optCopyPositionBottom.TabIndex = 15
        Me.optCopyPositionBottom.TabStop = True
        Me.optCopyPositionBottom.Text = "Paste layer at the bottom of the destination map layers"
        Me.optCopyPositionBottom.UseVisualStyleBackColor = False
        '
        'optCopyPositionTop
        '
        Me.optCopyPositionTop.BackColor = System.Drawing.Color.Transparent
        Me.optCopyPositionTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopyPositionTop.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopyPositionTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopyPositionTop.Location = New System.Drawing.Point(16, 24)
        Me.optCopyPositionTop.Name = "optCopyPositionTop"
        Me.optCopyPositionTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopyPositionTop.Size = New System.Drawing.Size(377, 17)
        Me.optCopyPositionTop.TabIndex = 14
        Me.optCopyPositionTop.TabStop = True
        Me.optCopyPositionTop.Text = "Paste layer at the top of the destination map layers"
        Me.optCopyPositionTop.UseVisualStyleBackColor = False
        '
        'optCopyPositionRelative
        '
        Me.optCopyPositionRelative.BackColor = System.Drawing.Color.Transparent
        Me.optCopyPositionRelative.Checked = True
        Me.optCopyPositionRelative.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCopyPositionRelative.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCopyPositionRelative.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCopyPositionRelative.Location = New System.Drawing.Point(16, 72)
        Me.optCopyPositionRelative.Name = "optCopyPositionRelative"
        Me.optCopyPositionRelative.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCopyPositionRelative.Size = New System.Drawing.Size(377, 17)
        Me.optCopyPositionRelative.TabIndex = 13
        Me.optCopyPositionRelative.TabStop = True
        Me.optCopyPositionRelative.Text = "Paste layer in the same relative position as the original map"
        Me.optCopyPositionRelative.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.chkReplaceInGroupLayers)
        Me.TabPage3.Controls.Add(Me.Frame1)
        Me.TabPage3.Controls.Add(Me.fraSearchCriteria)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(457, 407)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Replace Options"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkReplaceInGroupLayers
        '
        Me.chkReplaceInGroupLayers.BackColor = System.Drawing.Color.Transparent
        Me.chkReplaceInGroupLayers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReplaceInGroupLayers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceInGroupLayers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReplaceInGroupLayers.Location = New System.Drawing.Point(10, 10)
        Me.chkReplaceInGroupLayers.Name = "chkReplaceInGroupLayers"
        Me.chkReplaceInGroupLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReplaceInGroupLayers.Size = New System.Drawing.Size(401, 17)
        Me.chkReplaceInGroupLayers.TabIndex = 27
        Me.chkReplaceInGroupLayers.Text = "Search inside group layers"
        Me.chkReplaceInGroupLayers.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.chkSameName)
        Me.Frame1.Controls.Add(Me.chkSameSource)
        Me.Frame1.Controls.Add(Me.chkSameQuery)
        Me.Frame1.Controls.Add(Me.chkSameDataFrameName)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(10, 32)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(409, 153)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Replace a layer when these criteria are met"
        '
        'chkSameName
        '
        Me.chkSameName.BackColor = System.Drawing.Color.Transparent
        Me.chkSameName.Checked = True
        Me.chkSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSameName.Enabled = False
        Me.chkSameName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSameName.Location = New System.Drawing.Point(16, 24)
        Me.chkSameName.Name = "chkSameName"
        Me.chkSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSameName.Size = New System.Drawing.Size(17, 17)
        Me.chkSameName.TabIndex = 31
        Me.chkSameName.UseVisualStyleBackColor = False
        '
        'chkSameSource
        '
        Me.chkSameSource.BackColor = System.Drawing.Color.Transparent
        Me.chkSameSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSameSource.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSameSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSameSource.Location = New System.Drawing.Point(16, 54)
        Me.chkSameSource.Name = "chkSameSource"
        Me.chkSameSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSameSource.Size = New System.Drawing.Size(341, 17)
        Me.chkSameSource.TabIndex = 30
        Me.chkSameSource.Text = "Layer data sources are the same"
        Me.chkSameSource.UseVisualStyleBackColor = False
        '
        'chkSameQuery
        '
        Me.chkSameQuery.BackColor = System.Drawing.Color.Transparent
        Me.chkSameQuery.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSameQuery.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSameQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSameQuery.Location = New System.Drawing.Point(16, 83)
        Me.chkSameQuery.Name = "chkSameQuery"
        Me.chkSameQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSameQuery.Size = New System.Drawing.Size(341, 17)
        Me.chkSameQuery.TabIndex = 29
        Me.chkSameQuery.Text = "Layer definition queries are the same"
        Me.chkSameQuery.UseVisualStyleBackColor = False
        '
        'chkSameDataFrameName
        '
        Me.chkSameDataFrameName.BackColor = System.Drawing.Color.Transparent
        Me.chkSameDataFrameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSameDataFrameName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSameDataFrameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSameDataFrameName.Location = New System.Drawing.Point(16, 120)
        Me.chkSameDataFrameName.Name = "chkSameDataFrameName"
        Me.chkSameDataFrameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSameDataFrameName.Size = New System.Drawing.Size(341, 17)
        Me.chkSameDataFrameName.TabIndex = 28
        Me.chkSameDataFrameName.Text = "Map (data frame) names are the same"
        Me.chkSameDataFrameName.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(36, 102)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(341, 17)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "(Feature layers only; points, lines, polygons, etc.)"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(36, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(321, 17)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Layer names are the same"
        '
        'fraSearchCriteria
        '
        Me.fraSearchCriteria.BackColor = System.Drawing.Color.Transparent
        Me.fraSearchCriteria.Controls.Add(Me.chkKeepVisibility)
        Me.fraSearchCriteria.Controls.Add(Me.chkKeepQuery)
        Me.fraSearchCriteria.Controls.Add(Me.chkKeepLegend)
        Me.fraSearchCriteria.Controls.Add(Me.Label8)
        Me.fraSearchCriteria.Controls.Add(Me.Label7)
        Me.fraSearchCriteria.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSearchCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSearchCriteria.Location = New System.Drawing.Point(10, 191)
        Me.fraSearchCriteria.Name = "fraSearchCriteria"
        Me.fraSearchCriteria.Padding = New System.Windows.Forms.Padding(0)
        Me.fraSearchCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSearchCriteria.Size = New System.Drawing.Size(409, 147)
        Me.fraSearchCriteria.TabIndex = 8
        Me.fraSearchCriteria.TabStop = False
        Me.fraSearchCriteria.Text = "When replacing a layer:"
        '
        'chkKeepVisibility
        '
        Me.chkKeepVisibility.BackColor = System.Drawing.Color.Transparent
        Me.chkKeepVisibility.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeepVisibility.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeepVisibility.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeepVisibility.Location = New System.Drawing.Point(16, 103)
        Me.chkKeepVisibility.Name = "chkKeepVisibility"
        Me.chkKeepVisibility.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeepVisibility.Size = New System.Drawing.Size(385, 17)
        Me.chkKeepVisibility.TabIndex = 20
        Me.chkKeepVisibility.Text = "Keep the layer visibility of the layer that is being replaced"
        Me.chkKeepVisibility.UseVisualStyleBackColor = False
        '
        'chkKeepQuery
        '
        Me.chkKeepQuery.BackColor = System.Drawing.Color.Transparent
        Me.chkKeepQuery.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeepQuery.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeepQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeepQuery.Location = New System.Drawing.Point(16, 64)
        Me.chkKeepQuery.Name = "chkKeepQuery"
        Me.chkKeepQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeepQuery.Size = New System.Drawing.Size(385, 17)
        Me.chkKeepQuery.TabIndex = 10
        Me.chkKeepQuery.Text = "Keep the definition query of the layer that is being replaced"
        Me.chkKeepQuery.UseVisualStyleBackColor = False
        '
        'chkKeepLegend
        '
        Me.chkKeepLegend.BackColor = System.Drawing.Color.Transparent
        Me.chkKeepLegend.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkKeepLegend.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkKeepLegend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkKeepLegend.Location = New System.Drawing.Point(16, 24)
        Me.chkKeepLegend.Name = "chkKeepLegend"
        Me.chkKeepLegend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkKeepLegend.Size = New System.Drawing.Size(361, 17)
        Me.chkKeepLegend.TabIndex = 9
        Me.chkKeepLegend.Text = "Keep the legend of the layer that is being replaced"
        Me.chkKeepLegend.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(36, 84)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(341, 17)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "(Feature layers only; points, lines, polygons, etc.)"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(36, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(341, 17)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "(Feature layers only; points, lines, polygons, etc.)"
        '
        'frmCopyPasteLayers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(599, 449)
        Me.Controls.Add(Me.cmdReplace)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.SSTabSteps)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopyPasteLayers"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy/Paste Layers"
        Me.SSTabSteps.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.fraSearchCriteria.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
