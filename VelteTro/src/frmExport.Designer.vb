<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
	Public WithEvents cmdOptions As System.Windows.Forms.Button
	Public WithEvents cmbExportType As System.Windows.Forms.ComboBox
	Public WithEvents fraMapSize As System.Windows.Forms.GroupBox
	Public WithEvents cmdNamingOptions As System.Windows.Forms.Button
	Public WithEvents cmdBrowse As System.Windows.Forms.Button
	Public WithEvents txtPath As System.Windows.Forms.TextBox
	Public WithEvents lblExportTo As System.Windows.Forms.Label
	Public WithEvents fraPrinter As System.Windows.Forms.GroupBox
	Public WithEvents cmdSelectPages As System.Windows.Forms.Button
	Public WithEvents OptPrintCurrentSection As System.Windows.Forms.RadioButton
	Public WithEvents optPrintAll As System.Windows.Forms.RadioButton
	Public WithEvents optPrintCurrentPage As System.Windows.Forms.RadioButton
	Public WithEvents optPrintPages As System.Windows.Forms.RadioButton
	Public WithEvents txtPrintPages As System.Windows.Forms.TextBox
	Public WithEvents cmbPrintSides As System.Windows.Forms.ComboBox
	Public WithEvents lblPrintPagesDesc As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents fraPageRange As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public dlgExportSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents lblPrintStatus As System.Windows.Forms.Label
    Public WithEvents fraOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents ChkPauseDrawing As System.Windows.Forms.CheckBox
    Public WithEvents chkPause As System.Windows.Forms.CheckBox
    Friend WithEvents txtPause As System.Windows.Forms.NumericUpDown
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents chkRunPythonScript As System.Windows.Forms.CheckBox
    Public WithEvents chkGeneratePythonScript As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents chkDeletePDFs As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExport))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.cmdSelectPages = New System.Windows.Forms.Button
        Me.fraMapSize = New System.Windows.Forms.GroupBox
        Me.cmdOptions = New System.Windows.Forms.Button
        Me.cmbExportType = New System.Windows.Forms.ComboBox
        Me.fraPrinter = New System.Windows.Forms.GroupBox
        Me.cmdNamingOptions = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblExportTo = New System.Windows.Forms.Label
        Me.fraPageRange = New System.Windows.Forms.GroupBox
        Me.OptPrintCurrentSection = New System.Windows.Forms.RadioButton
        Me.optPrintAll = New System.Windows.Forms.RadioButton
        Me.optPrintCurrentPage = New System.Windows.Forms.RadioButton
        Me.optPrintPages = New System.Windows.Forms.RadioButton
        Me.txtPrintPages = New System.Windows.Forms.TextBox
        Me.cmbPrintSides = New System.Windows.Forms.ComboBox
        Me.lblPrintPagesDesc = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.dlgExportSave = New System.Windows.Forms.SaveFileDialog
        Me.lblPrintStatus = New System.Windows.Forms.Label
        Me.fraOptions = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.ChkPauseDrawing = New System.Windows.Forms.CheckBox
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.txtPause = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkDeletePDFs = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkRunPythonScript = New System.Windows.Forms.CheckBox
        Me.chkGeneratePythonScript = New System.Windows.Forms.CheckBox
        Me.fraMapSize.SuspendLayout()
        Me.fraPrinter.SuspendLayout()
        Me.fraPageRange.SuspendLayout()
        Me.fraOptions.SuspendLayout()
        CType(Me.txtPause, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.Location = New System.Drawing.Point(440, 19)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(23, 23)
        Me.cmdBrowse.TabIndex = 14
        Me.cmdBrowse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdBrowse, "Set new Grid Layer")
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'cmdSelectPages
        '
        Me.cmdSelectPages.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectPages.Location = New System.Drawing.Point(224, 66)
        Me.cmdSelectPages.Name = "cmdSelectPages"
        Me.cmdSelectPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectPages.Size = New System.Drawing.Size(24, 22)
        Me.cmdSelectPages.TabIndex = 20
        Me.cmdSelectPages.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdSelectPages, "Select pages by name or from map")
        Me.cmdSelectPages.UseVisualStyleBackColor = False
        '
        'fraMapSize
        '
        Me.fraMapSize.BackColor = System.Drawing.Color.Transparent
        Me.fraMapSize.Controls.Add(Me.cmdOptions)
        Me.fraMapSize.Controls.Add(Me.cmbExportType)
        Me.fraMapSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMapSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMapSize.Location = New System.Drawing.Point(8, 88)
        Me.fraMapSize.Name = "fraMapSize"
        Me.fraMapSize.Padding = New System.Windows.Forms.Padding(0)
        Me.fraMapSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMapSize.Size = New System.Drawing.Size(209, 185)
        Me.fraMapSize.TabIndex = 15
        Me.fraMapSize.TabStop = False
        Me.fraMapSize.Text = "Type"
        '
        'cmdOptions
        '
        Me.cmdOptions.BackColor = System.Drawing.Color.Transparent
        Me.cmdOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptions.Location = New System.Drawing.Point(115, 51)
        Me.cmdOptions.Name = "cmdOptions"
        Me.cmdOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptions.Size = New System.Drawing.Size(78, 24)
        Me.cmdOptions.TabIndex = 17
        Me.cmdOptions.Text = "Options..."
        Me.cmdOptions.UseVisualStyleBackColor = False
        '
        'cmbExportType
        '
        Me.cmbExportType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbExportType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbExportType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbExportType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbExportType.Location = New System.Drawing.Point(16, 24)
        Me.cmbExportType.Name = "cmbExportType"
        Me.cmbExportType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbExportType.Size = New System.Drawing.Size(177, 22)
        Me.cmbExportType.TabIndex = 16
        '
        'fraPrinter
        '
        Me.fraPrinter.BackColor = System.Drawing.Color.Transparent
        Me.fraPrinter.Controls.Add(Me.cmdNamingOptions)
        Me.fraPrinter.Controls.Add(Me.cmdBrowse)
        Me.fraPrinter.Controls.Add(Me.txtPath)
        Me.fraPrinter.Controls.Add(Me.lblExportTo)
        Me.fraPrinter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrinter.Location = New System.Drawing.Point(8, 4)
        Me.fraPrinter.Name = "fraPrinter"
        Me.fraPrinter.Padding = New System.Windows.Forms.Padding(0)
        Me.fraPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPrinter.Size = New System.Drawing.Size(473, 78)
        Me.fraPrinter.TabIndex = 10
        Me.fraPrinter.TabStop = False
        Me.fraPrinter.Text = "Location"
        '
        'cmdNamingOptions
        '
        Me.cmdNamingOptions.BackColor = System.Drawing.Color.Transparent
        Me.cmdNamingOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNamingOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNamingOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNamingOptions.Location = New System.Drawing.Point(288, 43)
        Me.cmdNamingOptions.Name = "cmdNamingOptions"
        Me.cmdNamingOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNamingOptions.Size = New System.Drawing.Size(145, 24)
        Me.cmdNamingOptions.TabIndex = 18
        Me.cmdNamingOptions.Text = "File Naming Options..."
        Me.cmdNamingOptions.UseVisualStyleBackColor = False
        '
        'txtPath
        '
        Me.txtPath.AcceptsReturn = True
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPath.Location = New System.Drawing.Point(58, 19)
        Me.txtPath.MaxLength = 0
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(375, 20)
        Me.txtPath.TabIndex = 12
        '
        'lblExportTo
        '
        Me.lblExportTo.BackColor = System.Drawing.Color.Transparent
        Me.lblExportTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExportTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExportTo.Location = New System.Drawing.Point(16, 23)
        Me.lblExportTo.Name = "lblExportTo"
        Me.lblExportTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExportTo.Size = New System.Drawing.Size(36, 17)
        Me.lblExportTo.TabIndex = 13
        Me.lblExportTo.Text = "File:"
        Me.lblExportTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPageRange
        '
        Me.fraPageRange.BackColor = System.Drawing.Color.Transparent
        Me.fraPageRange.Controls.Add(Me.cmdSelectPages)
        Me.fraPageRange.Controls.Add(Me.OptPrintCurrentSection)
        Me.fraPageRange.Controls.Add(Me.optPrintAll)
        Me.fraPageRange.Controls.Add(Me.optPrintCurrentPage)
        Me.fraPageRange.Controls.Add(Me.optPrintPages)
        Me.fraPageRange.Controls.Add(Me.txtPrintPages)
        Me.fraPageRange.Controls.Add(Me.cmbPrintSides)
        Me.fraPageRange.Controls.Add(Me.lblPrintPagesDesc)
        Me.fraPageRange.Controls.Add(Me.Label3)
        Me.fraPageRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPageRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPageRange.Location = New System.Drawing.Point(224, 88)
        Me.fraPageRange.Name = "fraPageRange"
        Me.fraPageRange.Padding = New System.Windows.Forms.Padding(0)
        Me.fraPageRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPageRange.Size = New System.Drawing.Size(257, 185)
        Me.fraPageRange.TabIndex = 2
        Me.fraPageRange.TabStop = False
        Me.fraPageRange.Text = "Page range"
        '
        'OptPrintCurrentSection
        '
        Me.OptPrintCurrentSection.BackColor = System.Drawing.Color.Transparent
        Me.OptPrintCurrentSection.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPrintCurrentSection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptPrintCurrentSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPrintCurrentSection.Location = New System.Drawing.Point(16, 33)
        Me.OptPrintCurrentSection.Name = "OptPrintCurrentSection"
        Me.OptPrintCurrentSection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPrintCurrentSection.Size = New System.Drawing.Size(113, 17)
        Me.OptPrintCurrentSection.TabIndex = 19
        Me.OptPrintCurrentSection.TabStop = True
        Me.OptPrintCurrentSection.Text = "Current section"
        Me.OptPrintCurrentSection.UseVisualStyleBackColor = False
        '
        'optPrintAll
        '
        Me.optPrintAll.BackColor = System.Drawing.Color.Transparent
        Me.optPrintAll.Checked = True
        Me.optPrintAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPrintAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrintAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintAll.Location = New System.Drawing.Point(16, 16)
        Me.optPrintAll.Name = "optPrintAll"
        Me.optPrintAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPrintAll.Size = New System.Drawing.Size(81, 17)
        Me.optPrintAll.TabIndex = 7
        Me.optPrintAll.TabStop = True
        Me.optPrintAll.Text = "All"
        Me.optPrintAll.UseVisualStyleBackColor = False
        '
        'optPrintCurrentPage
        '
        Me.optPrintCurrentPage.BackColor = System.Drawing.Color.Transparent
        Me.optPrintCurrentPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPrintCurrentPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrintCurrentPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintCurrentPage.Location = New System.Drawing.Point(16, 50)
        Me.optPrintCurrentPage.Name = "optPrintCurrentPage"
        Me.optPrintCurrentPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPrintCurrentPage.Size = New System.Drawing.Size(113, 17)
        Me.optPrintCurrentPage.TabIndex = 6
        Me.optPrintCurrentPage.TabStop = True
        Me.optPrintCurrentPage.Text = "Current page"
        Me.optPrintCurrentPage.UseVisualStyleBackColor = False
        '
        'optPrintPages
        '
        Me.optPrintPages.BackColor = System.Drawing.Color.Transparent
        Me.optPrintPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPrintPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrintPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintPages.Location = New System.Drawing.Point(16, 67)
        Me.optPrintPages.Name = "optPrintPages"
        Me.optPrintPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPrintPages.Size = New System.Drawing.Size(73, 17)
        Me.optPrintPages.TabIndex = 5
        Me.optPrintPages.TabStop = True
        Me.optPrintPages.Text = "Pages:"
        Me.optPrintPages.UseVisualStyleBackColor = False
        '
        'txtPrintPages
        '
        Me.txtPrintPages.AcceptsReturn = True
        Me.txtPrintPages.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrintPages.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrintPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrintPages.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrintPages.Location = New System.Drawing.Point(95, 67)
        Me.txtPrintPages.MaxLength = 0
        Me.txtPrintPages.Name = "txtPrintPages"
        Me.txtPrintPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrintPages.Size = New System.Drawing.Size(128, 20)
        Me.txtPrintPages.TabIndex = 4
        '
        'cmbPrintSides
        '
        Me.cmbPrintSides.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPrintSides.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPrintSides.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrintSides.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPrintSides.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPrintSides.Location = New System.Drawing.Point(72, 153)
        Me.cmbPrintSides.Name = "cmbPrintSides"
        Me.cmbPrintSides.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPrintSides.Size = New System.Drawing.Size(175, 22)
        Me.cmbPrintSides.TabIndex = 3
        '
        'lblPrintPagesDesc
        '
        Me.lblPrintPagesDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblPrintPagesDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrintPagesDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintPagesDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrintPagesDesc.Location = New System.Drawing.Point(95, 88)
        Me.lblPrintPagesDesc.Name = "lblPrintPagesDesc"
        Me.lblPrintPagesDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrintPagesDesc.Size = New System.Drawing.Size(154, 62)
        Me.lblPrintPagesDesc.TabIndex = 9
        Me.lblPrintPagesDesc.Text = "Enter page number and/or page ranges separated by commas.  For example, 1,3,5-12"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(3, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(62, 17)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Export:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(329, 488)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(408, 488)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 24)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblPrintStatus
        '
        Me.lblPrintStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblPrintStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrintStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrintStatus.Location = New System.Drawing.Point(9, 493)
        Me.lblPrintStatus.Name = "lblPrintStatus"
        Me.lblPrintStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrintStatus.Size = New System.Drawing.Size(316, 15)
        Me.lblPrintStatus.TabIndex = 11
        '
        'fraOptions
        '
        Me.fraOptions.BackColor = System.Drawing.Color.Transparent
        Me.fraOptions.Controls.Add(Me.Label11)
        Me.fraOptions.Controls.Add(Me.ChkPauseDrawing)
        Me.fraOptions.Controls.Add(Me.chkPause)
        Me.fraOptions.Controls.Add(Me.txtPause)
        Me.fraOptions.Controls.Add(Me.Label1)
        Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOptions.Location = New System.Drawing.Point(8, 401)
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.fraOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOptions.Size = New System.Drawing.Size(473, 78)
        Me.fraOptions.TabIndex = 55
        Me.fraOptions.TabStop = False
        Me.fraOptions.Text = "Options"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(25, 55)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(431, 16)
        Me.Label11.TabIndex = 115
        Me.Label11.Text = "(This option speeds up execution by pausing map refresh until process is complete" & _
            ")"
        '
        'ChkPauseDrawing
        '
        Me.ChkPauseDrawing.BackColor = System.Drawing.Color.Transparent
        Me.ChkPauseDrawing.Checked = True
        Me.ChkPauseDrawing.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPauseDrawing.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkPauseDrawing.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPauseDrawing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPauseDrawing.Location = New System.Drawing.Point(11, 39)
        Me.ChkPauseDrawing.Name = "ChkPauseDrawing"
        Me.ChkPauseDrawing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkPauseDrawing.Size = New System.Drawing.Size(280, 17)
        Me.ChkPauseDrawing.TabIndex = 114
        Me.ChkPauseDrawing.Text = "Pause screen refresh during export"
        Me.ChkPauseDrawing.UseVisualStyleBackColor = False
        '
        'chkPause
        '
        Me.chkPause.BackColor = System.Drawing.Color.Transparent
        Me.chkPause.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPause.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPause.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPause.Location = New System.Drawing.Point(11, 17)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPause.Size = New System.Drawing.Size(57, 17)
        Me.chkPause.TabIndex = 21
        Me.chkPause.Text = "Pause"
        Me.chkPause.UseVisualStyleBackColor = False
        '
        'txtPause
        '
        Me.txtPause.Location = New System.Drawing.Point(75, 16)
        Me.txtPause.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.txtPause.Name = "txtPause"
        Me.txtPause.Size = New System.Drawing.Size(44, 20)
        Me.txtPause.TabIndex = 54
        Me.txtPause.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(125, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(244, 21)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "seconds between each exported page."
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkDeletePDFs)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkRunPythonScript)
        Me.GroupBox1.Controls.Add(Me.chkGeneratePythonScript)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(8, 279)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(473, 116)
        Me.GroupBox1.TabIndex = 116
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PDF Merge Options"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(425, 16)
        Me.Label4.TabIndex = 117
        Me.Label4.Text = "(It is recommended that you delete PDFs manually after verifying successful merge" & _
            ")"
        '
        'chkDeletePDFs
        '
        Me.chkDeletePDFs.BackColor = System.Drawing.Color.Transparent
        Me.chkDeletePDFs.Checked = True
        Me.chkDeletePDFs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDeletePDFs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDeletePDFs.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeletePDFs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeletePDFs.Location = New System.Drawing.Point(27, 92)
        Me.chkDeletePDFs.Name = "chkDeletePDFs"
        Me.chkDeletePDFs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDeletePDFs.Size = New System.Drawing.Size(406, 17)
        Me.chkDeletePDFs.TabIndex = 116
        Me.chkDeletePDFs.Text = "Delete individual page PDFs after merge"
        Me.chkDeletePDFs.UseVisualStyleBackColor = False
        Me.chkDeletePDFs.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(431, 16)
        Me.Label2.TabIndex = 115
        Me.Label2.Text = "(same file name as location file with "".py"" extension)"
        '
        'chkRunPythonScript
        '
        Me.chkRunPythonScript.BackColor = System.Drawing.Color.Transparent
        Me.chkRunPythonScript.Checked = True
        Me.chkRunPythonScript.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRunPythonScript.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunPythonScript.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunPythonScript.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunPythonScript.Location = New System.Drawing.Point(28, 53)
        Me.chkRunPythonScript.Name = "chkRunPythonScript"
        Me.chkRunPythonScript.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunPythonScript.Size = New System.Drawing.Size(406, 17)
        Me.chkRunPythonScript.TabIndex = 114
        Me.chkRunPythonScript.Text = "Merge indivdual page PDFs into a single file (run python script)"
        Me.chkRunPythonScript.UseVisualStyleBackColor = False
        '
        'chkGeneratePythonScript
        '
        Me.chkGeneratePythonScript.BackColor = System.Drawing.Color.Transparent
        Me.chkGeneratePythonScript.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkGeneratePythonScript.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeneratePythonScript.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeneratePythonScript.Location = New System.Drawing.Point(11, 17)
        Me.chkGeneratePythonScript.Name = "chkGeneratePythonScript"
        Me.chkGeneratePythonScript.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkGeneratePythonScript.Size = New System.Drawing.Size(450, 17)
        Me.chkGeneratePythonScript.TabIndex = 21
        Me.chkGeneratePythonScript.Text = "Generate Python script to merge individual page PDFs into a single multi-page PDF" & _
            ""
        Me.chkGeneratePythonScript.UseVisualStyleBackColor = False
        '
        'frmExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(490, 519)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.fraOptions)
        Me.Controls.Add(Me.fraMapSize)
        Me.Controls.Add(Me.fraPrinter)
        Me.Controls.Add(Me.fraPageRange)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblPrintStatus)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export"
        Me.fraMapSize.ResumeLayout(False)
        Me.fraPrinter.ResumeLayout(False)
        Me.fraPrinter.PerformLayout()
        Me.fraPageRange.ResumeLayout(False)
        Me.fraPageRange.PerformLayout()
        Me.fraOptions.ResumeLayout(False)
        CType(Me.txtPause, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
