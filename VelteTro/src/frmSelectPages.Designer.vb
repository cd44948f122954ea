<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmSelectPages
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
    Public WithEvents lstSorter As System.Windows.Forms.ListBox
    Public WithEvents txtPageList As System.Windows.Forms.TextBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents tvwLayouts As System.Windows.Forms.TreeView
    Public WithEvents TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lstAdditionalLayers As System.Windows.Forms.CheckedListBox
    Public WithEvents cmbMapSeriesFrame As System.Windows.Forms.ComboBox
    Public WithEvents cmbSection As System.Windows.Forms.ComboBox
    Public WithEvents CmbTemplate As System.Windows.Forms.ComboBox
    Public WithEvents cmdFullExtent As System.Windows.Forms.Button
    Public WithEvents lblAdditionalLayers As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents lblSection As System.Windows.Forms.Label
    Public WithEvents lblTemplate As System.Windows.Forms.Label
    Public WithEvents LblMapSeriesFrame As System.Windows.Forms.Label
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblSelSection As System.Windows.Forms.Label
    Public WithEvents lblSelTemplate As System.Windows.Forms.Label
    Public WithEvents lblSelMapSeriesFrame As System.Windows.Forms.Label
    Public WithEvents cmbSelMapSeriesFrame As System.Windows.Forms.ComboBox
    Public WithEvents cmbSelSection As System.Windows.Forms.ComboBox
    Public WithEvents CmbSelTemplate As System.Windows.Forms.ComboBox
    Public WithEvents chkIntersectSelected As System.Windows.Forms.CheckBox
    Public WithEvents cmbIntersectLayers As System.Windows.Forms.ComboBox
    Public WithEvents cmdCreateSelRange As System.Windows.Forms.Button
    Public WithEvents cmdBuildQuery As System.Windows.Forms.Button
    Public WithEvents txtSelectionQuery As System.Windows.Forms.TextBox
    Public WithEvents OptSelectionTypeIntersect As System.Windows.Forms.RadioButton
    Public WithEvents OptSelectionTypeQuery As System.Windows.Forms.RadioButton
    Public WithEvents OptSelectionTypeSelected As System.Windows.Forms.RadioButton
    Public WithEvents FrameSelOptions As System.Windows.Forms.GroupBox
    Public WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents Label1 As System.Windows.Forms.Label

    Friend WithEvents MapControl1 As ESRI.ArcGIS.Controls.AxMapControl
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectPages))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.lstSorter = New System.Windows.Forms.ListBox
		Me.txtPageList = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me.TabPage0 = New System.Windows.Forms.TabPage
		Me.tvwLayouts = New System.Windows.Forms.TreeView
		Me.ImageList1 = New System.Windows.Forms.ImageList(components)
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.lstAdditionalLayers = New System.Windows.Forms.CheckedListBox
		Me.cmbMapSeriesFrame = New System.Windows.Forms.ComboBox
		Me.cmbSection = New System.Windows.Forms.ComboBox
		Me.CmbTemplate = New System.Windows.Forms.ComboBox
		Me.cmdFullExtent = New System.Windows.Forms.Button
		Me.lblAdditionalLayers = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.lblSection = New System.Windows.Forms.Label
		Me.lblTemplate = New System.Windows.Forms.Label
		Me.LblMapSeriesFrame = New System.Windows.Forms.Label
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.lblSelSection = New System.Windows.Forms.Label
		Me.lblSelTemplate = New System.Windows.Forms.Label
		Me.lblSelMapSeriesFrame = New System.Windows.Forms.Label
		Me.cmbSelMapSeriesFrame = New System.Windows.Forms.ComboBox
		Me.cmbSelSection = New System.Windows.Forms.ComboBox
		Me.CmbSelTemplate = New System.Windows.Forms.ComboBox
		Me.FrameSelOptions = New System.Windows.Forms.GroupBox
		Me.chkIntersectSelected = New System.Windows.Forms.CheckBox
		Me.cmbIntersectLayers = New System.Windows.Forms.ComboBox
		Me.cmdCreateSelRange = New System.Windows.Forms.Button
		Me.cmdBuildQuery = New System.Windows.Forms.Button
		Me.txtSelectionQuery = New System.Windows.Forms.TextBox
		Me.OptSelectionTypeIntersect = New System.Windows.Forms.RadioButton
		Me.OptSelectionTypeQuery = New System.Windows.Forms.RadioButton
		Me.OptSelectionTypeSelected = New System.Windows.Forms.RadioButton
		Me.Label1 = New System.Windows.Forms.Label
		Me.MapControl1 = New ESRI.ArcGIS.Controls.AxMapControl
		Me.SSTab1.SuspendLayout()
		Me.TabPage0.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.FrameSelOptions.SuspendLayout()
		CType(Me.MapControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstSorter
		'
		Me.lstSorter.BackColor = System.Drawing.SystemColors.Window
		Me.lstSorter.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstSorter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstSorter.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstSorter.ItemHeight = 14
		Me.lstSorter.Location = New System.Drawing.Point(8, 532)
		Me.lstSorter.Name = "lstSorter"
		Me.lstSorter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstSorter.Size = New System.Drawing.Size(99, 18)
		Me.lstSorter.Sorted = True
		Me.lstSorter.TabIndex = 13
		Me.lstSorter.Visible = False
		'
		'txtPageList
		'
		Me.txtPageList.AcceptsReturn = True
		Me.txtPageList.BackColor = System.Drawing.SystemColors.Window
		Me.txtPageList.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPageList.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPageList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPageList.Location = New System.Drawing.Point(80, 508)
		Me.txtPageList.MaxLength = 0
		Me.txtPageList.Name = "txtPageList"
		Me.txtPageList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPageList.Size = New System.Drawing.Size(263, 20)
		Me.txtPageList.TabIndex = 4
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.Color.Transparent
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(174, 532)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(82, 24)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(262, 532)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(82, 24)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me.TabPage0)
		Me.SSTab1.Controls.Add(Me.TabPage1)
		Me.SSTab1.Controls.Add(Me.TabPage2)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 8)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(335, 494)
		Me.SSTab1.TabIndex = 0
		'
		'TabPage0
		'
		Me.TabPage0.BackColor = System.Drawing.Color.Transparent
		Me.TabPage0.Controls.Add(Me.tvwLayouts)
		Me.TabPage0.Location = New System.Drawing.Point(4, 22)
		Me.TabPage0.Name = "TabPage0"
		Me.TabPage0.Size = New System.Drawing.Size(327, 468)
		Me.TabPage0.TabIndex = 0
		Me.TabPage0.Text = "Pick Pages From List"
		Me.TabPage0.UseVisualStyleBackColor = True
		'
		'tvwLayouts
		'
		Me.tvwLayouts.CheckBoxes = True
		Me.tvwLayouts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwLayouts.ImageIndex = 0
		Me.tvwLayouts.ImageList = Me.ImageList1
		Me.tvwLayouts.Indent = 2
		Me.tvwLayouts.Location = New System.Drawing.Point(8, 10)
		Me.tvwLayouts.Name = "tvwLayouts"
		Me.tvwLayouts.SelectedImageIndex = 0
		Me.tvwLayouts.Size = New System.Drawing.Size(311, 446)
		Me.tvwLayouts.TabIndex = 12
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
		'
		'TabPage1
		'
		Me.TabPage1.BackColor = System.Drawing.Color.Transparent
		Me.TabPage1.Controls.Add(Me.MapControl1)
		Me.TabPage1.Controls.Add(Me.lstAdditionalLayers)
		Me.TabPage1.Controls.Add(Me.cmbMapSeriesFrame)
		Me.TabPage1.Controls.Add(Me.cmbSection)
		Me.TabPage1.Controls.Add(Me.CmbTemplate)
		Me.TabPage1.Controls.Add(Me.cmdFullExtent)
		Me.TabPage1.Controls.Add(Me.lblAdditionalLayers)
		Me.TabPage1.Controls.Add(Me.Label5)
		Me.TabPage1.Controls.Add(Me.lblSection)
		Me.TabPage1.Controls.Add(Me.lblTemplate)
		Me.TabPage1.Controls.Add(Me.LblMapSeriesFrame)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(327, 468)
		Me.TabPage1.TabIndex = 1
		Me.TabPage1.Text = "Pick Pages On Map"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'lstAdditionalLayers
		'
		Me.lstAdditionalLayers.BackColor = System.Drawing.SystemColors.Window
		Me.lstAdditionalLayers.CheckOnClick = True
		Me.lstAdditionalLayers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstAdditionalLayers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstAdditionalLayers.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstAdditionalLayers.Location = New System.Drawing.Point(8, 409)
		Me.lstAdditionalLayers.Name = "lstAdditionalLayers"
		Me.lstAdditionalLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstAdditionalLayers.Size = New System.Drawing.Size(313, 49)
		Me.lstAdditionalLayers.TabIndex = 17
		'
		'cmbMapSeriesFrame
		'
		Me.cmbMapSeriesFrame.BackColor = System.Drawing.SystemColors.Window
		Me.cmbMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbMapSeriesFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbMapSeriesFrame.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbMapSeriesFrame.Location = New System.Drawing.Point(120, 56)
		Me.cmbMapSeriesFrame.Name = "cmbMapSeriesFrame"
		Me.cmbMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbMapSeriesFrame.Size = New System.Drawing.Size(201, 22)
		Me.cmbMapSeriesFrame.TabIndex = 8
		'
		'cmbSection
		'
		Me.cmbSection.BackColor = System.Drawing.SystemColors.Window
		Me.cmbSection.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbSection.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbSection.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbSection.Location = New System.Drawing.Point(120, 8)
		Me.cmbSection.Name = "cmbSection"
		Me.cmbSection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbSection.Size = New System.Drawing.Size(201, 22)
		Me.cmbSection.TabIndex = 7
		'
		'CmbTemplate
		'
		Me.CmbTemplate.BackColor = System.Drawing.SystemColors.Window
		Me.CmbTemplate.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbTemplate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmbTemplate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbTemplate.Location = New System.Drawing.Point(120, 32)
		Me.CmbTemplate.Name = "CmbTemplate"
		Me.CmbTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbTemplate.Size = New System.Drawing.Size(201, 22)
		Me.CmbTemplate.TabIndex = 6
		'
		'cmdFullExtent
		'
		Me.cmdFullExtent.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFullExtent.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFullExtent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFullExtent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFullExtent.Location = New System.Drawing.Point(216, 333)
		Me.cmdFullExtent.Name = "cmdFullExtent"
		Me.cmdFullExtent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFullExtent.Size = New System.Drawing.Size(105, 23)
		Me.cmdFullExtent.TabIndex = 1
		Me.cmdFullExtent.Text = "Zoom to Full Extent"
		Me.cmdFullExtent.UseVisualStyleBackColor = False
		'
		'lblAdditionalLayers
		'
		Me.lblAdditionalLayers.BackColor = System.Drawing.Color.Transparent
		Me.lblAdditionalLayers.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAdditionalLayers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAdditionalLayers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAdditionalLayers.Location = New System.Drawing.Point(7, 393)
		Me.lblAdditionalLayers.Name = "lblAdditionalLayers"
		Me.lblAdditionalLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAdditionalLayers.Size = New System.Drawing.Size(145, 17)
		Me.lblAdditionalLayers.TabIndex = 18
		Me.lblAdditionalLayers.Text = "Show Additional Layers:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(8, 333)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(321, 60)
		Me.Label5.TabIndex = 16
		Me.Label5.Text = "LEFT MOUSE BUTTON - Zoom In" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "RIGHT MOUSE BUTTON - Pan" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DOUBLE CLICK - Select Page " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SHIFT-DOUBLE CLICK - Unselect"
		'
		'lblSection
		'
		Me.lblSection.BackColor = System.Drawing.Color.Transparent
		Me.lblSection.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSection.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSection.Location = New System.Drawing.Point(7, 12)
		Me.lblSection.Name = "lblSection"
		Me.lblSection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSection.Size = New System.Drawing.Size(113, 17)
		Me.lblSection.TabIndex = 11
		Me.lblSection.Text = "Section:"
		Me.lblSection.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTemplate
		'
		Me.lblTemplate.BackColor = System.Drawing.Color.Transparent
		Me.lblTemplate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTemplate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTemplate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTemplate.Location = New System.Drawing.Point(7, 35)
		Me.lblTemplate.Name = "lblTemplate"
		Me.lblTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTemplate.Size = New System.Drawing.Size(113, 17)
		Me.lblTemplate.TabIndex = 10
		Me.lblTemplate.Text = "Template:"
		Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'LblMapSeriesFrame
		'
		Me.LblMapSeriesFrame.BackColor = System.Drawing.Color.Transparent
		Me.LblMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblMapSeriesFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblMapSeriesFrame.Location = New System.Drawing.Point(7, 57)
		Me.LblMapSeriesFrame.Name = "LblMapSeriesFrame"
		Me.LblMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblMapSeriesFrame.Size = New System.Drawing.Size(113, 17)
		Me.LblMapSeriesFrame.TabIndex = 9
		Me.LblMapSeriesFrame.Text = "Map Series Frame:"
		Me.LblMapSeriesFrame.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'TabPage2
		'
		Me.TabPage2.BackColor = System.Drawing.Color.Transparent
		Me.TabPage2.Controls.Add(Me.lblSelSection)
		Me.TabPage2.Controls.Add(Me.lblSelTemplate)
		Me.TabPage2.Controls.Add(Me.lblSelMapSeriesFrame)
		Me.TabPage2.Controls.Add(Me.cmbSelMapSeriesFrame)
		Me.TabPage2.Controls.Add(Me.cmbSelSection)
		Me.TabPage2.Controls.Add(Me.CmbSelTemplate)
		Me.TabPage2.Controls.Add(Me.FrameSelOptions)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(327, 468)
		Me.TabPage2.TabIndex = 2
		Me.TabPage2.Text = "Selection/Query"
		Me.TabPage2.UseVisualStyleBackColor = True
		'
		'lblSelSection
		'
		Me.lblSelSection.BackColor = System.Drawing.Color.Transparent
		Me.lblSelSection.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelSection.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelSection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelSection.Location = New System.Drawing.Point(8, 13)
		Me.lblSelSection.Name = "lblSelSection"
		Me.lblSelSection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelSection.Size = New System.Drawing.Size(113, 17)
		Me.lblSelSection.TabIndex = 23
		Me.lblSelSection.Text = "Section:"
		Me.lblSelSection.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSelTemplate
		'
		Me.lblSelTemplate.BackColor = System.Drawing.Color.Transparent
		Me.lblSelTemplate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelTemplate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelTemplate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelTemplate.Location = New System.Drawing.Point(8, 36)
		Me.lblSelTemplate.Name = "lblSelTemplate"
		Me.lblSelTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelTemplate.Size = New System.Drawing.Size(113, 17)
		Me.lblSelTemplate.TabIndex = 24
		Me.lblSelTemplate.Text = "Template:"
		Me.lblSelTemplate.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSelMapSeriesFrame
		'
		Me.lblSelMapSeriesFrame.BackColor = System.Drawing.Color.Transparent
		Me.lblSelMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelMapSeriesFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelMapSeriesFrame.Location = New System.Drawing.Point(8, 58)
		Me.lblSelMapSeriesFrame.Name = "lblSelMapSeriesFrame"
		Me.lblSelMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelMapSeriesFrame.Size = New System.Drawing.Size(113, 17)
		Me.lblSelMapSeriesFrame.TabIndex = 25
		Me.lblSelMapSeriesFrame.Text = "Map Series Frame:"
		Me.lblSelMapSeriesFrame.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmbSelMapSeriesFrame
		'
		Me.cmbSelMapSeriesFrame.BackColor = System.Drawing.SystemColors.Window
		Me.cmbSelMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbSelMapSeriesFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbSelMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbSelMapSeriesFrame.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbSelMapSeriesFrame.Location = New System.Drawing.Point(121, 57)
		Me.cmbSelMapSeriesFrame.Name = "cmbSelMapSeriesFrame"
		Me.cmbSelMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbSelMapSeriesFrame.Size = New System.Drawing.Size(201, 22)
		Me.cmbSelMapSeriesFrame.TabIndex = 20
		'
		'cmbSelSection
		'
		Me.cmbSelSection.BackColor = System.Drawing.SystemColors.Window
		Me.cmbSelSection.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbSelSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbSelSection.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbSelSection.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbSelSection.Location = New System.Drawing.Point(121, 9)
		Me.cmbSelSection.Name = "cmbSelSection"
		Me.cmbSelSection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbSelSection.Size = New System.Drawing.Size(201, 22)
		Me.cmbSelSection.TabIndex = 21
		'
		'CmbSelTemplate
		'
		Me.CmbSelTemplate.BackColor = System.Drawing.SystemColors.Window
		Me.CmbSelTemplate.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmbSelTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CmbSelTemplate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmbSelTemplate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.CmbSelTemplate.Location = New System.Drawing.Point(121, 33)
		Me.CmbSelTemplate.Name = "CmbSelTemplate"
		Me.CmbSelTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmbSelTemplate.Size = New System.Drawing.Size(201, 22)
		Me.CmbSelTemplate.TabIndex = 22
		'
		'FrameSelOptions
		'
		Me.FrameSelOptions.BackColor = System.Drawing.Color.Transparent
		Me.FrameSelOptions.Controls.Add(Me.chkIntersectSelected)
		Me.FrameSelOptions.Controls.Add(Me.cmbIntersectLayers)
		Me.FrameSelOptions.Controls.Add(Me.cmdCreateSelRange)
		Me.FrameSelOptions.Controls.Add(Me.cmdBuildQuery)
		Me.FrameSelOptions.Controls.Add(Me.txtSelectionQuery)
		Me.FrameSelOptions.Controls.Add(Me.OptSelectionTypeIntersect)
		Me.FrameSelOptions.Controls.Add(Me.OptSelectionTypeQuery)
		Me.FrameSelOptions.Controls.Add(Me.OptSelectionTypeSelected)
		Me.FrameSelOptions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameSelOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSelOptions.Location = New System.Drawing.Point(16, 89)
		Me.FrameSelOptions.Name = "FrameSelOptions"
		Me.FrameSelOptions.Padding = New System.Windows.Forms.Padding(0)
		Me.FrameSelOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSelOptions.Size = New System.Drawing.Size(305, 364)
		Me.FrameSelOptions.TabIndex = 26
		Me.FrameSelOptions.TabStop = False
		Me.FrameSelOptions.Text = "Create A Page Range From:"
		'
		'chkIntersectSelected
		'
		Me.chkIntersectSelected.BackColor = System.Drawing.Color.Transparent
		Me.chkIntersectSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkIntersectSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkIntersectSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkIntersectSelected.Location = New System.Drawing.Point(32, 216)
		Me.chkIntersectSelected.Name = "chkIntersectSelected"
		Me.chkIntersectSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkIntersectSelected.Size = New System.Drawing.Size(270, 29)
		Me.chkIntersectSelected.TabIndex = 34
		Me.chkIntersectSelected.Text = "Only intersect with selected features in this layer"
		Me.chkIntersectSelected.UseVisualStyleBackColor = False
		'
		'cmbIntersectLayers
		'
		Me.cmbIntersectLayers.BackColor = System.Drawing.SystemColors.Window
		Me.cmbIntersectLayers.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbIntersectLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbIntersectLayers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbIntersectLayers.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbIntersectLayers.Location = New System.Drawing.Point(32, 192)
		Me.cmbIntersectLayers.Name = "cmbIntersectLayers"
		Me.cmbIntersectLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbIntersectLayers.Size = New System.Drawing.Size(257, 22)
		Me.cmbIntersectLayers.TabIndex = 33
		'
		'cmdCreateSelRange
		'
		Me.cmdCreateSelRange.BackColor = System.Drawing.Color.Transparent
		Me.cmdCreateSelRange.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreateSelRange.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreateSelRange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreateSelRange.Location = New System.Drawing.Point(152, 329)
		Me.cmdCreateSelRange.Name = "cmdCreateSelRange"
		Me.cmdCreateSelRange.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCreateSelRange.Size = New System.Drawing.Size(143, 23)
		Me.cmdCreateSelRange.TabIndex = 32
		Me.cmdCreateSelRange.Text = "Create Page Range"
		Me.cmdCreateSelRange.UseVisualStyleBackColor = False
		'
		'cmdBuildQuery
		'
		Me.cmdBuildQuery.BackColor = System.Drawing.Color.Transparent
		Me.cmdBuildQuery.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBuildQuery.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBuildQuery.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBuildQuery.Location = New System.Drawing.Point(32, 72)
		Me.cmdBuildQuery.Name = "cmdBuildQuery"
		Me.cmdBuildQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBuildQuery.Size = New System.Drawing.Size(105, 23)
		Me.cmdBuildQuery.TabIndex = 31
		Me.cmdBuildQuery.Text = "Query Builder..."
		Me.cmdBuildQuery.UseVisualStyleBackColor = False
		'
		'txtSelectionQuery
		'
		Me.txtSelectionQuery.AcceptsReturn = True
		Me.txtSelectionQuery.BackColor = System.Drawing.SystemColors.InactiveBorder
		Me.txtSelectionQuery.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSelectionQuery.Enabled = False
		Me.txtSelectionQuery.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSelectionQuery.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSelectionQuery.Location = New System.Drawing.Point(32, 104)
		Me.txtSelectionQuery.MaxLength = 0
		Me.txtSelectionQuery.Name = "txtSelectionQuery"
		Me.txtSelectionQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSelectionQuery.Size = New System.Drawing.Size(257, 20)
		Me.txtSelectionQuery.TabIndex = 30
		'
		'OptSelectionTypeIntersect
		'
		Me.OptSelectionTypeIntersect.BackColor = System.Drawing.Color.Transparent
		Me.OptSelectionTypeIntersect.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectionTypeIntersect.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptSelectionTypeIntersect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectionTypeIntersect.Location = New System.Drawing.Point(8, 168)
		Me.OptSelectionTypeIntersect.Name = "OptSelectionTypeIntersect"
		Me.OptSelectionTypeIntersect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSelectionTypeIntersect.Size = New System.Drawing.Size(281, 17)
		Me.OptSelectionTypeIntersect.TabIndex = 29
		Me.OptSelectionTypeIntersect.TabStop = True
		Me.OptSelectionTypeIntersect.Text = "Index Layer polygons that intersect:"
		Me.OptSelectionTypeIntersect.UseVisualStyleBackColor = False
		'
		'OptSelectionTypeQuery
		'
		Me.OptSelectionTypeQuery.BackColor = System.Drawing.Color.Transparent
		Me.OptSelectionTypeQuery.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectionTypeQuery.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptSelectionTypeQuery.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectionTypeQuery.Location = New System.Drawing.Point(8, 48)
		Me.OptSelectionTypeQuery.Name = "OptSelectionTypeQuery"
		Me.OptSelectionTypeQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSelectionTypeQuery.Size = New System.Drawing.Size(281, 17)
		Me.OptSelectionTypeQuery.TabIndex = 28
		Me.OptSelectionTypeQuery.TabStop = True
		Me.OptSelectionTypeQuery.Text = "The following Index Layer query:"
		Me.OptSelectionTypeQuery.UseVisualStyleBackColor = False
		'
		'OptSelectionTypeSelected
		'
		Me.OptSelectionTypeSelected.BackColor = System.Drawing.Color.Transparent
		Me.OptSelectionTypeSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSelectionTypeSelected.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptSelectionTypeSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSelectionTypeSelected.Location = New System.Drawing.Point(8, 24)
		Me.OptSelectionTypeSelected.Name = "OptSelectionTypeSelected"
		Me.OptSelectionTypeSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSelectionTypeSelected.Size = New System.Drawing.Size(281, 17)
		Me.OptSelectionTypeSelected.TabIndex = 27
		Me.OptSelectionTypeSelected.TabStop = True
		Me.OptSelectionTypeSelected.Text = "Currently selected Index Layer polygons"
		Me.OptSelectionTypeSelected.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 508)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(58, 17)
		Me.Label1.TabIndex = 5
		Me.Label1.Text = "Page List:"
		'
		'MapControl1
		'
		Me.MapControl1.Location = New System.Drawing.Point(10, 85)
		Me.MapControl1.Name = "MapControl1"
		Me.MapControl1.Size = New System.Drawing.Size(310, 245)
		Me.MapControl1.TabIndex = 19
		'
		'frmSelectPages
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(351, 564)
		Me.Controls.Add(Me.lstSorter)
		Me.Controls.Add(Me.txtPageList)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSelectPages"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Print/Export Page Range"
		Me.SSTab1.ResumeLayout(False)
		Me.TabPage0.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.FrameSelOptions.ResumeLayout(False)
		Me.FrameSelOptions.PerformLayout()
		CType(Me.MapControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
