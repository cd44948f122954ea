<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ThemeProperties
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
	Public WithEvents cmdBack As System.Windows.Forms.Button
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents txtThemeName As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents Label40 As System.Windows.Forms.Label
	Public WithEvents Label39 As System.Windows.Forms.Label
	Public WithEvents Label38 As System.Windows.Forms.Label
	Public WithEvents Label37 As System.Windows.Forms.Label
	Public WithEvents Label36 As System.Windows.Forms.Label
	Public WithEvents Label35 As System.Windows.Forms.Label
	Public WithEvents Label33 As System.Windows.Forms.Label
	Public WithEvents Label32 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label29 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents cmdAllOff As System.Windows.Forms.Button
	Public WithEvents cmdAllOn As System.Windows.Forms.Button
	Public WithEvents cmdCurrentLayerVisibility As System.Windows.Forms.Button
	Public WithEvents tvwLayers As System.Windows.Forms.TreeView
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents tvwLayerOrder As System.Windows.Forms.TreeView
	Public WithEvents cmdCurrentLayerOrder As System.Windows.Forms.Button
	Public WithEvents cmdDown As System.Windows.Forms.Button
	Public WithEvents cmdUp As System.Windows.Forms.Button
	Public WithEvents chkSortLayers As System.Windows.Forms.CheckBox
	Public WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents cmbBookMarks As System.Windows.Forms.ComboBox
	Public WithEvents cmdFullExtent As System.Windows.Forms.Button
	Public WithEvents cmdCurrentExtent As System.Windows.Forms.Button
	Public WithEvents txtStartCoordX As System.Windows.Forms.TextBox
	Public WithEvents txtStartCoordY As System.Windows.Forms.TextBox
	Public WithEvents txtEndCoordX As System.Windows.Forms.TextBox
	Public WithEvents txtEndCoordY As System.Windows.Forms.TextBox
	Public WithEvents optExtentMapSeries As System.Windows.Forms.RadioButton
	Public WithEvents optExtentBookmark As System.Windows.Forms.RadioButton
	Public WithEvents optExtentManual As System.Windows.Forms.RadioButton
	Public WithEvents optExtentIgnore As System.Windows.Forms.RadioButton
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label22 As System.Windows.Forms.Label
	Public WithEvents TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents txtCustomText4 As System.Windows.Forms.TextBox
	Public WithEvents txtCustomText3 As System.Windows.Forms.TextBox
	Public WithEvents txtCustomText2 As System.Windows.Forms.TextBox
	Public WithEvents txtCustomText1 As System.Windows.Forms.TextBox
	Public WithEvents Label1_4 As System.Windows.Forms.Label
	Public WithEvents Label1_3 As System.Windows.Forms.Label
	Public WithEvents Label1_2 As System.Windows.Forms.Label
	Public WithEvents Label1_0 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents optNewLayersOn As System.Windows.Forms.RadioButton
	Public WithEvents optNewLayersOff As System.Windows.Forms.RadioButton
	Public WithEvents optNewLayersIgnore As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents TabPage4 As System.Windows.Forms.TabPage
	Public WithEvents SSTabThemeProps As System.Windows.Forms.TabControl
	Public WithEvents Label1_1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ThemeProperties))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdFullExtent = New System.Windows.Forms.Button
		Me.cmdCurrentExtent = New System.Windows.Forms.Button
		Me.cmdBack = New System.Windows.Forms.Button
		Me.cmdNext = New System.Windows.Forms.Button
		Me.txtThemeName = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.SSTabThemeProps = New System.Windows.Forms.TabControl
		Me.TabPage0 = New System.Windows.Forms.TabPage
		Me.chkLayerVisibility = New System.Windows.Forms.CheckBox
		Me.cmdAllOff = New System.Windows.Forms.Button
		Me.cmdAllOn = New System.Windows.Forms.Button
		Me.cmdCurrentLayerVisibility = New System.Windows.Forms.Button
		Me.tvwLayers = New System.Windows.Forms.TreeView
		Me.Label3 = New System.Windows.Forms.Label
		Me.TabPage1 = New System.Windows.Forms.TabPage
		Me.Label6 = New System.Windows.Forms.Label
		Me.tvwLayerOrder = New System.Windows.Forms.TreeView
		Me.cmdCurrentLayerOrder = New System.Windows.Forms.Button
		Me.cmdDown = New System.Windows.Forms.Button
		Me.cmdUp = New System.Windows.Forms.Button
		Me.chkSortLayers = New System.Windows.Forms.CheckBox
		Me.TabPage2 = New System.Windows.Forms.TabPage
		Me.cmbBookMarks = New System.Windows.Forms.ComboBox
		Me.txtStartCoordX = New System.Windows.Forms.TextBox
		Me.txtStartCoordY = New System.Windows.Forms.TextBox
		Me.txtEndCoordX = New System.Windows.Forms.TextBox
		Me.txtEndCoordY = New System.Windows.Forms.TextBox
		Me.optExtentMapSeries = New System.Windows.Forms.RadioButton
		Me.optExtentBookmark = New System.Windows.Forms.RadioButton
		Me.optExtentManual = New System.Windows.Forms.RadioButton
		Me.optExtentIgnore = New System.Windows.Forms.RadioButton
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label14 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label19 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.Label22 = New System.Windows.Forms.Label
		Me.TabPage3 = New System.Windows.Forms.TabPage
		Me.txtCustomText4 = New System.Windows.Forms.TextBox
		Me.txtCustomText3 = New System.Windows.Forms.TextBox
		Me.txtCustomText2 = New System.Windows.Forms.TextBox
		Me.txtCustomText1 = New System.Windows.Forms.TextBox
		Me.Label1_4 = New System.Windows.Forms.Label
		Me.Label1_3 = New System.Windows.Forms.Label
		Me.Label1_2 = New System.Windows.Forms.Label
		Me.Label1_0 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.TabPage4 = New System.Windows.Forms.TabPage
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.optNewLayersOn = New System.Windows.Forms.RadioButton
		Me.optNewLayersOff = New System.Windows.Forms.RadioButton
		Me.optNewLayersIgnore = New System.Windows.Forms.RadioButton
		Me.Label40 = New System.Windows.Forms.Label
		Me.Label39 = New System.Windows.Forms.Label
		Me.Label38 = New System.Windows.Forms.Label
		Me.Label37 = New System.Windows.Forms.Label
		Me.Label36 = New System.Windows.Forms.Label
		Me.Label35 = New System.Windows.Forms.Label
		Me.Label33 = New System.Windows.Forms.Label
		Me.Label32 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label29 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label1_1 = New System.Windows.Forms.Label
		Me.SSTabThemeProps.SuspendLayout()
		Me.TabPage0.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.TabPage3.SuspendLayout()
		Me.TabPage4.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdFullExtent
		'
		Me.cmdFullExtent.BackColor = System.Drawing.Color.Transparent
		Me.cmdFullExtent.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFullExtent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFullExtent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFullExtent.Location = New System.Drawing.Point(320, 152)
		Me.cmdFullExtent.Name = "cmdFullExtent"
		Me.cmdFullExtent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFullExtent.Size = New System.Drawing.Size(81, 21)
		Me.cmdFullExtent.TabIndex = 43
		Me.cmdFullExtent.Text = "Full Extent"
		Me.ToolTip1.SetToolTip(Me.cmdFullExtent, "Extent of all Layers in Map")
		Me.cmdFullExtent.UseVisualStyleBackColor = False
		'
		'cmdCurrentExtent
		'
		Me.cmdCurrentExtent.BackColor = System.Drawing.Color.Transparent
		Me.cmdCurrentExtent.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCurrentExtent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCurrentExtent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCurrentExtent.Location = New System.Drawing.Point(320, 128)
		Me.cmdCurrentExtent.Name = "cmdCurrentExtent"
		Me.cmdCurrentExtent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCurrentExtent.Size = New System.Drawing.Size(81, 21)
		Me.cmdCurrentExtent.TabIndex = 42
		Me.cmdCurrentExtent.Text = "Current Extent"
		Me.ToolTip1.SetToolTip(Me.cmdCurrentExtent, "Current Map Extent")
		Me.cmdCurrentExtent.UseVisualStyleBackColor = False
		'
		'cmdBack
		'
		Me.cmdBack.BackColor = System.Drawing.Color.Transparent
		Me.cmdBack.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBack.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBack.Location = New System.Drawing.Point(184, 468)
		Me.cmdBack.Name = "cmdBack"
		Me.cmdBack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBack.Size = New System.Drawing.Size(81, 25)
		Me.cmdBack.TabIndex = 57
		Me.cmdBack.Text = "< Back"
		Me.cmdBack.UseVisualStyleBackColor = False
		'
		'cmdNext
		'
		Me.cmdNext.BackColor = System.Drawing.Color.Transparent
		Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNext.Location = New System.Drawing.Point(265, 468)
		Me.cmdNext.Name = "cmdNext"
		Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNext.Size = New System.Drawing.Size(81, 25)
		Me.cmdNext.TabIndex = 56
		Me.cmdNext.Text = "Next >"
		Me.cmdNext.UseVisualStyleBackColor = False
		'
		'txtThemeName
		'
		Me.txtThemeName.AcceptsReturn = True
		Me.txtThemeName.BackColor = System.Drawing.SystemColors.Window
		Me.txtThemeName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtThemeName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtThemeName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtThemeName.Location = New System.Drawing.Point(104, 8)
		Me.txtThemeName.MaxLength = 0
		Me.txtThemeName.Name = "txtThemeName"
		Me.txtThemeName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtThemeName.Size = New System.Drawing.Size(329, 20)
		Me.txtThemeName.TabIndex = 15
		Me.txtThemeName.Text = "New Theme 1"
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.Color.Transparent
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(352, 468)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 25)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(96, 468)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'SSTabThemeProps
		'
		Me.SSTabThemeProps.Controls.Add(Me.TabPage0)
		Me.SSTabThemeProps.Controls.Add(Me.TabPage1)
		Me.SSTabThemeProps.Controls.Add(Me.TabPage2)
		Me.SSTabThemeProps.Controls.Add(Me.TabPage3)
		Me.SSTabThemeProps.Controls.Add(Me.TabPage4)
		Me.SSTabThemeProps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTabThemeProps.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTabThemeProps.Location = New System.Drawing.Point(16, 40)
		Me.SSTabThemeProps.Name = "SSTabThemeProps"
		Me.SSTabThemeProps.SelectedIndex = 1
		Me.SSTabThemeProps.Size = New System.Drawing.Size(417, 422)
		Me.SSTabThemeProps.TabIndex = 2
		'
		'TabPage0
		'
		Me.TabPage0.Controls.Add(Me.chkLayerVisibility)
		Me.TabPage0.Controls.Add(Me.cmdAllOff)
		Me.TabPage0.Controls.Add(Me.cmdAllOn)
		Me.TabPage0.Controls.Add(Me.cmdCurrentLayerVisibility)
		Me.TabPage0.Controls.Add(Me.tvwLayers)
		Me.TabPage0.Controls.Add(Me.Label3)
		Me.TabPage0.Location = New System.Drawing.Point(4, 22)
		Me.TabPage0.Name = "TabPage0"
		Me.TabPage0.Size = New System.Drawing.Size(409, 396)
		Me.TabPage0.TabIndex = 0
		Me.TabPage0.Text = "Layer Visibility"
		Me.TabPage0.UseVisualStyleBackColor = True
		'
		'chkLayerVisibility
		'
		Me.chkLayerVisibility.BackColor = System.Drawing.Color.Transparent
		Me.chkLayerVisibility.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkLayerVisibility.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkLayerVisibility.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkLayerVisibility.Location = New System.Drawing.Point(13, 49)
		Me.chkLayerVisibility.Name = "chkLayerVisibility"
		Me.chkLayerVisibility.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkLayerVisibility.Size = New System.Drawing.Size(281, 17)
		Me.chkLayerVisibility.TabIndex = 62
		Me.chkLayerVisibility.Text = "Manage Layer Visibility"
		Me.chkLayerVisibility.UseVisualStyleBackColor = False
		'
		'cmdAllOff
		'
		Me.cmdAllOff.BackColor = System.Drawing.Color.Transparent
		Me.cmdAllOff.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllOff.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllOff.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllOff.Location = New System.Drawing.Point(347, 352)
		Me.cmdAllOff.Name = "cmdAllOff"
		Me.cmdAllOff.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllOff.Size = New System.Drawing.Size(49, 25)
		Me.cmdAllOff.TabIndex = 59
		Me.cmdAllOff.Text = "All Off"
		Me.cmdAllOff.UseVisualStyleBackColor = False
		'
		'cmdAllOn
		'
		Me.cmdAllOn.BackColor = System.Drawing.Color.Transparent
		Me.cmdAllOn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllOn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllOn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllOn.Location = New System.Drawing.Point(291, 352)
		Me.cmdAllOn.Name = "cmdAllOn"
		Me.cmdAllOn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllOn.Size = New System.Drawing.Size(49, 25)
		Me.cmdAllOn.TabIndex = 58
		Me.cmdAllOn.Text = "All On"
		Me.cmdAllOn.UseVisualStyleBackColor = False
		'
		'cmdCurrentLayerVisibility
		'
		Me.cmdCurrentLayerVisibility.BackColor = System.Drawing.Color.Transparent
		Me.cmdCurrentLayerVisibility.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCurrentLayerVisibility.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCurrentLayerVisibility.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCurrentLayerVisibility.Location = New System.Drawing.Point(13, 352)
		Me.cmdCurrentLayerVisibility.Name = "cmdCurrentLayerVisibility"
		Me.cmdCurrentLayerVisibility.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCurrentLayerVisibility.Size = New System.Drawing.Size(153, 25)
		Me.cmdCurrentLayerVisibility.TabIndex = 26
		Me.cmdCurrentLayerVisibility.Text = "Current Layer Visibility"
		Me.cmdCurrentLayerVisibility.UseVisualStyleBackColor = False
		'
		'tvwLayers
		'
		Me.tvwLayers.CheckBoxes = True
		Me.tvwLayers.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwLayers.Indent = 1
		Me.tvwLayers.Location = New System.Drawing.Point(13, 72)
		Me.tvwLayers.Name = "tvwLayers"
		Me.tvwLayers.Size = New System.Drawing.Size(383, 273)
		Me.tvwLayers.TabIndex = 24
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(10, 10)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(393, 17)
		Me.Label3.TabIndex = 25
		Me.Label3.Text = "Select which layers are turned on or off for this theme:"
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me.Label6)
		Me.TabPage1.Controls.Add(Me.tvwLayerOrder)
		Me.TabPage1.Controls.Add(Me.cmdCurrentLayerOrder)
		Me.TabPage1.Controls.Add(Me.cmdDown)
		Me.TabPage1.Controls.Add(Me.cmdUp)
		Me.TabPage1.Controls.Add(Me.chkSortLayers)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Size = New System.Drawing.Size(409, 396)
		Me.TabPage1.TabIndex = 1
		Me.TabPage1.Text = "Layer Order"
		Me.TabPage1.UseVisualStyleBackColor = True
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
		Me.Label6.Size = New System.Drawing.Size(393, 38)
		Me.Label6.TabIndex = 28
		Me.Label6.Text = "Select the layer order for this theme (layers in groups can't be reordered):"
		'
		'tvwLayerOrder
		'
		Me.tvwLayerOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvwLayerOrder.HideSelection = False
		Me.tvwLayerOrder.Indent = 1
		Me.tvwLayerOrder.Location = New System.Drawing.Point(13, 72)
		Me.tvwLayerOrder.Name = "tvwLayerOrder"
		Me.tvwLayerOrder.Size = New System.Drawing.Size(351, 273)
		Me.tvwLayerOrder.TabIndex = 27
		'
		'cmdCurrentLayerOrder
		'
		Me.cmdCurrentLayerOrder.BackColor = System.Drawing.Color.Transparent
		Me.cmdCurrentLayerOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCurrentLayerOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCurrentLayerOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCurrentLayerOrder.Location = New System.Drawing.Point(13, 351)
		Me.cmdCurrentLayerOrder.Name = "cmdCurrentLayerOrder"
		Me.cmdCurrentLayerOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCurrentLayerOrder.Size = New System.Drawing.Size(153, 25)
		Me.cmdCurrentLayerOrder.TabIndex = 29
		Me.cmdCurrentLayerOrder.Text = "Current Layer Order"
		Me.cmdCurrentLayerOrder.UseVisualStyleBackColor = False
		'
		'cmdDown
		'
		Me.cmdDown.BackColor = System.Drawing.Color.Transparent
		Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
		Me.cmdDown.Location = New System.Drawing.Point(371, 104)
		Me.cmdDown.Name = "cmdDown"
		Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDown.Size = New System.Drawing.Size(25, 25)
		Me.cmdDown.TabIndex = 30
		Me.cmdDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdDown.UseVisualStyleBackColor = False
		'
		'cmdUp
		'
		Me.cmdUp.BackColor = System.Drawing.Color.Transparent
		Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
		Me.cmdUp.Location = New System.Drawing.Point(371, 72)
		Me.cmdUp.Name = "cmdUp"
		Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUp.Size = New System.Drawing.Size(25, 25)
		Me.cmdUp.TabIndex = 31
		Me.cmdUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdUp.UseVisualStyleBackColor = False
		'
		'chkSortLayers
		'
		Me.chkSortLayers.BackColor = System.Drawing.Color.Transparent
		Me.chkSortLayers.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSortLayers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSortLayers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSortLayers.Location = New System.Drawing.Point(13, 49)
		Me.chkSortLayers.Name = "chkSortLayers"
		Me.chkSortLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSortLayers.Size = New System.Drawing.Size(281, 17)
		Me.chkSortLayers.TabIndex = 61
		Me.chkSortLayers.Text = "Manager Layer Order"
		Me.chkSortLayers.UseVisualStyleBackColor = False
		'
		'TabPage2
		'
		Me.TabPage2.Controls.Add(Me.cmbBookMarks)
		Me.TabPage2.Controls.Add(Me.cmdFullExtent)
		Me.TabPage2.Controls.Add(Me.cmdCurrentExtent)
		Me.TabPage2.Controls.Add(Me.txtStartCoordX)
		Me.TabPage2.Controls.Add(Me.txtStartCoordY)
		Me.TabPage2.Controls.Add(Me.txtEndCoordX)
		Me.TabPage2.Controls.Add(Me.txtEndCoordY)
		Me.TabPage2.Controls.Add(Me.optExtentMapSeries)
		Me.TabPage2.Controls.Add(Me.optExtentBookmark)
		Me.TabPage2.Controls.Add(Me.optExtentManual)
		Me.TabPage2.Controls.Add(Me.optExtentIgnore)
		Me.TabPage2.Controls.Add(Me.Label10)
		Me.TabPage2.Controls.Add(Me.Label9)
		Me.TabPage2.Controls.Add(Me.Label14)
		Me.TabPage2.Controls.Add(Me.Label16)
		Me.TabPage2.Controls.Add(Me.Label8)
		Me.TabPage2.Controls.Add(Me.Label19)
		Me.TabPage2.Controls.Add(Me.Label21)
		Me.TabPage2.Controls.Add(Me.Label22)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Size = New System.Drawing.Size(409, 396)
		Me.TabPage2.TabIndex = 2
		Me.TabPage2.Text = "Map Extent"
		Me.TabPage2.UseVisualStyleBackColor = True
		'
		'cmbBookMarks
		'
		Me.cmbBookMarks.BackColor = System.Drawing.SystemColors.Window
		Me.cmbBookMarks.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbBookMarks.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbBookMarks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbBookMarks.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbBookMarks.Location = New System.Drawing.Point(64, 208)
		Me.cmbBookMarks.Name = "cmbBookMarks"
		Me.cmbBookMarks.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbBookMarks.Size = New System.Drawing.Size(257, 22)
		Me.cmbBookMarks.Sorted = True
		Me.cmbBookMarks.TabIndex = 44
		'
		'txtStartCoordX
		'
		Me.txtStartCoordX.AcceptsReturn = True
		Me.txtStartCoordX.BackColor = System.Drawing.SystemColors.Window
		Me.txtStartCoordX.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStartCoordX.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStartCoordX.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStartCoordX.Location = New System.Drawing.Point(64, 128)
		Me.txtStartCoordX.MaxLength = 0
		Me.txtStartCoordX.Name = "txtStartCoordX"
		Me.txtStartCoordX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStartCoordX.Size = New System.Drawing.Size(113, 20)
		Me.txtStartCoordX.TabIndex = 35
		Me.txtStartCoordX.Text = "0"
		Me.txtStartCoordX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtStartCoordY
		'
		Me.txtStartCoordY.AcceptsReturn = True
		Me.txtStartCoordY.BackColor = System.Drawing.SystemColors.Window
		Me.txtStartCoordY.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStartCoordY.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStartCoordY.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStartCoordY.Location = New System.Drawing.Point(64, 152)
		Me.txtStartCoordY.MaxLength = 0
		Me.txtStartCoordY.Name = "txtStartCoordY"
		Me.txtStartCoordY.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStartCoordY.Size = New System.Drawing.Size(113, 20)
		Me.txtStartCoordY.TabIndex = 34
		Me.txtStartCoordY.Text = "0"
		Me.txtStartCoordY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtEndCoordX
		'
		Me.txtEndCoordX.AcceptsReturn = True
		Me.txtEndCoordX.BackColor = System.Drawing.SystemColors.Window
		Me.txtEndCoordX.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEndCoordX.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEndCoordX.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEndCoordX.Location = New System.Drawing.Point(200, 128)
		Me.txtEndCoordX.MaxLength = 0
		Me.txtEndCoordX.Name = "txtEndCoordX"
		Me.txtEndCoordX.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEndCoordX.Size = New System.Drawing.Size(113, 20)
		Me.txtEndCoordX.TabIndex = 33
		Me.txtEndCoordX.Text = "0"
		Me.txtEndCoordX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'txtEndCoordY
		'
		Me.txtEndCoordY.AcceptsReturn = True
		Me.txtEndCoordY.BackColor = System.Drawing.SystemColors.Window
		Me.txtEndCoordY.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEndCoordY.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEndCoordY.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEndCoordY.Location = New System.Drawing.Point(200, 152)
		Me.txtEndCoordY.MaxLength = 0
		Me.txtEndCoordY.Name = "txtEndCoordY"
		Me.txtEndCoordY.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEndCoordY.Size = New System.Drawing.Size(113, 20)
		Me.txtEndCoordY.TabIndex = 32
		Me.txtEndCoordY.Text = "0"
		Me.txtEndCoordY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'optExtentMapSeries
		'
		Me.optExtentMapSeries.BackColor = System.Drawing.Color.Transparent
		Me.optExtentMapSeries.Cursor = System.Windows.Forms.Cursors.Default
		Me.optExtentMapSeries.Enabled = False
		Me.optExtentMapSeries.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optExtentMapSeries.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optExtentMapSeries.Location = New System.Drawing.Point(13, 344)
		Me.optExtentMapSeries.Name = "optExtentMapSeries"
		Me.optExtentMapSeries.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optExtentMapSeries.Size = New System.Drawing.Size(281, 25)
		Me.optExtentMapSeries.TabIndex = 20
		Me.optExtentMapSeries.Text = "Map extent set by map series properties"
		Me.optExtentMapSeries.UseVisualStyleBackColor = False
		Me.optExtentMapSeries.Visible = False
		'
		'optExtentBookmark
		'
		Me.optExtentBookmark.BackColor = System.Drawing.Color.Transparent
		Me.optExtentBookmark.Cursor = System.Windows.Forms.Cursors.Default
		Me.optExtentBookmark.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optExtentBookmark.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optExtentBookmark.Location = New System.Drawing.Point(21, 176)
		Me.optExtentBookmark.Name = "optExtentBookmark"
		Me.optExtentBookmark.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optExtentBookmark.Size = New System.Drawing.Size(281, 25)
		Me.optExtentBookmark.TabIndex = 19
		Me.optExtentBookmark.Text = "Set extent from bookmark:"
		Me.optExtentBookmark.UseVisualStyleBackColor = False
		'
		'optExtentManual
		'
		Me.optExtentManual.BackColor = System.Drawing.Color.Transparent
		Me.optExtentManual.Cursor = System.Windows.Forms.Cursors.Default
		Me.optExtentManual.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optExtentManual.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optExtentManual.Location = New System.Drawing.Point(21, 88)
		Me.optExtentManual.Name = "optExtentManual"
		Me.optExtentManual.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optExtentManual.Size = New System.Drawing.Size(281, 25)
		Me.optExtentManual.TabIndex = 18
		Me.optExtentManual.Text = "Set map extent manually:"
		Me.optExtentManual.UseVisualStyleBackColor = False
		'
		'optExtentIgnore
		'
		Me.optExtentIgnore.BackColor = System.Drawing.Color.Transparent
		Me.optExtentIgnore.Checked = True
		Me.optExtentIgnore.Cursor = System.Windows.Forms.Cursors.Default
		Me.optExtentIgnore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optExtentIgnore.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optExtentIgnore.Location = New System.Drawing.Point(21, 56)
		Me.optExtentIgnore.Name = "optExtentIgnore"
		Me.optExtentIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optExtentIgnore.Size = New System.Drawing.Size(281, 25)
		Me.optExtentIgnore.TabIndex = 17
		Me.optExtentIgnore.TabStop = True
		Me.optExtentIgnore.Text = "Do not adjust map extent"
		Me.optExtentIgnore.UseVisualStyleBackColor = False
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.Transparent
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(18, 245)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(361, 33)
		Me.Label10.TabIndex = 60
		Me.Label10.Text = "If the Data Frame also has map series properties, the extent is set by the map se" & _
			"ries."
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.Transparent
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(10, 10)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(393, 17)
		Me.Label9.TabIndex = 45
		Me.Label9.Text = "Select map extent for this theme:"
		'
		'Label14
		'
		Me.Label14.BackColor = System.Drawing.Color.Transparent
		Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(64, 112)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(89, 17)
		Me.Label14.TabIndex = 41
		Me.Label14.Text = "Lower Left:"
		'
		'Label16
		'
		Me.Label16.BackColor = System.Drawing.Color.Transparent
		Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(200, 112)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(97, 17)
		Me.Label16.TabIndex = 40
		Me.Label16.Text = "Upper Right:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(40, 128)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(17, 17)
		Me.Label8.TabIndex = 39
		Me.Label8.Text = "X:"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.Color.Transparent
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(40, 152)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(17, 17)
		Me.Label19.TabIndex = 38
		Me.Label19.Text = "Y:"
		Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.Color.Transparent
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(176, 128)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(18, 17)
		Me.Label21.TabIndex = 37
		Me.Label21.Text = "X:"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.Color.Transparent
		Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label22.Location = New System.Drawing.Point(176, 152)
		Me.Label22.Name = "Label22"
		Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label22.Size = New System.Drawing.Size(18, 17)
		Me.Label22.TabIndex = 36
		Me.Label22.Text = "Y:"
		Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'TabPage3
		'
		Me.TabPage3.Controls.Add(Me.txtCustomText4)
		Me.TabPage3.Controls.Add(Me.txtCustomText3)
		Me.TabPage3.Controls.Add(Me.txtCustomText2)
		Me.TabPage3.Controls.Add(Me.txtCustomText1)
		Me.TabPage3.Controls.Add(Me.Label1_4)
		Me.TabPage3.Controls.Add(Me.Label1_3)
		Me.TabPage3.Controls.Add(Me.Label1_2)
		Me.TabPage3.Controls.Add(Me.Label1_0)
		Me.TabPage3.Controls.Add(Me.Label2)
		Me.TabPage3.Location = New System.Drawing.Point(4, 22)
		Me.TabPage3.Name = "TabPage3"
		Me.TabPage3.Size = New System.Drawing.Size(409, 396)
		Me.TabPage3.TabIndex = 3
		Me.TabPage3.Text = "Custom Text"
		Me.TabPage3.UseVisualStyleBackColor = True
		'
		'txtCustomText4
		'
		Me.txtCustomText4.AcceptsReturn = True
		Me.txtCustomText4.BackColor = System.Drawing.SystemColors.Window
		Me.txtCustomText4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCustomText4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCustomText4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCustomText4.Location = New System.Drawing.Point(13, 312)
		Me.txtCustomText4.MaxLength = 0
		Me.txtCustomText4.Multiline = True
		Me.txtCustomText4.Name = "txtCustomText4"
		Me.txtCustomText4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCustomText4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtCustomText4.Size = New System.Drawing.Size(385, 56)
		Me.txtCustomText4.TabIndex = 51
		'
		'txtCustomText3
		'
		Me.txtCustomText3.AcceptsReturn = True
		Me.txtCustomText3.BackColor = System.Drawing.SystemColors.Window
		Me.txtCustomText3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCustomText3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCustomText3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCustomText3.Location = New System.Drawing.Point(13, 232)
		Me.txtCustomText3.MaxLength = 0
		Me.txtCustomText3.Multiline = True
		Me.txtCustomText3.Name = "txtCustomText3"
		Me.txtCustomText3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCustomText3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtCustomText3.Size = New System.Drawing.Size(385, 56)
		Me.txtCustomText3.TabIndex = 49
		'
		'txtCustomText2
		'
		Me.txtCustomText2.AcceptsReturn = True
		Me.txtCustomText2.BackColor = System.Drawing.SystemColors.Window
		Me.txtCustomText2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCustomText2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCustomText2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCustomText2.Location = New System.Drawing.Point(13, 152)
		Me.txtCustomText2.MaxLength = 0
		Me.txtCustomText2.Multiline = True
		Me.txtCustomText2.Name = "txtCustomText2"
		Me.txtCustomText2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCustomText2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtCustomText2.Size = New System.Drawing.Size(385, 56)
		Me.txtCustomText2.TabIndex = 47
		'
		'txtCustomText1
		'
		Me.txtCustomText1.AcceptsReturn = True
		Me.txtCustomText1.BackColor = System.Drawing.SystemColors.Window
		Me.txtCustomText1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCustomText1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCustomText1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCustomText1.Location = New System.Drawing.Point(13, 72)
		Me.txtCustomText1.MaxLength = 0
		Me.txtCustomText1.Multiline = True
		Me.txtCustomText1.Name = "txtCustomText1"
		Me.txtCustomText1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCustomText1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtCustomText1.Size = New System.Drawing.Size(385, 56)
		Me.txtCustomText1.TabIndex = 23
		'
		'Label1_4
		'
		Me.Label1_4.BackColor = System.Drawing.Color.Transparent
		Me.Label1_4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_4.Location = New System.Drawing.Point(10, 293)
		Me.Label1_4.Name = "Label1_4"
		Me.Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_4.Size = New System.Drawing.Size(113, 16)
		Me.Label1_4.TabIndex = 50
		Me.Label1_4.Text = "Custom Text 4:"
		'
		'Label1_3
		'
		Me.Label1_3.BackColor = System.Drawing.Color.Transparent
		Me.Label1_3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_3.Location = New System.Drawing.Point(10, 213)
		Me.Label1_3.Name = "Label1_3"
		Me.Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_3.Size = New System.Drawing.Size(113, 16)
		Me.Label1_3.TabIndex = 48
		Me.Label1_3.Text = "Custom Text 3:"
		'
		'Label1_2
		'
		Me.Label1_2.BackColor = System.Drawing.Color.Transparent
		Me.Label1_2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_2.Location = New System.Drawing.Point(10, 133)
		Me.Label1_2.Name = "Label1_2"
		Me.Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_2.Size = New System.Drawing.Size(113, 16)
		Me.Label1_2.TabIndex = 46
		Me.Label1_2.Text = "Custom Text 2:"
		'
		'Label1_0
		'
		Me.Label1_0.BackColor = System.Drawing.Color.Transparent
		Me.Label1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_0.Location = New System.Drawing.Point(10, 53)
		Me.Label1_0.Name = "Label1_0"
		Me.Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_0.Size = New System.Drawing.Size(113, 16)
		Me.Label1_0.TabIndex = 22
		Me.Label1_0.Text = "Custom Text 1:"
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
		Me.Label2.Size = New System.Drawing.Size(393, 33)
		Me.Label2.TabIndex = 21
		Me.Label2.Text = "Custom text can be used with Series Text elements to create dynamic text labels."
		'
		'TabPage4
		'
		Me.TabPage4.Controls.Add(Me.Label1)
		Me.TabPage4.Controls.Add(Me.Frame1)
		Me.TabPage4.Location = New System.Drawing.Point(4, 22)
		Me.TabPage4.Name = "TabPage4"
		Me.TabPage4.Size = New System.Drawing.Size(409, 396)
		Me.TabPage4.TabIndex = 4
		Me.TabPage4.Text = "Options"
		Me.TabPage4.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(10, 10)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(393, 38)
		Me.Label1.TabIndex = 53
		Me.Label1.Text = "Select what to do if new layers are added to a map after the theme has been creat" & _
			"ed."
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Controls.Add(Me.optNewLayersOn)
		Me.Frame1.Controls.Add(Me.optNewLayersOff)
		Me.Frame1.Controls.Add(Me.optNewLayersIgnore)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(13, 51)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(385, 105)
		Me.Frame1.TabIndex = 52
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "When a new layer is added to the map:"
		'
		'optNewLayersOn
		'
		Me.optNewLayersOn.BackColor = System.Drawing.Color.Transparent
		Me.optNewLayersOn.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNewLayersOn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNewLayersOn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNewLayersOn.Location = New System.Drawing.Point(16, 72)
		Me.optNewLayersOn.Name = "optNewLayersOn"
		Me.optNewLayersOn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNewLayersOn.Size = New System.Drawing.Size(225, 17)
		Me.optNewLayersOn.TabIndex = 55
		Me.optNewLayersOn.TabStop = True
		Me.optNewLayersOn.Text = "Turn layer on"
		Me.optNewLayersOn.UseVisualStyleBackColor = False
		'
		'optNewLayersOff
		'
		Me.optNewLayersOff.BackColor = System.Drawing.Color.Transparent
		Me.optNewLayersOff.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNewLayersOff.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNewLayersOff.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNewLayersOff.Location = New System.Drawing.Point(16, 48)
		Me.optNewLayersOff.Name = "optNewLayersOff"
		Me.optNewLayersOff.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNewLayersOff.Size = New System.Drawing.Size(225, 17)
		Me.optNewLayersOff.TabIndex = 54
		Me.optNewLayersOff.TabStop = True
		Me.optNewLayersOff.Text = "Turn layer off"
		Me.optNewLayersOff.UseVisualStyleBackColor = False
		'
		'optNewLayersIgnore
		'
		Me.optNewLayersIgnore.BackColor = System.Drawing.Color.Transparent
		Me.optNewLayersIgnore.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNewLayersIgnore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNewLayersIgnore.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNewLayersIgnore.Location = New System.Drawing.Point(16, 24)
		Me.optNewLayersIgnore.Name = "optNewLayersIgnore"
		Me.optNewLayersIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNewLayersIgnore.Size = New System.Drawing.Size(225, 17)
		Me.optNewLayersIgnore.TabIndex = 53
		Me.optNewLayersIgnore.TabStop = True
		Me.optNewLayersIgnore.Text = "Ignore layer"
		Me.optNewLayersIgnore.UseVisualStyleBackColor = False
		'
		'Label40
		'
		Me.Label40.BackColor = System.Drawing.SystemColors.Control
		Me.Label40.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label40.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label40.Location = New System.Drawing.Point(-4664, 57)
		Me.Label40.Name = "Label40"
		Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label40.Size = New System.Drawing.Size(33, 17)
		Me.Label40.TabIndex = 14
		Me.Label40.Text = "pts"
		Me.Label40.Visible = False
		'
		'Label39
		'
		Me.Label39.BackColor = System.Drawing.SystemColors.Control
		Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label39.Location = New System.Drawing.Point(-4984, 40)
		Me.Label39.Name = "Label39"
		Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label39.Size = New System.Drawing.Size(73, 17)
		Me.Label39.TabIndex = 13
		Me.Label39.Text = "Column font:"
		Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label38
		'
		Me.Label38.BackColor = System.Drawing.SystemColors.Control
		Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label38.Location = New System.Drawing.Point(-4936, 72)
		Me.Label38.Name = "Label38"
		Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label38.Size = New System.Drawing.Size(97, 17)
		Me.Label38.TabIndex = 12
		Me.Label38.Text = "Background:"
		'
		'Label37
		'
		Me.Label37.BackColor = System.Drawing.SystemColors.Control
		Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label37.Location = New System.Drawing.Point(-4760, 72)
		Me.Label37.Name = "Label37"
		Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label37.Size = New System.Drawing.Size(129, 17)
		Me.Label37.TabIndex = 11
		Me.Label37.Text = "Alternate Background:"
		'
		'Label36
		'
		Me.Label36.BackColor = System.Drawing.SystemColors.Control
		Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label36.Location = New System.Drawing.Point(-4984, 40)
		Me.Label36.Name = "Label36"
		Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label36.Size = New System.Drawing.Size(89, 17)
		Me.Label36.TabIndex = 10
		Me.Label36.Text = "Column Width:"
		'
		'Label35
		'
		Me.Label35.BackColor = System.Drawing.SystemColors.Control
		Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label35.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label35.Location = New System.Drawing.Point(-4984, 64)
		Me.Label35.Name = "Label35"
		Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label35.Size = New System.Drawing.Size(65, 17)
		Me.Label35.TabIndex = 9
		Me.Label35.Text = "Margins:"
		'
		'Label33
		'
		Me.Label33.BackColor = System.Drawing.SystemColors.Control
		Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label33.Location = New System.Drawing.Point(-4944, 104)
		Me.Label33.Name = "Label33"
		Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label33.Size = New System.Drawing.Size(49, 17)
		Me.Label33.TabIndex = 8
		Me.Label33.Text = "Bottom:"
		'
		'Label32
		'
		Me.Label32.BackColor = System.Drawing.SystemColors.Control
		Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label32.Location = New System.Drawing.Point(-4944, 80)
		Me.Label32.Name = "Label32"
		Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label32.Size = New System.Drawing.Size(49, 17)
		Me.Label32.TabIndex = 7
		Me.Label32.Text = "Top:"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(-4944, 128)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(49, 17)
		Me.Label7.TabIndex = 6
		Me.Label7.Text = "Left:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(-4944, 152)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(49, 17)
		Me.Label5.TabIndex = 5
		Me.Label5.Text = "Right:"
		'
		'Label29
		'
		Me.Label29.BackColor = System.Drawing.SystemColors.Control
		Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label29.Location = New System.Drawing.Point(-4944, 56)
		Me.Label29.Name = "Label29"
		Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label29.Size = New System.Drawing.Size(121, 17)
		Me.Label29.TabIndex = 4
		Me.Label29.Text = "Font:"
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(-4808, 56)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(49, 17)
		Me.Label4.TabIndex = 3
		Me.Label4.Text = "Spacing:"
		'
		'Label1_1
		'
		Me.Label1_1.BackColor = System.Drawing.Color.Transparent
		Me.Label1_1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1_1.Location = New System.Drawing.Point(16, 8)
		Me.Label1_1.Name = "Label1_1"
		Me.Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1_1.Size = New System.Drawing.Size(81, 24)
		Me.Label1_1.TabIndex = 16
		Me.Label1_1.Text = "Theme Name:"
		'
		'ThemeProperties
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(449, 508)
		Me.Controls.Add(Me.cmdBack)
		Me.Controls.Add(Me.cmdNext)
		Me.Controls.Add(Me.txtThemeName)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.SSTabThemeProps)
		Me.Controls.Add(Me.Label1_1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "ThemeProperties"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Theme Properties"
		Me.SSTabThemeProps.ResumeLayout(False)
		Me.TabPage0.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage2.ResumeLayout(False)
		Me.TabPage2.PerformLayout()
		Me.TabPage3.ResumeLayout(False)
		Me.TabPage3.PerformLayout()
		Me.TabPage4.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents chkLayerVisibility As System.Windows.Forms.CheckBox
#End Region 
End Class
