<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chkPause As System.Windows.Forms.CheckBox
    Public WithEvents txtImageQuality As System.Windows.Forms.TextBox
    Public WithEvents PicImageQuality As System.Windows.Forms.PictureBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents FraImageQuality As System.Windows.Forms.GroupBox
	Public WithEvents txtTo As System.Windows.Forms.TextBox
	Public WithEvents txtFrom As System.Windows.Forms.TextBox
	Public WithEvents optPages As System.Windows.Forms.RadioButton
	Public WithEvents optTileAll As System.Windows.Forms.RadioButton
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents fraTileOptions As System.Windows.Forms.Panel
	Public WithEvents optProceed As System.Windows.Forms.RadioButton
	Public WithEvents optScale As System.Windows.Forms.RadioButton
	Public WithEvents optTile As System.Windows.Forms.RadioButton
	Public WithEvents fraMapSize As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblNumberofCopies As System.Windows.Forms.Label
	Public WithEvents fraCopies As System.Windows.Forms.GroupBox
	Public WithEvents cmdSelectPages As System.Windows.Forms.Button
	Public WithEvents OptPrintCurrentSection As System.Windows.Forms.RadioButton
	Public WithEvents cmbPrintSides As System.Windows.Forms.ComboBox
	Public WithEvents txtPrintPages As System.Windows.Forms.TextBox
	Public WithEvents optPrintPages As System.Windows.Forms.RadioButton
	Public WithEvents optPrintCurrentPage As System.Windows.Forms.RadioButton
	Public WithEvents optPrintAll As System.Windows.Forms.RadioButton
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblPrintPagesDesc As System.Windows.Forms.Label
	Public WithEvents fraPageRange As System.Windows.Forms.GroupBox
	Public WithEvents chkPrintToFile As System.Windows.Forms.CheckBox
	Public WithEvents cmdSetup As System.Windows.Forms.Button
	Public WithEvents lblComment As System.Windows.Forms.Label
	Public WithEvents lblLocation As System.Windows.Forms.Label
	Public WithEvents lblType As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents lblPrinterComment As System.Windows.Forms.Label
	Public WithEvents lblPrinterLocation As System.Windows.Forms.Label
	Public WithEvents lblPrinterType As System.Windows.Forms.Label
	Public WithEvents lblPrinterStatus As System.Windows.Forms.Label
	Public WithEvents lblPrinterName As System.Windows.Forms.Label
	Public WithEvents fraPrinter As System.Windows.Forms.GroupBox
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblPrintStatus As System.Windows.Forms.Label
    Friend WithEvents SliderImageQuality As System.Windows.Forms.TrackBar
    Friend WithEvents txtCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtPause As System.Windows.Forms.NumericUpDown
    Public WithEvents fraOptions As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents ChkPauseDrawing As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrint))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSelectPages = New System.Windows.Forms.Button
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.FraImageQuality = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SliderImageQuality = New System.Windows.Forms.TrackBar
        Me.txtImageQuality = New System.Windows.Forms.TextBox
        Me.PicImageQuality = New System.Windows.Forms.PictureBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.fraMapSize = New System.Windows.Forms.GroupBox
        Me.fraTileOptions = New System.Windows.Forms.Panel
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.optPages = New System.Windows.Forms.RadioButton
        Me.optTileAll = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.optProceed = New System.Windows.Forms.RadioButton
        Me.optScale = New System.Windows.Forms.RadioButton
        Me.optTile = New System.Windows.Forms.RadioButton
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.fraCopies = New System.Windows.Forms.GroupBox
        Me.txtCopies = New System.Windows.Forms.NumericUpDown
        Me.lblNumberofCopies = New System.Windows.Forms.Label
        Me.fraPageRange = New System.Windows.Forms.GroupBox
        Me.OptPrintCurrentSection = New System.Windows.Forms.RadioButton
        Me.cmbPrintSides = New System.Windows.Forms.ComboBox
        Me.txtPrintPages = New System.Windows.Forms.TextBox
        Me.optPrintPages = New System.Windows.Forms.RadioButton
        Me.optPrintCurrentPage = New System.Windows.Forms.RadioButton
        Me.optPrintAll = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblPrintPagesDesc = New System.Windows.Forms.Label
        Me.fraPrinter = New System.Windows.Forms.GroupBox
        Me.chkPrintToFile = New System.Windows.Forms.CheckBox
        Me.cmdSetup = New System.Windows.Forms.Button
        Me.lblComment = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblPrinterComment = New System.Windows.Forms.Label
        Me.lblPrinterLocation = New System.Windows.Forms.Label
        Me.lblPrinterType = New System.Windows.Forms.Label
        Me.lblPrinterStatus = New System.Windows.Forms.Label
        Me.lblPrinterName = New System.Windows.Forms.Label
        Me.CommonDialog1Save = New System.Windows.Forms.SaveFileDialog
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblPrintStatus = New System.Windows.Forms.Label
        Me.txtPause = New System.Windows.Forms.NumericUpDown
        Me.fraOptions = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.ChkPauseDrawing = New System.Windows.Forms.CheckBox
        Me.FraImageQuality.SuspendLayout()
        CType(Me.SliderImageQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicImageQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMapSize.SuspendLayout()
        Me.fraTileOptions.SuspendLayout()
        Me.fraCopies.SuspendLayout()
        CType(Me.txtCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPageRange.SuspendLayout()
        Me.fraPrinter.SuspendLayout()
        CType(Me.txtPause, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSelectPages
        '
        Me.cmdSelectPages.BackColor = System.Drawing.Color.Transparent
        Me.cmdSelectPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectPages.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectPages.Location = New System.Drawing.Point(224, 90)
        Me.cmdSelectPages.Name = "cmdSelectPages"
        Me.cmdSelectPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectPages.Size = New System.Drawing.Size(24, 22)
        Me.cmdSelectPages.TabIndex = 39
        Me.cmdSelectPages.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdSelectPages, "Select pages by name or from map")
        Me.cmdSelectPages.UseVisualStyleBackColor = False
        '
        'chkPause
        '
        Me.chkPause.BackColor = System.Drawing.Color.Transparent
        Me.chkPause.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPause.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPause.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPause.Location = New System.Drawing.Point(11, 16)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPause.Size = New System.Drawing.Size(59, 17)
        Me.chkPause.TabIndex = 51
        Me.chkPause.Text = "Pause"
        Me.chkPause.UseVisualStyleBackColor = False
        '
        'FraImageQuality
        '
        Me.FraImageQuality.BackColor = System.Drawing.Color.Transparent
        Me.FraImageQuality.Controls.Add(Me.Label5)
        Me.FraImageQuality.Controls.Add(Me.Label4)
        Me.FraImageQuality.Controls.Add(Me.Label1)
        Me.FraImageQuality.Controls.Add(Me.SliderImageQuality)
        Me.FraImageQuality.Controls.Add(Me.txtImageQuality)
        Me.FraImageQuality.Controls.Add(Me.PicImageQuality)
        Me.FraImageQuality.Controls.Add(Me.Label7)
        Me.FraImageQuality.Controls.Add(Me.Label6)
        Me.FraImageQuality.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraImageQuality.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraImageQuality.Location = New System.Drawing.Point(8, 152)
        Me.FraImageQuality.Name = "FraImageQuality"
        Me.FraImageQuality.Padding = New System.Windows.Forms.Padding(0)
        Me.FraImageQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraImageQuality.Size = New System.Drawing.Size(289, 97)
        Me.FraImageQuality.TabIndex = 40
        Me.FraImageQuality.TabStop = False
        Me.FraImageQuality.Text = "Output Image Quality (Resample Ratio)"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(134, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(37, 17)
        Me.Label5.TabIndex = 45
        Me.Label5.Text = "Best"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(62, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(48, 17)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Normal"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(36, 17)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Fast"
        '
        'SliderImageQuality
        '
        Me.SliderImageQuality.BackColor = System.Drawing.SystemColors.Control
        Me.SliderImageQuality.LargeChange = 1
        Me.SliderImageQuality.Location = New System.Drawing.Point(11, 18)
        Me.SliderImageQuality.Maximum = -1
        Me.SliderImageQuality.Minimum = -5
        Me.SliderImageQuality.Name = "SliderImageQuality"
        Me.SliderImageQuality.Size = New System.Drawing.Size(158, 45)
        Me.SliderImageQuality.TabIndex = 53
        Me.SliderImageQuality.Value = -1
        '
        'txtImageQuality
        '
        Me.txtImageQuality.AcceptsReturn = True
        Me.txtImageQuality.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageQuality.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImageQuality.Enabled = False
        Me.txtImageQuality.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageQuality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImageQuality.Location = New System.Drawing.Point(144, 67)
        Me.txtImageQuality.MaxLength = 0
        Me.txtImageQuality.Name = "txtImageQuality"
        Me.txtImageQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImageQuality.Size = New System.Drawing.Size(34, 20)
        Me.txtImageQuality.TabIndex = 47
        Me.txtImageQuality.Text = "1"
        '
        'PicImageQuality
        '
        Me.PicImageQuality.BackColor = System.Drawing.SystemColors.Control
        Me.PicImageQuality.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicImageQuality.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicImageQuality.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicImageQuality.Image = CType(resources.GetObject("PicImageQuality.Image"), System.Drawing.Image)
        Me.PicImageQuality.Location = New System.Drawing.Point(184, 16)
        Me.PicImageQuality.Name = "PicImageQuality"
        Me.PicImageQuality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicImageQuality.Size = New System.Drawing.Size(99, 75)
        Me.PicImageQuality.TabIndex = 42
        Me.PicImageQuality.TabStop = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(88, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(49, 17)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "1 :"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(49, 17)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Ratio:"
        '
        'fraMapSize
        '
        Me.fraMapSize.BackColor = System.Drawing.Color.Transparent
        Me.fraMapSize.Controls.Add(Me.fraTileOptions)
        Me.fraMapSize.Controls.Add(Me.optProceed)
        Me.fraMapSize.Controls.Add(Me.optScale)
        Me.fraMapSize.Controls.Add(Me.optTile)
        Me.fraMapSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMapSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMapSize.Location = New System.Drawing.Point(8, 256)
        Me.fraMapSize.Name = "fraMapSize"
        Me.fraMapSize.Padding = New System.Windows.Forms.Padding(0)
        Me.fraMapSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMapSize.Size = New System.Drawing.Size(289, 137)
        Me.fraMapSize.TabIndex = 24
        Me.fraMapSize.TabStop = False
        Me.fraMapSize.Text = "Map Larger than Printer Paper"
        '
        'fraTileOptions
        '
        Me.fraTileOptions.BackColor = System.Drawing.Color.Transparent
        Me.fraTileOptions.Controls.Add(Me.txtTo)
        Me.fraTileOptions.Controls.Add(Me.txtFrom)
        Me.fraTileOptions.Controls.Add(Me.optPages)
        Me.fraTileOptions.Controls.Add(Me.optTileAll)
        Me.fraTileOptions.Controls.Add(Me.Label2)
        Me.fraTileOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraTileOptions.Enabled = False
        Me.fraTileOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTileOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTileOptions.Location = New System.Drawing.Point(8, 36)
        Me.fraTileOptions.Name = "fraTileOptions"
        Me.fraTileOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTileOptions.Size = New System.Drawing.Size(185, 49)
        Me.fraTileOptions.TabIndex = 28
        Me.fraTileOptions.Text = "Frame1"
        '
        'txtTo
        '
        Me.txtTo.AcceptsReturn = True
        Me.txtTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtTo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTo.Location = New System.Drawing.Point(144, 23)
        Me.txtTo.MaxLength = 0
        Me.txtTo.Name = "txtTo"
        Me.txtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTo.Size = New System.Drawing.Size(34, 20)
        Me.txtTo.TabIndex = 33
        Me.txtTo.Text = "1"
        '
        'txtFrom
        '
        Me.txtFrom.AcceptsReturn = True
        Me.txtFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFrom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFrom.Location = New System.Drawing.Point(96, 23)
        Me.txtFrom.MaxLength = 0
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFrom.Size = New System.Drawing.Size(34, 20)
        Me.txtFrom.TabIndex = 31
        Me.txtFrom.Text = "1"
        '
        'optPages
        '
        Me.optPages.BackColor = System.Drawing.Color.Transparent
        Me.optPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPages.Location = New System.Drawing.Point(16, 24)
        Me.optPages.Name = "optPages"
        Me.optPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPages.Size = New System.Drawing.Size(81, 17)
        Me.optPages.TabIndex = 30
        Me.optPages.TabStop = True
        Me.optPages.Text = "Pages from:"
        Me.optPages.UseVisualStyleBackColor = False
        '
        'optTileAll
        '
        Me.optTileAll.BackColor = System.Drawing.Color.Transparent
        Me.optTileAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTileAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTileAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTileAll.Location = New System.Drawing.Point(16, 4)
        Me.optTileAll.Name = "optTileAll"
        Me.optTileAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTileAll.Size = New System.Drawing.Size(81, 17)
        Me.optTileAll.TabIndex = 29
        Me.optTileAll.TabStop = True
        Me.optTileAll.Text = "All"
        Me.optTileAll.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(131, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(17, 17)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "to:"
        '
        'optProceed
        '
        Me.optProceed.BackColor = System.Drawing.Color.Transparent
        Me.optProceed.Cursor = System.Windows.Forms.Cursors.Default
        Me.optProceed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProceed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProceed.Location = New System.Drawing.Point(8, 109)
        Me.optProceed.Name = "optProceed"
        Me.optProceed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optProceed.Size = New System.Drawing.Size(275, 21)
        Me.optProceed.TabIndex = 27
        Me.optProceed.TabStop = True
        Me.optProceed.Text = "Proceed with printing, some clipping may occur"
        Me.optProceed.UseVisualStyleBackColor = False
        '
        'optScale
        '
        Me.optScale.BackColor = System.Drawing.Color.Transparent
        Me.optScale.Checked = True
        Me.optScale.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScale.Location = New System.Drawing.Point(8, 85)
        Me.optScale.Name = "optScale"
        Me.optScale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScale.Size = New System.Drawing.Size(275, 20)
        Me.optScale.TabIndex = 26
        Me.optScale.TabStop = True
        Me.optScale.Text = "Scale map to fit printer paper"
        Me.optScale.UseVisualStyleBackColor = False
        '
        'optTile
        '
        Me.optTile.BackColor = System.Drawing.Color.Transparent
        Me.optTile.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTile.Location = New System.Drawing.Point(8, 16)
        Me.optTile.Name = "optTile"
        Me.optTile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTile.Size = New System.Drawing.Size(275, 21)
        Me.optTile.TabIndex = 25
        Me.optTile.TabStop = True
        Me.optTile.Text = "Tile map to printer paper"
        Me.optTile.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(488, 488)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(73, 22)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(409, 488)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(73, 22)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'fraCopies
        '
        Me.fraCopies.BackColor = System.Drawing.Color.Transparent
        Me.fraCopies.Controls.Add(Me.txtCopies)
        Me.fraCopies.Controls.Add(Me.lblNumberofCopies)
        Me.fraCopies.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCopies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCopies.Location = New System.Drawing.Point(304, 347)
        Me.fraCopies.Name = "fraCopies"
        Me.fraCopies.Padding = New System.Windows.Forms.Padding(0)
        Me.fraCopies.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCopies.Size = New System.Drawing.Size(257, 48)
        Me.fraCopies.TabIndex = 2
        Me.fraCopies.TabStop = False
        Me.fraCopies.Text = "Copies"
        '
        'txtCopies
        '
        Me.txtCopies.Location = New System.Drawing.Point(205, 17)
        Me.txtCopies.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.txtCopies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtCopies.Name = "txtCopies"
        Me.txtCopies.Size = New System.Drawing.Size(41, 20)
        Me.txtCopies.TabIndex = 25
        Me.txtCopies.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblNumberofCopies
        '
        Me.lblNumberofCopies.BackColor = System.Drawing.Color.Transparent
        Me.lblNumberofCopies.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumberofCopies.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberofCopies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberofCopies.Location = New System.Drawing.Point(72, 19)
        Me.lblNumberofCopies.Name = "lblNumberofCopies"
        Me.lblNumberofCopies.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumberofCopies.Size = New System.Drawing.Size(127, 17)
        Me.lblNumberofCopies.TabIndex = 4
        Me.lblNumberofCopies.Text = "Number of Copies:"
        Me.lblNumberofCopies.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPageRange
        '
        Me.fraPageRange.BackColor = System.Drawing.Color.Transparent
        Me.fraPageRange.Controls.Add(Me.cmdSelectPages)
        Me.fraPageRange.Controls.Add(Me.OptPrintCurrentSection)
        Me.fraPageRange.Controls.Add(Me.cmbPrintSides)
        Me.fraPageRange.Controls.Add(Me.txtPrintPages)
        Me.fraPageRange.Controls.Add(Me.optPrintPages)
        Me.fraPageRange.Controls.Add(Me.optPrintCurrentPage)
        Me.fraPageRange.Controls.Add(Me.optPrintAll)
        Me.fraPageRange.Controls.Add(Me.Label3)
        Me.fraPageRange.Controls.Add(Me.lblPrintPagesDesc)
        Me.fraPageRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPageRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPageRange.Location = New System.Drawing.Point(304, 152)
        Me.fraPageRange.Name = "fraPageRange"
        Me.fraPageRange.Padding = New System.Windows.Forms.Padding(0)
        Me.fraPageRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPageRange.Size = New System.Drawing.Size(257, 193)
        Me.fraPageRange.TabIndex = 1
        Me.fraPageRange.TabStop = False
        Me.fraPageRange.Text = "Page range"
        '
        'OptPrintCurrentSection
        '
        Me.OptPrintCurrentSection.BackColor = System.Drawing.Color.Transparent
        Me.OptPrintCurrentSection.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptPrintCurrentSection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptPrintCurrentSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptPrintCurrentSection.Location = New System.Drawing.Point(16, 41)
        Me.OptPrintCurrentSection.Name = "OptPrintCurrentSection"
        Me.OptPrintCurrentSection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptPrintCurrentSection.Size = New System.Drawing.Size(117, 17)
        Me.OptPrintCurrentSection.TabIndex = 38
        Me.OptPrintCurrentSection.TabStop = True
        Me.OptPrintCurrentSection.Text = "Current section"
        Me.OptPrintCurrentSection.UseVisualStyleBackColor = False
        '
        'cmbPrintSides
        '
        Me.cmbPrintSides.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPrintSides.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPrintSides.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrintSides.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPrintSides.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPrintSides.Location = New System.Drawing.Point(72, 160)
        Me.cmbPrintSides.Name = "cmbPrintSides"
        Me.cmbPrintSides.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPrintSides.Size = New System.Drawing.Size(175, 22)
        Me.cmbPrintSides.TabIndex = 36
        '
        'txtPrintPages
        '
        Me.txtPrintPages.AcceptsReturn = True
        Me.txtPrintPages.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrintPages.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrintPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrintPages.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrintPages.Location = New System.Drawing.Point(72, 91)
        Me.txtPrintPages.MaxLength = 0
        Me.txtPrintPages.Name = "txtPrintPages"
        Me.txtPrintPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrintPages.Size = New System.Drawing.Size(151, 20)
        Me.txtPrintPages.TabIndex = 18
        '
        'optPrintPages
        '
        Me.optPrintPages.BackColor = System.Drawing.Color.Transparent
        Me.optPrintPages.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPrintPages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrintPages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintPages.Location = New System.Drawing.Point(16, 91)
        Me.optPrintPages.Name = "optPrintPages"
        Me.optPrintPages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPrintPages.Size = New System.Drawing.Size(57, 17)
        Me.optPrintPages.TabIndex = 17
        Me.optPrintPages.TabStop = True
        Me.optPrintPages.Text = "Pages:"
        Me.optPrintPages.UseVisualStyleBackColor = False
        '
        'optPrintCurrentPage
        '
        Me.optPrintCurrentPage.BackColor = System.Drawing.Color.Transparent
        Me.optPrintCurrentPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPrintCurrentPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPrintCurrentPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintCurrentPage.Location = New System.Drawing.Point(16, 66)
        Me.optPrintCurrentPage.Name = "optPrintCurrentPage"
        Me.optPrintCurrentPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPrintCurrentPage.Size = New System.Drawing.Size(105, 17)
        Me.optPrintCurrentPage.TabIndex = 16
        Me.optPrintCurrentPage.TabStop = True
        Me.optPrintCurrentPage.Text = "Current page"
        Me.optPrintCurrentPage.UseVisualStyleBackColor = False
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
        Me.optPrintAll.Size = New System.Drawing.Size(117, 17)
        Me.optPrintAll.TabIndex = 15
        Me.optPrintAll.TabStop = True
        Me.optPrintAll.Text = "All"
        Me.optPrintAll.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(16, 162)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(49, 17)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Print:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPrintPagesDesc
        '
        Me.lblPrintPagesDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblPrintPagesDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrintPagesDesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintPagesDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrintPagesDesc.Location = New System.Drawing.Point(72, 112)
        Me.lblPrintPagesDesc.Name = "lblPrintPagesDesc"
        Me.lblPrintPagesDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrintPagesDesc.Size = New System.Drawing.Size(177, 45)
        Me.lblPrintPagesDesc.TabIndex = 19
        Me.lblPrintPagesDesc.Text = "Enter page number and/or page ranges separated by commas.  For example, 1,3,5-12"
        '
        'fraPrinter
        '
        Me.fraPrinter.BackColor = System.Drawing.Color.Transparent
        Me.fraPrinter.Controls.Add(Me.chkPrintToFile)
        Me.fraPrinter.Controls.Add(Me.cmdSetup)
        Me.fraPrinter.Controls.Add(Me.lblComment)
        Me.fraPrinter.Controls.Add(Me.lblLocation)
        Me.fraPrinter.Controls.Add(Me.lblType)
        Me.fraPrinter.Controls.Add(Me.lblStatus)
        Me.fraPrinter.Controls.Add(Me.lblName)
        Me.fraPrinter.Controls.Add(Me.lblPrinterComment)
        Me.fraPrinter.Controls.Add(Me.lblPrinterLocation)
        Me.fraPrinter.Controls.Add(Me.lblPrinterType)
        Me.fraPrinter.Controls.Add(Me.lblPrinterStatus)
        Me.fraPrinter.Controls.Add(Me.lblPrinterName)
        Me.fraPrinter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrinter.Location = New System.Drawing.Point(8, 8)
        Me.fraPrinter.Name = "fraPrinter"
        Me.fraPrinter.Padding = New System.Windows.Forms.Padding(0)
        Me.fraPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPrinter.Size = New System.Drawing.Size(553, 137)
        Me.fraPrinter.TabIndex = 0
        Me.fraPrinter.TabStop = False
        Me.fraPrinter.Text = "Printer"
        '
        'chkPrintToFile
        '
        Me.chkPrintToFile.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintToFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintToFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintToFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintToFile.Location = New System.Drawing.Point(456, 112)
        Me.chkPrintToFile.Name = "chkPrintToFile"
        Me.chkPrintToFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintToFile.Size = New System.Drawing.Size(89, 17)
        Me.chkPrintToFile.TabIndex = 49
        Me.chkPrintToFile.Text = "Print to File"
        Me.chkPrintToFile.UseVisualStyleBackColor = False
        '
        'cmdSetup
        '
        Me.cmdSetup.BackColor = System.Drawing.Color.Transparent
        Me.cmdSetup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetup.Location = New System.Drawing.Point(470, 16)
        Me.cmdSetup.Name = "cmdSetup"
        Me.cmdSetup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetup.Size = New System.Drawing.Size(73, 24)
        Me.cmdSetup.TabIndex = 3
        Me.cmdSetup.Text = "Setup..."
        Me.cmdSetup.UseVisualStyleBackColor = False
        '
        'lblComment
        '
        Me.lblComment.BackColor = System.Drawing.Color.Transparent
        Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComment.Location = New System.Drawing.Point(77, 112)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComment.Size = New System.Drawing.Size(289, 17)
        Me.lblComment.TabIndex = 14
        '
        'lblLocation
        '
        Me.lblLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocation.Location = New System.Drawing.Point(77, 88)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLocation.Size = New System.Drawing.Size(289, 17)
        Me.lblLocation.TabIndex = 13
        '
        'lblType
        '
        Me.lblType.BackColor = System.Drawing.Color.Transparent
        Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblType.Location = New System.Drawing.Point(77, 68)
        Me.lblType.Name = "lblType"
        Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblType.Size = New System.Drawing.Size(289, 17)
        Me.lblType.TabIndex = 12
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(77, 46)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(289, 17)
        Me.lblStatus.TabIndex = 11
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(77, 24)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(289, 17)
        Me.lblName.TabIndex = 10
        '
        'lblPrinterComment
        '
        Me.lblPrinterComment.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterComment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterComment.Location = New System.Drawing.Point(8, 112)
        Me.lblPrinterComment.Name = "lblPrinterComment"
        Me.lblPrinterComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterComment.Size = New System.Drawing.Size(62, 17)
        Me.lblPrinterComment.TabIndex = 9
        Me.lblPrinterComment.Text = "Comment:"
        '
        'lblPrinterLocation
        '
        Me.lblPrinterLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterLocation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterLocation.Location = New System.Drawing.Point(8, 90)
        Me.lblPrinterLocation.Name = "lblPrinterLocation"
        Me.lblPrinterLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterLocation.Size = New System.Drawing.Size(62, 17)
        Me.lblPrinterLocation.TabIndex = 8
        Me.lblPrinterLocation.Text = "Where:"
        '
        'lblPrinterType
        '
        Me.lblPrinterType.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterType.Location = New System.Drawing.Point(8, 68)
        Me.lblPrinterType.Name = "lblPrinterType"
        Me.lblPrinterType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterType.Size = New System.Drawing.Size(62, 17)
        Me.lblPrinterType.TabIndex = 7
        Me.lblPrinterType.Text = "Type:"
        '
        'lblPrinterStatus
        '
        Me.lblPrinterStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterStatus.Location = New System.Drawing.Point(8, 46)
        Me.lblPrinterStatus.Name = "lblPrinterStatus"
        Me.lblPrinterStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterStatus.Size = New System.Drawing.Size(62, 17)
        Me.lblPrinterStatus.TabIndex = 6
        Me.lblPrinterStatus.Text = "Status:"
        '
        'lblPrinterName
        '
        Me.lblPrinterName.BackColor = System.Drawing.Color.Transparent
        Me.lblPrinterName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrinterName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterName.Location = New System.Drawing.Point(8, 24)
        Me.lblPrinterName.Name = "lblPrinterName"
        Me.lblPrinterName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterName.Size = New System.Drawing.Size(62, 17)
        Me.lblPrinterName.TabIndex = 5
        Me.lblPrinterName.Text = "Name:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(121, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(240, 21)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "seconds between each printed page."
        '
        'lblPrintStatus
        '
        Me.lblPrintStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblPrintStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrintStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrintStatus.Location = New System.Drawing.Point(5, 493)
        Me.lblPrintStatus.Name = "lblPrintStatus"
        Me.lblPrintStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrintStatus.Size = New System.Drawing.Size(377, 15)
        Me.lblPrintStatus.TabIndex = 34
        '
        'txtPause
        '
        Me.txtPause.Location = New System.Drawing.Point(74, 14)
        Me.txtPause.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.txtPause.Name = "txtPause"
        Me.txtPause.Size = New System.Drawing.Size(41, 20)
        Me.txtPause.TabIndex = 53
        Me.txtPause.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fraOptions
        '
        Me.fraOptions.BackColor = System.Drawing.Color.Transparent
        Me.fraOptions.Controls.Add(Me.Label11)
        Me.fraOptions.Controls.Add(Me.txtPause)
        Me.fraOptions.Controls.Add(Me.chkPause)
        Me.fraOptions.Controls.Add(Me.ChkPauseDrawing)
        Me.fraOptions.Controls.Add(Me.Label8)
        Me.fraOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOptions.Location = New System.Drawing.Point(8, 401)
        Me.fraOptions.Name = "fraOptions"
        Me.fraOptions.Padding = New System.Windows.Forms.Padding(0)
        Me.fraOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOptions.Size = New System.Drawing.Size(553, 78)
        Me.fraOptions.TabIndex = 56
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
        'frmPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(572, 520)
        Me.Controls.Add(Me.fraOptions)
        Me.Controls.Add(Me.FraImageQuality)
        Me.Controls.Add(Me.fraMapSize)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraCopies)
        Me.Controls.Add(Me.fraPageRange)
        Me.Controls.Add(Me.fraPrinter)
        Me.Controls.Add(Me.lblPrintStatus)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrint"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print"
        Me.FraImageQuality.ResumeLayout(False)
        Me.FraImageQuality.PerformLayout()
        CType(Me.SliderImageQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicImageQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMapSize.ResumeLayout(False)
        Me.fraTileOptions.ResumeLayout(False)
        Me.fraTileOptions.PerformLayout()
        Me.fraCopies.ResumeLayout(False)
        CType(Me.txtCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPageRange.ResumeLayout(False)
        Me.fraPageRange.PerformLayout()
        Me.fraPrinter.ResumeLayout(False)
        CType(Me.txtPause, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
