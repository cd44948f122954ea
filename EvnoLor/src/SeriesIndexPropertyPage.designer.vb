<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class SeriesIndexPropertyPage
    Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents SSTabSeriesIndexProperties As System.Windows.Forms.TabControl
    Public WithEvents TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTabColumnProps As System.Windows.Forms.TabControl
    Public WithEvents ILTabPage0 As System.Windows.Forms.TabPage
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents optColumnSourceDatabase As System.Windows.Forms.RadioButton
    Public WithEvents optColumnSourceMapSeries As System.Windows.Forms.RadioButton
    Public WithEvents lblExpression As System.Windows.Forms.Label
    Public WithEvents cmdExpression As System.Windows.Forms.Button
    Public WithEvents txtExpression As System.Windows.Forms.TextBox
    Public WithEvents ILTabPage1 As System.Windows.Forms.TabPage
    Public WithEvents cmdColumnFontToAll As System.Windows.Forms.Button
    Public WithEvents cmbAlignment As System.Windows.Forms.ComboBox
    Public WithEvents cmdColumnFont As System.Windows.Forms.Button
    Public WithEvents picColumnFont As System.Windows.Forms.PictureBox
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents ILTabPage2 As System.Windows.Forms.TabPage
    Public WithEvents cmdBackgroundToAll As System.Windows.Forms.Button
    Public WithEvents chkAlternateBackground As System.Windows.Forms.CheckBox
    Public WithEvents cmdAlternateBackgroundSymbol As System.Windows.Forms.Button
    Public WithEvents picAlternateBackgroundSymbol As System.Windows.Forms.PictureBox
    Public WithEvents chkColumnBackground As System.Windows.Forms.CheckBox
    Public WithEvents cmdColumnBackgroundsymbol As System.Windows.Forms.Button
    Public WithEvents picBackgroundSymbol As System.Windows.Forms.PictureBox
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents ILTabPage3 As System.Windows.Forms.TabPage
    Public WithEvents cmdMarginsToAll As System.Windows.Forms.Button
    Public WithEvents txtRightMargin As System.Windows.Forms.TextBox
    Public WithEvents txtLeftMargin As System.Windows.Forms.TextBox
    Public WithEvents txtBottomMargin As System.Windows.Forms.TextBox
    Public WithEvents txtTopMargin As System.Windows.Forms.TextBox
    Public WithEvents txtColumnWidth As System.Windows.Forms.TextBox
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents ILTabPage4 As System.Windows.Forms.TabPage
    Public WithEvents cmdBreakFont As System.Windows.Forms.Button
    Public WithEvents picBreakFont As System.Windows.Forms.PictureBox
    Public WithEvents txtBreakSpacing As System.Windows.Forms.TextBox
    Public WithEvents chkMissingHeaders As System.Windows.Forms.CheckBox
    Public WithEvents chkBreakHeader As System.Windows.Forms.CheckBox
    Public WithEvents chkBreakColumn As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents ILTabPage5 As System.Windows.Forms.TabPage
    Public WithEvents cmdTitleSymbolsToAll As System.Windows.Forms.Button
    Public WithEvents cmbTitleAlignment As System.Windows.Forms.ComboBox
    Public WithEvents cmdTitleBackground As System.Windows.Forms.Button
    Public WithEvents picTitleBackground As System.Windows.Forms.PictureBox
    Public WithEvents cmdTitleFont As System.Windows.Forms.Button
    Public WithEvents picTitleFont As System.Windows.Forms.PictureBox
    Public WithEvents txtColumnTitle As System.Windows.Forms.TextBox
    Public WithEvents chkDisplayTitle As System.Windows.Forms.CheckBox
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents lstListingColumns As System.Windows.Forms.ListBox
    Public WithEvents cmdRename As System.Windows.Forms.Button
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents cmdOrderBottom As System.Windows.Forms.Button
    Public WithEvents cmdOrderTop As System.Windows.Forms.Button
    Public WithEvents cmdOrderDown As System.Windows.Forms.Button
    Public WithEvents cmdOrderUp As System.Windows.Forms.Button
    Public WithEvents chkSortIndex As System.Windows.Forms.CheckBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents lstSortOrder As System.Windows.Forms.CheckedListBox
    Public WithEvents cmdSortUp As System.Windows.Forms.Button
    Public WithEvents cmdSortDown As System.Windows.Forms.Button
    Public WithEvents cmdSortTop As System.Windows.Forms.Button
    Public WithEvents cmdSortBottom As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.Panel
    Public WithEvents OptSortOrderDescending As System.Windows.Forms.RadioButton
    Public WithEvents OptSortOrderAscending As System.Windows.Forms.RadioButton
    Public WithEvents lstDisplayOrder As System.Windows.Forms.ListBox
    Public WithEvents Frame2 As System.Windows.Forms.Panel
    Public WithEvents OptDisplayDirectionLtoR As System.Windows.Forms.RadioButton
    Public WithEvents OptDisplayDirectionRtoL As System.Windows.Forms.RadioButton
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents txtGroupSpacing As System.Windows.Forms.TextBox
    Public WithEvents Label1_0 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label1_1 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents chkMultipleColumnGroups As System.Windows.Forms.CheckBox
    Public WithEvents txtDefaultPage As System.Windows.Forms.TextBox
    Public WithEvents chkCombineListings As System.Windows.Forms.CheckBox
    Public WithEvents Frame3 As System.Windows.Forms.Panel
    Public WithEvents txtCombineDelimeter As System.Windows.Forms.TextBox
    Public WithEvents optCombineListingsChar As System.Windows.Forms.RadioButton
    Public WithEvents optCombineListingsNewLine As System.Windows.Forms.RadioButton
    Public WithEvents chkAutoRefreshListings As System.Windows.Forms.CheckBox
    Public WithEvents chkSamplePage As System.Windows.Forms.CheckBox
    Public WithEvents ChkClearRepeatingText As System.Windows.Forms.CheckBox
    Public WithEvents ChkAddStartingBreak As System.Windows.Forms.CheckBox
    Public WithEvents ChkCombineFirstAndLast As System.Windows.Forms.CheckBox
    Public WithEvents cmdSetNewFileName As System.Windows.Forms.Button
    Public WithEvents txtDatabaseFile As System.Windows.Forms.TextBox
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents cmbMapSeriesFrame As System.Windows.Forms.ComboBox
    Public WithEvents cmbSection As System.Windows.Forms.ComboBox
    Public WithEvents CmbTemplate As System.Windows.Forms.ComboBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents chkLinkToMapSeriesFrame As System.Windows.Forms.CheckBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SeriesIndexPropertyPage))
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.SSTabSeriesIndexProperties = New System.Windows.Forms.TabControl
        Me.TabPage0 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.cmbMapSeriesFrame = New System.Windows.Forms.ComboBox
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.CmbTemplate = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkLinkToMapSeriesFrame = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmdSetNewFileName = New System.Windows.Forms.Button
        Me.txtDatabaseFile = New System.Windows.Forms.TextBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.SSTabColumnProps = New System.Windows.Forms.TabControl
        Me.ILTabPage0 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.optColumnSourceDatabase = New System.Windows.Forms.RadioButton
        Me.optColumnSourceMapSeries = New System.Windows.Forms.RadioButton
        Me.lblExpression = New System.Windows.Forms.Label
        Me.cmdExpression = New System.Windows.Forms.Button
        Me.txtExpression = New System.Windows.Forms.TextBox
        Me.ILTabPage1 = New System.Windows.Forms.TabPage
        Me.cmdColumnFontToAll = New System.Windows.Forms.Button
        Me.cmbAlignment = New System.Windows.Forms.ComboBox
        Me.cmdColumnFont = New System.Windows.Forms.Button
        Me.picColumnFont = New System.Windows.Forms.PictureBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.ILTabPage2 = New System.Windows.Forms.TabPage
        Me.cmdBackgroundToAll = New System.Windows.Forms.Button
        Me.chkAlternateBackground = New System.Windows.Forms.CheckBox
        Me.cmdAlternateBackgroundSymbol = New System.Windows.Forms.Button
        Me.picAlternateBackgroundSymbol = New System.Windows.Forms.PictureBox
        Me.chkColumnBackground = New System.Windows.Forms.CheckBox
        Me.cmdColumnBackgroundsymbol = New System.Windows.Forms.Button
        Me.picBackgroundSymbol = New System.Windows.Forms.PictureBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.ILTabPage3 = New System.Windows.Forms.TabPage
        Me.cmdMarginsToAll = New System.Windows.Forms.Button
        Me.txtRightMargin = New System.Windows.Forms.TextBox
        Me.txtLeftMargin = New System.Windows.Forms.TextBox
        Me.txtBottomMargin = New System.Windows.Forms.TextBox
        Me.txtTopMargin = New System.Windows.Forms.TextBox
        Me.txtColumnWidth = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.ILTabPage4 = New System.Windows.Forms.TabPage
        Me.cmdBreakFont = New System.Windows.Forms.Button
        Me.picBreakFont = New System.Windows.Forms.PictureBox
        Me.txtBreakSpacing = New System.Windows.Forms.TextBox
        Me.chkMissingHeaders = New System.Windows.Forms.CheckBox
        Me.chkBreakHeader = New System.Windows.Forms.CheckBox
        Me.chkBreakColumn = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.ILTabPage5 = New System.Windows.Forms.TabPage
        Me.cmdTitleSymbolsToAll = New System.Windows.Forms.Button
        Me.cmbTitleAlignment = New System.Windows.Forms.ComboBox
        Me.cmdTitleBackground = New System.Windows.Forms.Button
        Me.picTitleBackground = New System.Windows.Forms.PictureBox
        Me.cmdTitleFont = New System.Windows.Forms.Button
        Me.picTitleFont = New System.Windows.Forms.PictureBox
        Me.txtColumnTitle = New System.Windows.Forms.TextBox
        Me.chkDisplayTitle = New System.Windows.Forms.CheckBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.lstListingColumns = New System.Windows.Forms.ListBox
        Me.cmdRename = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.cmdOrderBottom = New System.Windows.Forms.Button
        Me.cmdOrderTop = New System.Windows.Forms.Button
        Me.cmdOrderDown = New System.Windows.Forms.Button
        Me.cmdOrderUp = New System.Windows.Forms.Button
        Me.chkSortIndex = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.lstSortOrder = New System.Windows.Forms.CheckedListBox
        Me.cmdSortUp = New System.Windows.Forms.Button
        Me.cmdSortDown = New System.Windows.Forms.Button
        Me.cmdSortTop = New System.Windows.Forms.Button
        Me.cmdSortBottom = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.Panel
        Me.OptSortOrderDescending = New System.Windows.Forms.RadioButton
        Me.OptSortOrderAscending = New System.Windows.Forms.RadioButton
        Me.lstDisplayOrder = New System.Windows.Forms.ListBox
        Me.Frame2 = New System.Windows.Forms.Panel
        Me.OptDisplayDirectionLtoR = New System.Windows.Forms.RadioButton
        Me.OptDisplayDirectionRtoL = New System.Windows.Forms.RadioButton
        Me.Label38 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtGroupSpacing = New System.Windows.Forms.TextBox
        Me.Label1_0 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1_1 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.chkMultipleColumnGroups = New System.Windows.Forms.CheckBox
        Me.txtDefaultPage = New System.Windows.Forms.TextBox
        Me.chkCombineListings = New System.Windows.Forms.CheckBox
        Me.Frame3 = New System.Windows.Forms.Panel
        Me.txtCombineDelimeter = New System.Windows.Forms.TextBox
        Me.optCombineListingsChar = New System.Windows.Forms.RadioButton
        Me.optCombineListingsNewLine = New System.Windows.Forms.RadioButton
        Me.chkAutoRefreshListings = New System.Windows.Forms.CheckBox
        Me.chkSamplePage = New System.Windows.Forms.CheckBox
        Me.ChkClearRepeatingText = New System.Windows.Forms.CheckBox
        Me.ChkAddStartingBreak = New System.Windows.Forms.CheckBox
        Me.ChkCombineFirstAndLast = New System.Windows.Forms.CheckBox
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabSeriesIndexProperties.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SSTabColumnProps.SuspendLayout()
        Me.ILTabPage0.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ILTabPage1.SuspendLayout()
        CType(Me.picColumnFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ILTabPage2.SuspendLayout()
        CType(Me.picAlternateBackgroundSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBackgroundSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ILTabPage3.SuspendLayout()
        Me.ILTabPage4.SuspendLayout()
        CType(Me.picBreakFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ILTabPage5.SuspendLayout()
        CType(Me.picTitleBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTitleFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(10, 10)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(16, 16)
        Me.Image2.TabIndex = 14
        Me.Image2.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(28, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(144, 17)
        Me.lblTitle.TabIndex = 13
        Me.lblTitle.Text = "Series Index Properties"
        '
        'SSTabSeriesIndexProperties
        '
        Me.SSTabSeriesIndexProperties.Controls.Add(Me.TabPage0)
        Me.SSTabSeriesIndexProperties.Controls.Add(Me.TabPage1)
        Me.SSTabSeriesIndexProperties.Controls.Add(Me.TabPage2)
        Me.SSTabSeriesIndexProperties.Controls.Add(Me.TabPage3)
        Me.SSTabSeriesIndexProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabSeriesIndexProperties.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabSeriesIndexProperties.Location = New System.Drawing.Point(10, 32)
        Me.SSTabSeriesIndexProperties.Name = "SSTabSeriesIndexProperties"
        Me.SSTabSeriesIndexProperties.SelectedIndex = 0
        Me.SSTabSeriesIndexProperties.Size = New System.Drawing.Size(453, 534)
        Me.SSTabSeriesIndexProperties.TabIndex = 15
        '
        'TabPage0
        '
        Me.TabPage0.Controls.Add(Me.GroupBox1)
        Me.TabPage0.Controls.Add(Me.Label20)
        Me.TabPage0.Controls.Add(Me.Label12)
        Me.TabPage0.Controls.Add(Me.Label11)
        Me.TabPage0.Controls.Add(Me.cmdSetNewFileName)
        Me.TabPage0.Controls.Add(Me.txtDatabaseFile)
        Me.TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(445, 508)
        Me.TabPage0.TabIndex = 0
        Me.TabPage0.Text = "Index Source"
        Me.TabPage0.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label37)
        Me.GroupBox1.Controls.Add(Me.cmbMapSeriesFrame)
        Me.GroupBox1.Controls.Add(Me.cmbSection)
        Me.GroupBox1.Controls.Add(Me.CmbTemplate)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.chkLinkToMapSeriesFrame)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 257)
        Me.GroupBox1.TabIndex = 124
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database Linking Options (outdated)"
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label37.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label37.Location = New System.Drawing.Point(6, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label37.Size = New System.Drawing.Size(406, 75)
        Me.Label37.TabIndex = 130
        Me.Label37.Text = resources.GetString("Label37.Text")
        '
        'cmbMapSeriesFrame
        '
        Me.cmbMapSeriesFrame.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMapSeriesFrame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMapSeriesFrame.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMapSeriesFrame.Location = New System.Drawing.Point(6, 215)
        Me.cmbMapSeriesFrame.Name = "cmbMapSeriesFrame"
        Me.cmbMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMapSeriesFrame.Size = New System.Drawing.Size(370, 22)
        Me.cmbMapSeriesFrame.TabIndex = 123
        '
        'cmbSection
        '
        Me.cmbSection.BackColor = System.Drawing.SystemColors.Window
        Me.cmbSection.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSection.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbSection.Location = New System.Drawing.Point(6, 135)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbSection.Size = New System.Drawing.Size(370, 22)
        Me.cmbSection.TabIndex = 124
        '
        'CmbTemplate
        '
        Me.CmbTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.CmbTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbTemplate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbTemplate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbTemplate.Location = New System.Drawing.Point(6, 175)
        Me.CmbTemplate.Name = "CmbTemplate"
        Me.CmbTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbTemplate.Size = New System.Drawing.Size(370, 22)
        Me.CmbTemplate.TabIndex = 125
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(161, 17)
        Me.Label3.TabIndex = 126
        Me.Label3.Text = "Section:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(6, 159)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(161, 17)
        Me.Label7.TabIndex = 127
        Me.Label7.Text = "Template:"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 199)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(161, 17)
        Me.Label10.TabIndex = 128
        Me.Label10.Text = "Map Series Frame:"
        '
        'chkLinkToMapSeriesFrame
        '
        Me.chkLinkToMapSeriesFrame.BackColor = System.Drawing.Color.Transparent
        Me.chkLinkToMapSeriesFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLinkToMapSeriesFrame.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLinkToMapSeriesFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLinkToMapSeriesFrame.Location = New System.Drawing.Point(9, 99)
        Me.chkLinkToMapSeriesFrame.Name = "chkLinkToMapSeriesFrame"
        Me.chkLinkToMapSeriesFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLinkToMapSeriesFrame.Size = New System.Drawing.Size(249, 17)
        Me.chkLinkToMapSeriesFrame.TabIndex = 129
        Me.chkLinkToMapSeriesFrame.Text = "Link database to Map Series Frame:"
        Me.chkLinkToMapSeriesFrame.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(10, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(425, 41)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = resources.GetString("Label20.Text")
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(24, 96)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(401, 66)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = resources.GetString("Label12.Text")
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(10, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(153, 17)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Listing Database:"
        '
        'cmdSetNewFileName
        '
        Me.cmdSetNewFileName.BackColor = System.Drawing.Color.Transparent
        Me.cmdSetNewFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSetNewFileName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetNewFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSetNewFileName.Image = CType(resources.GetObject("cmdSetNewFileName.Image"), System.Drawing.Image)
        Me.cmdSetNewFileName.Location = New System.Drawing.Point(414, 70)
        Me.cmdSetNewFileName.Name = "cmdSetNewFileName"
        Me.cmdSetNewFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSetNewFileName.Size = New System.Drawing.Size(23, 23)
        Me.cmdSetNewFileName.TabIndex = 17
        Me.cmdSetNewFileName.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSetNewFileName.UseVisualStyleBackColor = False
        '
        'txtDatabaseFile
        '
        Me.txtDatabaseFile.AcceptsReturn = True
        Me.txtDatabaseFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtDatabaseFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDatabaseFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDatabaseFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDatabaseFile.Location = New System.Drawing.Point(24, 71)
        Me.txtDatabaseFile.MaxLength = 0
        Me.txtDatabaseFile.Name = "txtDatabaseFile"
        Me.txtDatabaseFile.ReadOnly = True
        Me.txtDatabaseFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDatabaseFile.Size = New System.Drawing.Size(389, 20)
        Me.txtDatabaseFile.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SSTabColumnProps)
        Me.TabPage1.Controls.Add(Me.cmdAdd)
        Me.TabPage1.Controls.Add(Me.cmdRemove)
        Me.TabPage1.Controls.Add(Me.lstListingColumns)
        Me.TabPage1.Controls.Add(Me.cmdRename)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(445, 508)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Index Layout"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SSTabColumnProps
        '
        Me.SSTabColumnProps.Controls.Add(Me.ILTabPage0)
        Me.SSTabColumnProps.Controls.Add(Me.ILTabPage1)
        Me.SSTabColumnProps.Controls.Add(Me.ILTabPage2)
        Me.SSTabColumnProps.Controls.Add(Me.ILTabPage3)
        Me.SSTabColumnProps.Controls.Add(Me.ILTabPage4)
        Me.SSTabColumnProps.Controls.Add(Me.ILTabPage5)
        Me.SSTabColumnProps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabColumnProps.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabColumnProps.Location = New System.Drawing.Point(13, 238)
        Me.SSTabColumnProps.Name = "SSTabColumnProps"
        Me.SSTabColumnProps.SelectedIndex = 0
        Me.SSTabColumnProps.Size = New System.Drawing.Size(417, 216)
        Me.SSTabColumnProps.TabIndex = 12
        '
        'ILTabPage0
        '
        Me.ILTabPage0.Controls.Add(Me.GroupBox2)
        Me.ILTabPage0.Controls.Add(Me.lblExpression)
        Me.ILTabPage0.Controls.Add(Me.cmdExpression)
        Me.ILTabPage0.Controls.Add(Me.txtExpression)
        Me.ILTabPage0.Location = New System.Drawing.Point(4, 22)
        Me.ILTabPage0.Name = "ILTabPage0"
        Me.ILTabPage0.Size = New System.Drawing.Size(409, 190)
        Me.ILTabPage0.TabIndex = 0
        Me.ILTabPage0.Text = "Column Text"
        Me.ILTabPage0.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.optColumnSourceDatabase)
        Me.GroupBox2.Controls.Add(Me.optColumnSourceMapSeries)
        Me.GroupBox2.Location = New System.Drawing.Point(14, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(386, 91)
        Me.GroupBox2.TabIndex = 91
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data Soucre Options (outdated)"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(27, 55)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(347, 30)
        Me.Label32.TabIndex = 93
        Me.Label32.Text = "(This option is outdated and is displayed to maintain compatibility with older li" & _
            "sting database versions.)"
        '
        'optColumnSourceDatabase
        '
        Me.optColumnSourceDatabase.BackColor = System.Drawing.Color.Transparent
        Me.optColumnSourceDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.optColumnSourceDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optColumnSourceDatabase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optColumnSourceDatabase.Location = New System.Drawing.Point(12, 17)
        Me.optColumnSourceDatabase.Name = "optColumnSourceDatabase"
        Me.optColumnSourceDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optColumnSourceDatabase.Size = New System.Drawing.Size(249, 17)
        Me.optColumnSourceDatabase.TabIndex = 91
        Me.optColumnSourceDatabase.TabStop = True
        Me.optColumnSourceDatabase.Text = "Get text from Listing Database file"
        Me.optColumnSourceDatabase.UseVisualStyleBackColor = False
        '
        'optColumnSourceMapSeries
        '
        Me.optColumnSourceMapSeries.BackColor = System.Drawing.Color.Transparent
        Me.optColumnSourceMapSeries.Cursor = System.Windows.Forms.Cursors.Default
        Me.optColumnSourceMapSeries.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optColumnSourceMapSeries.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optColumnSourceMapSeries.Location = New System.Drawing.Point(12, 38)
        Me.optColumnSourceMapSeries.Name = "optColumnSourceMapSeries"
        Me.optColumnSourceMapSeries.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optColumnSourceMapSeries.Size = New System.Drawing.Size(369, 17)
        Me.optColumnSourceMapSeries.TabIndex = 92
        Me.optColumnSourceMapSeries.TabStop = True
        Me.optColumnSourceMapSeries.Text = "Get text from Map Series Frame's Index Layer Table"
        Me.optColumnSourceMapSeries.UseVisualStyleBackColor = False
        '
        'lblExpression
        '
        Me.lblExpression.BackColor = System.Drawing.Color.Transparent
        Me.lblExpression.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExpression.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpression.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExpression.Location = New System.Drawing.Point(10, 10)
        Me.lblExpression.Name = "lblExpression"
        Me.lblExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExpression.Size = New System.Drawing.Size(257, 17)
        Me.lblExpression.TabIndex = 14
        Me.lblExpression.Text = "Compose column text using expression:"
        '
        'cmdExpression
        '
        Me.cmdExpression.BackColor = System.Drawing.Color.Transparent
        Me.cmdExpression.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExpression.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExpression.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExpression.Location = New System.Drawing.Point(292, 28)
        Me.cmdExpression.Name = "cmdExpression"
        Me.cmdExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExpression.Size = New System.Drawing.Size(85, 23)
        Me.cmdExpression.TabIndex = 15
        Me.cmdExpression.Text = "Expression..."
        Me.cmdExpression.UseVisualStyleBackColor = False
        '
        'txtExpression
        '
        Me.txtExpression.AcceptsReturn = True
        Me.txtExpression.BackColor = System.Drawing.SystemColors.Window
        Me.txtExpression.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtExpression.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExpression.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtExpression.Location = New System.Drawing.Point(13, 28)
        Me.txtExpression.MaxLength = 0
        Me.txtExpression.Multiline = True
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.ReadOnly = True
        Me.txtExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtExpression.Size = New System.Drawing.Size(273, 56)
        Me.txtExpression.TabIndex = 16
        '
        'ILTabPage1
        '
        Me.ILTabPage1.Controls.Add(Me.cmdColumnFontToAll)
        Me.ILTabPage1.Controls.Add(Me.cmbAlignment)
        Me.ILTabPage1.Controls.Add(Me.cmdColumnFont)
        Me.ILTabPage1.Controls.Add(Me.picColumnFont)
        Me.ILTabPage1.Controls.Add(Me.Label31)
        Me.ILTabPage1.Controls.Add(Me.Label16)
        Me.ILTabPage1.Location = New System.Drawing.Point(4, 22)
        Me.ILTabPage1.Name = "ILTabPage1"
        Me.ILTabPage1.Size = New System.Drawing.Size(409, 190)
        Me.ILTabPage1.TabIndex = 1
        Me.ILTabPage1.Text = "Font"
        Me.ILTabPage1.UseVisualStyleBackColor = True
        '
        'cmdColumnFontToAll
        '
        Me.cmdColumnFontToAll.BackColor = System.Drawing.Color.Transparent
        Me.cmdColumnFontToAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdColumnFontToAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColumnFontToAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnFontToAll.Location = New System.Drawing.Point(234, 122)
        Me.cmdColumnFontToAll.Name = "cmdColumnFontToAll"
        Me.cmdColumnFontToAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdColumnFontToAll.Size = New System.Drawing.Size(165, 23)
        Me.cmdColumnFontToAll.TabIndex = 113
        Me.cmdColumnFontToAll.Text = "Apply Symbol To All Columns"
        Me.cmdColumnFontToAll.UseVisualStyleBackColor = False
        '
        'cmbAlignment
        '
        Me.cmbAlignment.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAlignment.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAlignment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAlignment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAlignment.Location = New System.Drawing.Point(113, 98)
        Me.cmbAlignment.Name = "cmbAlignment"
        Me.cmbAlignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAlignment.Size = New System.Drawing.Size(113, 22)
        Me.cmbAlignment.TabIndex = 96
        '
        'cmdColumnFont
        '
        Me.cmdColumnFont.BackColor = System.Drawing.Color.Transparent
        Me.cmdColumnFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdColumnFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColumnFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnFont.Location = New System.Drawing.Point(232, 10)
        Me.cmdColumnFont.Name = "cmdColumnFont"
        Me.cmdColumnFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdColumnFont.Size = New System.Drawing.Size(69, 23)
        Me.cmdColumnFont.TabIndex = 41
        Me.cmdColumnFont.Text = "Symbol..."
        Me.cmdColumnFont.UseVisualStyleBackColor = False
        '
        'picColumnFont
        '
        Me.picColumnFont.BackColor = System.Drawing.SystemColors.Window
        Me.picColumnFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picColumnFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.picColumnFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picColumnFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picColumnFont.Location = New System.Drawing.Point(113, 10)
        Me.picColumnFont.Name = "picColumnFont"
        Me.picColumnFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picColumnFont.Size = New System.Drawing.Size(113, 81)
        Me.picColumnFont.TabIndex = 40
        Me.picColumnFont.TabStop = False
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(18, 98)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(90, 17)
        Me.Label31.TabIndex = 97
        Me.Label31.Text = "Alignment:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(10, 10)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(98, 17)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "Column font:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ILTabPage2
        '
        Me.ILTabPage2.Controls.Add(Me.cmdBackgroundToAll)
        Me.ILTabPage2.Controls.Add(Me.chkAlternateBackground)
        Me.ILTabPage2.Controls.Add(Me.cmdAlternateBackgroundSymbol)
        Me.ILTabPage2.Controls.Add(Me.picAlternateBackgroundSymbol)
        Me.ILTabPage2.Controls.Add(Me.chkColumnBackground)
        Me.ILTabPage2.Controls.Add(Me.cmdColumnBackgroundsymbol)
        Me.ILTabPage2.Controls.Add(Me.picBackgroundSymbol)
        Me.ILTabPage2.Controls.Add(Me.Label22)
        Me.ILTabPage2.Controls.Add(Me.Label17)
        Me.ILTabPage2.Location = New System.Drawing.Point(4, 22)
        Me.ILTabPage2.Name = "ILTabPage2"
        Me.ILTabPage2.Size = New System.Drawing.Size(409, 190)
        Me.ILTabPage2.TabIndex = 2
        Me.ILTabPage2.Text = "Background"
        Me.ILTabPage2.UseVisualStyleBackColor = True
        '
        'cmdBackgroundToAll
        '
        Me.cmdBackgroundToAll.BackColor = System.Drawing.Color.Transparent
        Me.cmdBackgroundToAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBackgroundToAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBackgroundToAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBackgroundToAll.Location = New System.Drawing.Point(183, 143)
        Me.cmdBackgroundToAll.Name = "cmdBackgroundToAll"
        Me.cmdBackgroundToAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBackgroundToAll.Size = New System.Drawing.Size(165, 23)
        Me.cmdBackgroundToAll.TabIndex = 114
        Me.cmdBackgroundToAll.Text = "Apply Settings To All Columns"
        Me.cmdBackgroundToAll.UseVisualStyleBackColor = False
        '
        'chkAlternateBackground
        '
        Me.chkAlternateBackground.BackColor = System.Drawing.Color.Transparent
        Me.chkAlternateBackground.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAlternateBackground.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlternateBackground.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlternateBackground.Location = New System.Drawing.Point(32, 32)
        Me.chkAlternateBackground.Name = "chkAlternateBackground"
        Me.chkAlternateBackground.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAlternateBackground.Size = New System.Drawing.Size(305, 17)
        Me.chkAlternateBackground.TabIndex = 50
        Me.chkAlternateBackground.Text = "Use alternating background symbols"
        Me.chkAlternateBackground.UseVisualStyleBackColor = False
        '
        'cmdAlternateBackgroundSymbol
        '
        Me.cmdAlternateBackgroundSymbol.BackColor = System.Drawing.Color.Transparent
        Me.cmdAlternateBackgroundSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAlternateBackgroundSymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAlternateBackgroundSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAlternateBackgroundSymbol.Location = New System.Drawing.Point(279, 79)
        Me.cmdAlternateBackgroundSymbol.Name = "cmdAlternateBackgroundSymbol"
        Me.cmdAlternateBackgroundSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAlternateBackgroundSymbol.Size = New System.Drawing.Size(69, 23)
        Me.cmdAlternateBackgroundSymbol.TabIndex = 49
        Me.cmdAlternateBackgroundSymbol.Text = "Symbol..."
        Me.cmdAlternateBackgroundSymbol.UseVisualStyleBackColor = False
        '
        'picAlternateBackgroundSymbol
        '
        Me.picAlternateBackgroundSymbol.BackColor = System.Drawing.SystemColors.Window
        Me.picAlternateBackgroundSymbol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picAlternateBackgroundSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.picAlternateBackgroundSymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAlternateBackgroundSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picAlternateBackgroundSymbol.Location = New System.Drawing.Point(183, 79)
        Me.picAlternateBackgroundSymbol.Name = "picAlternateBackgroundSymbol"
        Me.picAlternateBackgroundSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picAlternateBackgroundSymbol.Size = New System.Drawing.Size(89, 57)
        Me.picAlternateBackgroundSymbol.TabIndex = 48
        Me.picAlternateBackgroundSymbol.TabStop = False
        '
        'chkColumnBackground
        '
        Me.chkColumnBackground.BackColor = System.Drawing.Color.Transparent
        Me.chkColumnBackground.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkColumnBackground.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkColumnBackground.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkColumnBackground.Location = New System.Drawing.Point(10, 10)
        Me.chkColumnBackground.Name = "chkColumnBackground"
        Me.chkColumnBackground.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkColumnBackground.Size = New System.Drawing.Size(225, 17)
        Me.chkColumnBackground.TabIndex = 47
        Me.chkColumnBackground.Text = "Color column background"
        Me.chkColumnBackground.UseVisualStyleBackColor = False
        '
        'cmdColumnBackgroundsymbol
        '
        Me.cmdColumnBackgroundsymbol.BackColor = System.Drawing.Color.Transparent
        Me.cmdColumnBackgroundsymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdColumnBackgroundsymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColumnBackgroundsymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnBackgroundsymbol.Location = New System.Drawing.Point(103, 79)
        Me.cmdColumnBackgroundsymbol.Name = "cmdColumnBackgroundsymbol"
        Me.cmdColumnBackgroundsymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdColumnBackgroundsymbol.Size = New System.Drawing.Size(69, 23)
        Me.cmdColumnBackgroundsymbol.TabIndex = 46
        Me.cmdColumnBackgroundsymbol.Text = "Symbol..."
        Me.cmdColumnBackgroundsymbol.UseVisualStyleBackColor = False
        '
        'picBackgroundSymbol
        '
        Me.picBackgroundSymbol.BackColor = System.Drawing.SystemColors.Window
        Me.picBackgroundSymbol.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBackgroundSymbol.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBackgroundSymbol.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBackgroundSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBackgroundSymbol.Location = New System.Drawing.Point(7, 79)
        Me.picBackgroundSymbol.Name = "picBackgroundSymbol"
        Me.picBackgroundSymbol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBackgroundSymbol.Size = New System.Drawing.Size(89, 57)
        Me.picBackgroundSymbol.TabIndex = 45
        Me.picBackgroundSymbol.TabStop = False
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(183, 63)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(139, 17)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "Alternate Background:"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(7, 63)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(97, 17)
        Me.Label17.TabIndex = 51
        Me.Label17.Text = "Background:"
        '
        'ILTabPage3
        '
        Me.ILTabPage3.Controls.Add(Me.cmdMarginsToAll)
        Me.ILTabPage3.Controls.Add(Me.txtRightMargin)
        Me.ILTabPage3.Controls.Add(Me.txtLeftMargin)
        Me.ILTabPage3.Controls.Add(Me.txtBottomMargin)
        Me.ILTabPage3.Controls.Add(Me.txtTopMargin)
        Me.ILTabPage3.Controls.Add(Me.txtColumnWidth)
        Me.ILTabPage3.Controls.Add(Me.Label28)
        Me.ILTabPage3.Controls.Add(Me.Label27)
        Me.ILTabPage3.Controls.Add(Me.Label26)
        Me.ILTabPage3.Controls.Add(Me.Label25)
        Me.ILTabPage3.Controls.Add(Me.Label24)
        Me.ILTabPage3.Controls.Add(Me.Label23)
        Me.ILTabPage3.Location = New System.Drawing.Point(4, 22)
        Me.ILTabPage3.Name = "ILTabPage3"
        Me.ILTabPage3.Size = New System.Drawing.Size(409, 190)
        Me.ILTabPage3.TabIndex = 3
        Me.ILTabPage3.Text = "Size/Margins"
        Me.ILTabPage3.UseVisualStyleBackColor = True
        '
        'cmdMarginsToAll
        '
        Me.cmdMarginsToAll.BackColor = System.Drawing.Color.Transparent
        Me.cmdMarginsToAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMarginsToAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMarginsToAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMarginsToAll.Location = New System.Drawing.Point(233, 122)
        Me.cmdMarginsToAll.Name = "cmdMarginsToAll"
        Me.cmdMarginsToAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMarginsToAll.Size = New System.Drawing.Size(165, 23)
        Me.cmdMarginsToAll.TabIndex = 115
        Me.cmdMarginsToAll.Text = "Apply Margins To All Columns"
        Me.cmdMarginsToAll.UseVisualStyleBackColor = False
        '
        'txtRightMargin
        '
        Me.txtRightMargin.AcceptsReturn = True
        Me.txtRightMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtRightMargin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRightMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRightMargin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRightMargin.Location = New System.Drawing.Point(112, 122)
        Me.txtRightMargin.MaxLength = 0
        Me.txtRightMargin.Name = "txtRightMargin"
        Me.txtRightMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRightMargin.Size = New System.Drawing.Size(65, 20)
        Me.txtRightMargin.TabIndex = 63
        '
        'txtLeftMargin
        '
        Me.txtLeftMargin.AcceptsReturn = True
        Me.txtLeftMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtLeftMargin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLeftMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLeftMargin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLeftMargin.Location = New System.Drawing.Point(112, 98)
        Me.txtLeftMargin.MaxLength = 0
        Me.txtLeftMargin.Name = "txtLeftMargin"
        Me.txtLeftMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLeftMargin.Size = New System.Drawing.Size(65, 20)
        Me.txtLeftMargin.TabIndex = 62
        '
        'txtBottomMargin
        '
        Me.txtBottomMargin.AcceptsReturn = True
        Me.txtBottomMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtBottomMargin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBottomMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBottomMargin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBottomMargin.Location = New System.Drawing.Point(112, 74)
        Me.txtBottomMargin.MaxLength = 0
        Me.txtBottomMargin.Name = "txtBottomMargin"
        Me.txtBottomMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBottomMargin.Size = New System.Drawing.Size(65, 20)
        Me.txtBottomMargin.TabIndex = 61
        '
        'txtTopMargin
        '
        Me.txtTopMargin.AcceptsReturn = True
        Me.txtTopMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopMargin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTopMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopMargin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTopMargin.Location = New System.Drawing.Point(112, 50)
        Me.txtTopMargin.MaxLength = 0
        Me.txtTopMargin.Name = "txtTopMargin"
        Me.txtTopMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTopMargin.Size = New System.Drawing.Size(65, 20)
        Me.txtTopMargin.TabIndex = 60
        '
        'txtColumnWidth
        '
        Me.txtColumnWidth.AcceptsReturn = True
        Me.txtColumnWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtColumnWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtColumnWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColumnWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtColumnWidth.Location = New System.Drawing.Point(112, 10)
        Me.txtColumnWidth.MaxLength = 0
        Me.txtColumnWidth.Name = "txtColumnWidth"
        Me.txtColumnWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtColumnWidth.Size = New System.Drawing.Size(65, 20)
        Me.txtColumnWidth.TabIndex = 53
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(64, 122)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(49, 17)
        Me.Label28.TabIndex = 59
        Me.Label28.Text = "Right:"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(64, 98)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(49, 17)
        Me.Label27.TabIndex = 58
        Me.Label27.Text = "Left:"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(64, 50)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(49, 17)
        Me.Label26.TabIndex = 57
        Me.Label26.Text = "Top:"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(64, 74)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(49, 17)
        Me.Label25.TabIndex = 56
        Me.Label25.Text = "Bottom:"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(10, 33)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(75, 17)
        Me.Label24.TabIndex = 55
        Me.Label24.Text = "Margins:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(10, 10)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(99, 17)
        Me.Label23.TabIndex = 54
        Me.Label23.Text = "Column Width:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ILTabPage4
        '
        Me.ILTabPage4.Controls.Add(Me.cmdBreakFont)
        Me.ILTabPage4.Controls.Add(Me.picBreakFont)
        Me.ILTabPage4.Controls.Add(Me.txtBreakSpacing)
        Me.ILTabPage4.Controls.Add(Me.chkMissingHeaders)
        Me.ILTabPage4.Controls.Add(Me.chkBreakHeader)
        Me.ILTabPage4.Controls.Add(Me.chkBreakColumn)
        Me.ILTabPage4.Controls.Add(Me.Label2)
        Me.ILTabPage4.Controls.Add(Me.Label14)
        Me.ILTabPage4.Location = New System.Drawing.Point(4, 22)
        Me.ILTabPage4.Name = "ILTabPage4"
        Me.ILTabPage4.Size = New System.Drawing.Size(409, 190)
        Me.ILTabPage4.TabIndex = 4
        Me.ILTabPage4.Text = "Column Break"
        Me.ILTabPage4.UseVisualStyleBackColor = True
        '
        'cmdBreakFont
        '
        Me.cmdBreakFont.BackColor = System.Drawing.Color.Transparent
        Me.cmdBreakFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBreakFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBreakFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBreakFont.Location = New System.Drawing.Point(335, 64)
        Me.cmdBreakFont.Name = "cmdBreakFont"
        Me.cmdBreakFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBreakFont.Size = New System.Drawing.Size(69, 23)
        Me.cmdBreakFont.TabIndex = 39
        Me.cmdBreakFont.Text = "Symbol..."
        Me.cmdBreakFont.UseVisualStyleBackColor = False
        '
        'picBreakFont
        '
        Me.picBreakFont.BackColor = System.Drawing.SystemColors.Window
        Me.picBreakFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picBreakFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBreakFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBreakFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picBreakFont.Location = New System.Drawing.Point(242, 64)
        Me.picBreakFont.Name = "picBreakFont"
        Me.picBreakFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBreakFont.Size = New System.Drawing.Size(89, 73)
        Me.picBreakFont.TabIndex = 38
        Me.picBreakFont.TabStop = False
        '
        'txtBreakSpacing
        '
        Me.txtBreakSpacing.AcceptsReturn = True
        Me.txtBreakSpacing.BackColor = System.Drawing.SystemColors.Window
        Me.txtBreakSpacing.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBreakSpacing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBreakSpacing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBreakSpacing.Location = New System.Drawing.Point(242, 32)
        Me.txtBreakSpacing.MaxLength = 0
        Me.txtBreakSpacing.Name = "txtBreakSpacing"
        Me.txtBreakSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBreakSpacing.Size = New System.Drawing.Size(89, 20)
        Me.txtBreakSpacing.TabIndex = 36
        '
        'chkMissingHeaders
        '
        Me.chkMissingHeaders.BackColor = System.Drawing.Color.Transparent
        Me.chkMissingHeaders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMissingHeaders.Enabled = False
        Me.chkMissingHeaders.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMissingHeaders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMissingHeaders.Location = New System.Drawing.Point(10, 128)
        Me.chkMissingHeaders.Name = "chkMissingHeaders"
        Me.chkMissingHeaders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMissingHeaders.Size = New System.Drawing.Size(257, 25)
        Me.chkMissingHeaders.TabIndex = 35
        Me.chkMissingHeaders.Text = "Include headings for missing letters"
        Me.chkMissingHeaders.UseVisualStyleBackColor = False
        Me.chkMissingHeaders.Visible = False
        '
        'chkBreakHeader
        '
        Me.chkBreakHeader.BackColor = System.Drawing.Color.Transparent
        Me.chkBreakHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBreakHeader.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBreakHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBreakHeader.Location = New System.Drawing.Point(10, 56)
        Me.chkBreakHeader.Name = "chkBreakHeader"
        Me.chkBreakHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBreakHeader.Size = New System.Drawing.Size(233, 25)
        Me.chkBreakHeader.TabIndex = 34
        Me.chkBreakHeader.Text = "Place new letter heading after break"
        Me.chkBreakHeader.UseVisualStyleBackColor = False
        '
        'chkBreakColumn
        '
        Me.chkBreakColumn.BackColor = System.Drawing.Color.Transparent
        Me.chkBreakColumn.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBreakColumn.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBreakColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBreakColumn.Location = New System.Drawing.Point(10, 10)
        Me.chkBreakColumn.Name = "chkBreakColumn"
        Me.chkBreakColumn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBreakColumn.Size = New System.Drawing.Size(345, 25)
        Me.chkBreakColumn.TabIndex = 33
        Me.chkBreakColumn.Text = "Break column listings when first letter changes.  "
        Me.chkBreakColumn.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(194, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(49, 17)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = "Spacing:"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(338, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(33, 17)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "pts"
        Me.Label14.Visible = False
        '
        'ILTabPage5
        '
        Me.ILTabPage5.Controls.Add(Me.cmdTitleSymbolsToAll)
        Me.ILTabPage5.Controls.Add(Me.cmbTitleAlignment)
        Me.ILTabPage5.Controls.Add(Me.cmdTitleBackground)
        Me.ILTabPage5.Controls.Add(Me.picTitleBackground)
        Me.ILTabPage5.Controls.Add(Me.cmdTitleFont)
        Me.ILTabPage5.Controls.Add(Me.picTitleFont)
        Me.ILTabPage5.Controls.Add(Me.txtColumnTitle)
        Me.ILTabPage5.Controls.Add(Me.chkDisplayTitle)
        Me.ILTabPage5.Controls.Add(Me.Label30)
        Me.ILTabPage5.Controls.Add(Me.Label34)
        Me.ILTabPage5.Controls.Add(Me.Label29)
        Me.ILTabPage5.Location = New System.Drawing.Point(4, 22)
        Me.ILTabPage5.Name = "ILTabPage5"
        Me.ILTabPage5.Size = New System.Drawing.Size(409, 190)
        Me.ILTabPage5.TabIndex = 5
        Me.ILTabPage5.Text = "Title"
        Me.ILTabPage5.UseVisualStyleBackColor = True
        '
        'cmdTitleSymbolsToAll
        '
        Me.cmdTitleSymbolsToAll.BackColor = System.Drawing.Color.Transparent
        Me.cmdTitleSymbolsToAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTitleSymbolsToAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTitleSymbolsToAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTitleSymbolsToAll.Location = New System.Drawing.Point(223, 130)
        Me.cmdTitleSymbolsToAll.Name = "cmdTitleSymbolsToAll"
        Me.cmdTitleSymbolsToAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTitleSymbolsToAll.Size = New System.Drawing.Size(173, 23)
        Me.cmdTitleSymbolsToAll.TabIndex = 116
        Me.cmdTitleSymbolsToAll.Text = "Apply Symbols To All Columns"
        Me.cmdTitleSymbolsToAll.UseVisualStyleBackColor = False
        '
        'cmbTitleAlignment
        '
        Me.cmbTitleAlignment.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTitleAlignment.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTitleAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTitleAlignment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTitleAlignment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTitleAlignment.Location = New System.Drawing.Point(47, 130)
        Me.cmbTitleAlignment.Name = "cmbTitleAlignment"
        Me.cmbTitleAlignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTitleAlignment.Size = New System.Drawing.Size(101, 22)
        Me.cmbTitleAlignment.TabIndex = 94
        '
        'cmdTitleBackground
        '
        Me.cmdTitleBackground.BackColor = System.Drawing.Color.Transparent
        Me.cmdTitleBackground.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTitleBackground.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTitleBackground.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTitleBackground.Location = New System.Drawing.Point(333, 50)
        Me.cmdTitleBackground.Name = "cmdTitleBackground"
        Me.cmdTitleBackground.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTitleBackground.Size = New System.Drawing.Size(63, 23)
        Me.cmdTitleBackground.TabIndex = 68
        Me.cmdTitleBackground.Text = "Symbol..."
        Me.cmdTitleBackground.UseVisualStyleBackColor = False
        '
        'picTitleBackground
        '
        Me.picTitleBackground.BackColor = System.Drawing.SystemColors.Window
        Me.picTitleBackground.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTitleBackground.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTitleBackground.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitleBackground.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTitleBackground.Location = New System.Drawing.Point(223, 50)
        Me.picTitleBackground.Name = "picTitleBackground"
        Me.picTitleBackground.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picTitleBackground.Size = New System.Drawing.Size(103, 73)
        Me.picTitleBackground.TabIndex = 67
        Me.picTitleBackground.TabStop = False
        '
        'cmdTitleFont
        '
        Me.cmdTitleFont.BackColor = System.Drawing.Color.Transparent
        Me.cmdTitleFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTitleFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTitleFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTitleFont.Location = New System.Drawing.Point(157, 50)
        Me.cmdTitleFont.Name = "cmdTitleFont"
        Me.cmdTitleFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTitleFont.Size = New System.Drawing.Size(63, 23)
        Me.cmdTitleFont.TabIndex = 65
        Me.cmdTitleFont.Text = "Symbol..."
        Me.cmdTitleFont.UseVisualStyleBackColor = False
        '
        'picTitleFont
        '
        Me.picTitleFont.BackColor = System.Drawing.SystemColors.Window
        Me.picTitleFont.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picTitleFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.picTitleFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTitleFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picTitleFont.Location = New System.Drawing.Point(47, 50)
        Me.picTitleFont.Name = "picTitleFont"
        Me.picTitleFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picTitleFont.Size = New System.Drawing.Size(103, 73)
        Me.picTitleFont.TabIndex = 64
        Me.picTitleFont.TabStop = False
        '
        'txtColumnTitle
        '
        Me.txtColumnTitle.AcceptsReturn = True
        Me.txtColumnTitle.BackColor = System.Drawing.SystemColors.Window
        Me.txtColumnTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtColumnTitle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtColumnTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtColumnTitle.Location = New System.Drawing.Point(103, 10)
        Me.txtColumnTitle.MaxLength = 0
        Me.txtColumnTitle.Name = "txtColumnTitle"
        Me.txtColumnTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtColumnTitle.Size = New System.Drawing.Size(233, 20)
        Me.txtColumnTitle.TabIndex = 43
        '
        'chkDisplayTitle
        '
        Me.chkDisplayTitle.BackColor = System.Drawing.Color.Transparent
        Me.chkDisplayTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplayTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayTitle.Location = New System.Drawing.Point(10, 10)
        Me.chkDisplayTitle.Name = "chkDisplayTitle"
        Me.chkDisplayTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayTitle.Size = New System.Drawing.Size(97, 17)
        Me.chkDisplayTitle.TabIndex = 42
        Me.chkDisplayTitle.Text = "Display Title:"
        Me.chkDisplayTitle.UseVisualStyleBackColor = False
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(223, 34)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(121, 17)
        Me.Label30.TabIndex = 98
        Me.Label30.Text = "Background:"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(7, 130)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(46, 17)
        Me.Label34.TabIndex = 95
        Me.Label34.Text = "Align:"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(47, 34)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(121, 17)
        Me.Label29.TabIndex = 66
        Me.Label29.Text = "Font:"
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.Color.Transparent
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(344, 98)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(89, 25)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "Add*..."
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.Color.Transparent
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(344, 130)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(89, 25)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "Remove*..."
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'lstListingColumns
        '
        Me.lstListingColumns.BackColor = System.Drawing.SystemColors.Window
        Me.lstListingColumns.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstListingColumns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstListingColumns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstListingColumns.ItemHeight = 14
        Me.lstListingColumns.Location = New System.Drawing.Point(13, 98)
        Me.lstListingColumns.Name = "lstListingColumns"
        Me.lstListingColumns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstListingColumns.Size = New System.Drawing.Size(321, 88)
        Me.lstListingColumns.TabIndex = 3
        '
        'cmdRename
        '
        Me.cmdRename.BackColor = System.Drawing.Color.Transparent
        Me.cmdRename.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRename.Enabled = False
        Me.cmdRename.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRename.Location = New System.Drawing.Point(344, 162)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRename.Size = New System.Drawing.Size(89, 25)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.Text = "Rename*..."
        Me.cmdRename.UseVisualStyleBackColor = False
        Me.cmdRename.Visible = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(10, 218)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(121, 17)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Column Properties:"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(10, 189)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(305, 17)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "* Pro license required to add additional columns to index."
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(10, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(433, 57)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = resources.GetString("Label19.Text")
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(10, 78)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(257, 17)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Click on a column to modify its properties:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdOrderBottom)
        Me.TabPage2.Controls.Add(Me.cmdOrderTop)
        Me.TabPage2.Controls.Add(Me.cmdOrderDown)
        Me.TabPage2.Controls.Add(Me.cmdOrderUp)
        Me.TabPage2.Controls.Add(Me.chkSortIndex)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.lstSortOrder)
        Me.TabPage2.Controls.Add(Me.cmdSortUp)
        Me.TabPage2.Controls.Add(Me.cmdSortDown)
        Me.TabPage2.Controls.Add(Me.cmdSortTop)
        Me.TabPage2.Controls.Add(Me.cmdSortBottom)
        Me.TabPage2.Controls.Add(Me.Frame1)
        Me.TabPage2.Controls.Add(Me.lstDisplayOrder)
        Me.TabPage2.Controls.Add(Me.Frame2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(445, 508)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Display/Sort Order"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdOrderBottom
        '
        Me.cmdOrderBottom.BackColor = System.Drawing.Color.Transparent
        Me.cmdOrderBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOrderBottom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrderBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOrderBottom.Location = New System.Drawing.Point(359, 112)
        Me.cmdOrderBottom.Name = "cmdOrderBottom"
        Me.cmdOrderBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOrderBottom.Size = New System.Drawing.Size(73, 22)
        Me.cmdOrderBottom.TabIndex = 82
        Me.cmdOrderBottom.Text = "To Bottom"
        Me.cmdOrderBottom.UseVisualStyleBackColor = False
        '
        'cmdOrderTop
        '
        Me.cmdOrderTop.BackColor = System.Drawing.Color.Transparent
        Me.cmdOrderTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOrderTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrderTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOrderTop.Location = New System.Drawing.Point(359, 90)
        Me.cmdOrderTop.Name = "cmdOrderTop"
        Me.cmdOrderTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOrderTop.Size = New System.Drawing.Size(73, 22)
        Me.cmdOrderTop.TabIndex = 83
        Me.cmdOrderTop.Text = "To Top"
        Me.cmdOrderTop.UseVisualStyleBackColor = False
        '
        'cmdOrderDown
        '
        Me.cmdOrderDown.BackColor = System.Drawing.Color.Transparent
        Me.cmdOrderDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOrderDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrderDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOrderDown.Location = New System.Drawing.Point(359, 67)
        Me.cmdOrderDown.Name = "cmdOrderDown"
        Me.cmdOrderDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOrderDown.Size = New System.Drawing.Size(73, 22)
        Me.cmdOrderDown.TabIndex = 84
        Me.cmdOrderDown.Text = "Down"
        Me.cmdOrderDown.UseVisualStyleBackColor = False
        '
        'cmdOrderUp
        '
        Me.cmdOrderUp.BackColor = System.Drawing.Color.Transparent
        Me.cmdOrderUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOrderUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrderUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOrderUp.Location = New System.Drawing.Point(359, 45)
        Me.cmdOrderUp.Name = "cmdOrderUp"
        Me.cmdOrderUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOrderUp.Size = New System.Drawing.Size(73, 22)
        Me.cmdOrderUp.TabIndex = 85
        Me.cmdOrderUp.Text = "Up"
        Me.cmdOrderUp.UseVisualStyleBackColor = False
        '
        'chkSortIndex
        '
        Me.chkSortIndex.BackColor = System.Drawing.Color.Transparent
        Me.chkSortIndex.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSortIndex.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSortIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSortIndex.Location = New System.Drawing.Point(8, 301)
        Me.chkSortIndex.Name = "chkSortIndex"
        Me.chkSortIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSortIndex.Size = New System.Drawing.Size(273, 21)
        Me.chkSortIndex.TabIndex = 6
        Me.chkSortIndex.Text = "Sort Index"
        Me.chkSortIndex.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(10, 210)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(425, 97)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(21, 127)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(341, 22)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "To rearrange the list select an item and use the buttons to the right."
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(10, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(425, 39)
        Me.Label18.TabIndex = 81
        Me.Label18.Text = "The order in which the columns appear in the index is determined by the order in " & _
            "which the columns appear below."
        '
        'lstSortOrder
        '
        Me.lstSortOrder.BackColor = System.Drawing.SystemColors.Window
        Me.lstSortOrder.CheckOnClick = True
        Me.lstSortOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSortOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSortOrder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSortOrder.Location = New System.Drawing.Point(24, 324)
        Me.lstSortOrder.Name = "lstSortOrder"
        Me.lstSortOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSortOrder.Size = New System.Drawing.Size(329, 79)
        Me.lstSortOrder.TabIndex = 26
        '
        'cmdSortUp
        '
        Me.cmdSortUp.BackColor = System.Drawing.Color.Transparent
        Me.cmdSortUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSortUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSortUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSortUp.Location = New System.Drawing.Point(360, 319)
        Me.cmdSortUp.Name = "cmdSortUp"
        Me.cmdSortUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSortUp.Size = New System.Drawing.Size(73, 22)
        Me.cmdSortUp.TabIndex = 27
        Me.cmdSortUp.Text = "Up"
        Me.cmdSortUp.UseVisualStyleBackColor = False
        '
        'cmdSortDown
        '
        Me.cmdSortDown.BackColor = System.Drawing.Color.Transparent
        Me.cmdSortDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSortDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSortDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSortDown.Location = New System.Drawing.Point(360, 341)
        Me.cmdSortDown.Name = "cmdSortDown"
        Me.cmdSortDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSortDown.Size = New System.Drawing.Size(73, 22)
        Me.cmdSortDown.TabIndex = 28
        Me.cmdSortDown.Text = "Down"
        Me.cmdSortDown.UseVisualStyleBackColor = False
        '
        'cmdSortTop
        '
        Me.cmdSortTop.BackColor = System.Drawing.Color.Transparent
        Me.cmdSortTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSortTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSortTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSortTop.Location = New System.Drawing.Point(360, 363)
        Me.cmdSortTop.Name = "cmdSortTop"
        Me.cmdSortTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSortTop.Size = New System.Drawing.Size(73, 22)
        Me.cmdSortTop.TabIndex = 29
        Me.cmdSortTop.Text = "To Top"
        Me.cmdSortTop.UseVisualStyleBackColor = False
        '
        'cmdSortBottom
        '
        Me.cmdSortBottom.BackColor = System.Drawing.Color.Transparent
        Me.cmdSortBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSortBottom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSortBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSortBottom.Location = New System.Drawing.Point(360, 385)
        Me.cmdSortBottom.Name = "cmdSortBottom"
        Me.cmdSortBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSortBottom.Size = New System.Drawing.Size(73, 22)
        Me.cmdSortBottom.TabIndex = 30
        Me.cmdSortBottom.Text = "To Bottom"
        Me.cmdSortBottom.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.OptSortOrderDescending)
        Me.Frame1.Controls.Add(Me.OptSortOrderAscending)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(24, 411)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(313, 57)
        Me.Frame1.TabIndex = 71
        '
        'OptSortOrderDescending
        '
        Me.OptSortOrderDescending.BackColor = System.Drawing.Color.Transparent
        Me.OptSortOrderDescending.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortOrderDescending.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSortOrderDescending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortOrderDescending.Location = New System.Drawing.Point(16, 32)
        Me.OptSortOrderDescending.Name = "OptSortOrderDescending"
        Me.OptSortOrderDescending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortOrderDescending.Size = New System.Drawing.Size(209, 17)
        Me.OptSortOrderDescending.TabIndex = 73
        Me.OptSortOrderDescending.TabStop = True
        Me.OptSortOrderDescending.Text = "Descending"
        Me.OptSortOrderDescending.UseVisualStyleBackColor = False
        '
        'OptSortOrderAscending
        '
        Me.OptSortOrderAscending.BackColor = System.Drawing.Color.Transparent
        Me.OptSortOrderAscending.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptSortOrderAscending.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSortOrderAscending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSortOrderAscending.Location = New System.Drawing.Point(16, 8)
        Me.OptSortOrderAscending.Name = "OptSortOrderAscending"
        Me.OptSortOrderAscending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptSortOrderAscending.Size = New System.Drawing.Size(209, 17)
        Me.OptSortOrderAscending.TabIndex = 72
        Me.OptSortOrderAscending.TabStop = True
        Me.OptSortOrderAscending.Text = "Ascending"
        Me.OptSortOrderAscending.UseVisualStyleBackColor = False
        '
        'lstDisplayOrder
        '
        Me.lstDisplayOrder.BackColor = System.Drawing.SystemColors.Window
        Me.lstDisplayOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDisplayOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDisplayOrder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDisplayOrder.ItemHeight = 14
        Me.lstDisplayOrder.Location = New System.Drawing.Point(24, 50)
        Me.lstDisplayOrder.Name = "lstDisplayOrder"
        Me.lstDisplayOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDisplayOrder.Size = New System.Drawing.Size(329, 74)
        Me.lstDisplayOrder.TabIndex = 86
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.OptDisplayDirectionLtoR)
        Me.Frame2.Controls.Add(Me.OptDisplayDirectionRtoL)
        Me.Frame2.Controls.Add(Me.Label38)
        Me.Frame2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 152)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(433, 57)
        Me.Frame2.TabIndex = 87
        '
        'OptDisplayDirectionLtoR
        '
        Me.OptDisplayDirectionLtoR.BackColor = System.Drawing.Color.Transparent
        Me.OptDisplayDirectionLtoR.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDisplayDirectionLtoR.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDisplayDirectionLtoR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDisplayDirectionLtoR.Location = New System.Drawing.Point(16, 8)
        Me.OptDisplayDirectionLtoR.Name = "OptDisplayDirectionLtoR"
        Me.OptDisplayDirectionLtoR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDisplayDirectionLtoR.Size = New System.Drawing.Size(289, 17)
        Me.OptDisplayDirectionLtoR.TabIndex = 89
        Me.OptDisplayDirectionLtoR.TabStop = True
        Me.OptDisplayDirectionLtoR.Text = "Columns added from left to right"
        Me.OptDisplayDirectionLtoR.UseVisualStyleBackColor = False
        '
        'OptDisplayDirectionRtoL
        '
        Me.OptDisplayDirectionRtoL.BackColor = System.Drawing.Color.Transparent
        Me.OptDisplayDirectionRtoL.Cursor = System.Windows.Forms.Cursors.Default
        Me.OptDisplayDirectionRtoL.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDisplayDirectionRtoL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptDisplayDirectionRtoL.Location = New System.Drawing.Point(16, 32)
        Me.OptDisplayDirectionRtoL.Name = "OptDisplayDirectionRtoL"
        Me.OptDisplayDirectionRtoL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptDisplayDirectionRtoL.Size = New System.Drawing.Size(209, 17)
        Me.OptDisplayDirectionRtoL.TabIndex = 88
        Me.OptDisplayDirectionRtoL.TabStop = True
        Me.OptDisplayDirectionRtoL.Text = "Columns added from right to left"
        Me.OptDisplayDirectionRtoL.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.Label38.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(224, 32)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(153, 17)
        Me.Label38.TabIndex = 117
        Me.Label38.Text = "(Arabic and Hebrew fonts)"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtGroupSpacing)
        Me.TabPage3.Controls.Add(Me.Label1_0)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label1_1)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.TabPage3.Controls.Add(Me.chkMultipleColumnGroups)
        Me.TabPage3.Controls.Add(Me.txtDefaultPage)
        Me.TabPage3.Controls.Add(Me.chkCombineListings)
        Me.TabPage3.Controls.Add(Me.Frame3)
        Me.TabPage3.Controls.Add(Me.chkAutoRefreshListings)
        Me.TabPage3.Controls.Add(Me.chkSamplePage)
        Me.TabPage3.Controls.Add(Me.ChkClearRepeatingText)
        Me.TabPage3.Controls.Add(Me.ChkAddStartingBreak)
        Me.TabPage3.Controls.Add(Me.ChkCombineFirstAndLast)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(445, 508)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Options"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'txtGroupSpacing
        '
        Me.txtGroupSpacing.AcceptsReturn = True
        Me.txtGroupSpacing.BackColor = System.Drawing.SystemColors.Window
        Me.txtGroupSpacing.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroupSpacing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGroupSpacing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGroupSpacing.Location = New System.Drawing.Point(144, 256)
        Me.txtGroupSpacing.MaxLength = 0
        Me.txtGroupSpacing.Name = "txtGroupSpacing"
        Me.txtGroupSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGroupSpacing.Size = New System.Drawing.Size(65, 20)
        Me.txtGroupSpacing.TabIndex = 75
        '
        'Label1_0
        '
        Me.Label1_0.BackColor = System.Drawing.Color.Transparent
        Me.Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_0.Location = New System.Drawing.Point(37, 259)
        Me.Label1_0.Name = "Label1_0"
        Me.Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1_0.Size = New System.Drawing.Size(105, 17)
        Me.Label1_0.TabIndex = 76
        Me.Label1_0.Text = "Column Spacing:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(13, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(417, 33)
        Me.Label4.TabIndex = 78
        Me.Label4.Text = "If the series index frame is wide enough, the defined column layout will be repea" & _
            "ted as many times as possible."
        '
        'Label1_1
        '
        Me.Label1_1.BackColor = System.Drawing.Color.Transparent
        Me.Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1_1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_1.Location = New System.Drawing.Point(13, 372)
        Me.Label1_1.Name = "Label1_1"
        Me.Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1_1.Size = New System.Drawing.Size(121, 16)
        Me.Label1_1.TabIndex = 92
        Me.Label1_1.Text = "Set default page to:"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(13, 337)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(417, 33)
        Me.Label33.TabIndex = 93
        Me.Label33.Text = "The default page is the page that is normally displayed when you aren't previewin" & _
            "g the index pages."
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(10, 10)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(417, 69)
        Me.Label15.TabIndex = 100
        Me.Label15.Text = resources.GetString("Label15.Text")
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(13, 396)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(417, 33)
        Me.Label35.TabIndex = 106
        Me.Label35.Text = "If you would like to see a sample page of the index before creating the entire in" & _
            "dex (which can take a long time to generate), select the Sample Page option."
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(13, 281)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(417, 33)
        Me.Label36.TabIndex = 110
        Me.Label36.Text = "If you have added a break to one of the columns in the index, this option will ad" & _
            "d a break before the first listing if the listing is not a number."
        '
        'chkMultipleColumnGroups
        '
        Me.chkMultipleColumnGroups.BackColor = System.Drawing.Color.Transparent
        Me.chkMultipleColumnGroups.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMultipleColumnGroups.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultipleColumnGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMultipleColumnGroups.Location = New System.Drawing.Point(13, 233)
        Me.chkMultipleColumnGroups.Name = "chkMultipleColumnGroups"
        Me.chkMultipleColumnGroups.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMultipleColumnGroups.Size = New System.Drawing.Size(401, 25)
        Me.chkMultipleColumnGroups.TabIndex = 74
        Me.chkMultipleColumnGroups.Text = "Repeat column layout as many times as frame width will allow"
        Me.chkMultipleColumnGroups.UseVisualStyleBackColor = False
        '
        'txtDefaultPage
        '
        Me.txtDefaultPage.AcceptsReturn = True
        Me.txtDefaultPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtDefaultPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDefaultPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDefaultPage.Location = New System.Drawing.Point(141, 372)
        Me.txtDefaultPage.MaxLength = 0
        Me.txtDefaultPage.Name = "txtDefaultPage"
        Me.txtDefaultPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDefaultPage.Size = New System.Drawing.Size(65, 20)
        Me.txtDefaultPage.TabIndex = 91
        Me.txtDefaultPage.Text = "1"
        '
        'chkCombineListings
        '
        Me.chkCombineListings.BackColor = System.Drawing.Color.Transparent
        Me.chkCombineListings.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCombineListings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCombineListings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCombineListings.Location = New System.Drawing.Point(13, 78)
        Me.chkCombineListings.Name = "chkCombineListings"
        Me.chkCombineListings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCombineListings.Size = New System.Drawing.Size(401, 25)
        Me.chkCombineListings.TabIndex = 99
        Me.chkCombineListings.Text = "Combine multiple listings of the same feature"
        Me.chkCombineListings.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.txtCombineDelimeter)
        Me.Frame3.Controls.Add(Me.optCombineListingsChar)
        Me.Frame3.Controls.Add(Me.optCombineListingsNewLine)
        Me.Frame3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(29, 106)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(385, 49)
        Me.Frame3.TabIndex = 101
        '
        'txtCombineDelimeter
        '
        Me.txtCombineDelimeter.AcceptsReturn = True
        Me.txtCombineDelimeter.BackColor = System.Drawing.SystemColors.Window
        Me.txtCombineDelimeter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCombineDelimeter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCombineDelimeter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCombineDelimeter.Location = New System.Drawing.Point(200, 24)
        Me.txtCombineDelimeter.MaxLength = 0
        Me.txtCombineDelimeter.Name = "txtCombineDelimeter"
        Me.txtCombineDelimeter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCombineDelimeter.Size = New System.Drawing.Size(49, 20)
        Me.txtCombineDelimeter.TabIndex = 104
        Me.txtCombineDelimeter.Text = ", "
        '
        'optCombineListingsChar
        '
        Me.optCombineListingsChar.BackColor = System.Drawing.Color.Transparent
        Me.optCombineListingsChar.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCombineListingsChar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCombineListingsChar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCombineListingsChar.Location = New System.Drawing.Point(16, 24)
        Me.optCombineListingsChar.Name = "optCombineListingsChar"
        Me.optCombineListingsChar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCombineListingsChar.Size = New System.Drawing.Size(185, 17)
        Me.optCombineListingsChar.TabIndex = 103
        Me.optCombineListingsChar.TabStop = True
        Me.optCombineListingsChar.Text = "Separate listed pages using:"
        Me.optCombineListingsChar.UseVisualStyleBackColor = False
        '
        'optCombineListingsNewLine
        '
        Me.optCombineListingsNewLine.BackColor = System.Drawing.Color.Transparent
        Me.optCombineListingsNewLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCombineListingsNewLine.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCombineListingsNewLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCombineListingsNewLine.Location = New System.Drawing.Point(16, 0)
        Me.optCombineListingsNewLine.Name = "optCombineListingsNewLine"
        Me.optCombineListingsNewLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCombineListingsNewLine.Size = New System.Drawing.Size(265, 17)
        Me.optCombineListingsNewLine.TabIndex = 102
        Me.optCombineListingsNewLine.TabStop = True
        Me.optCombineListingsNewLine.Text = "Separate each listed page by a  new line"
        Me.optCombineListingsNewLine.UseVisualStyleBackColor = False
        '
        'chkAutoRefreshListings
        '
        Me.chkAutoRefreshListings.BackColor = System.Drawing.Color.Transparent
        Me.chkAutoRefreshListings.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoRefreshListings.Enabled = False
        Me.chkAutoRefreshListings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoRefreshListings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoRefreshListings.Location = New System.Drawing.Point(13, 472)
        Me.chkAutoRefreshListings.Name = "chkAutoRefreshListings"
        Me.chkAutoRefreshListings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoRefreshListings.Size = New System.Drawing.Size(401, 25)
        Me.chkAutoRefreshListings.TabIndex = 105
        Me.chkAutoRefreshListings.Text = "AutoRefresh listings every time series index frame is refreshed"
        Me.chkAutoRefreshListings.UseVisualStyleBackColor = False
        Me.chkAutoRefreshListings.Visible = False
        '
        'chkSamplePage
        '
        Me.chkSamplePage.BackColor = System.Drawing.Color.Transparent
        Me.chkSamplePage.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSamplePage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSamplePage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSamplePage.Location = New System.Drawing.Point(13, 430)
        Me.chkSamplePage.Name = "chkSamplePage"
        Me.chkSamplePage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSamplePage.Size = New System.Drawing.Size(401, 25)
        Me.chkSamplePage.TabIndex = 107
        Me.chkSamplePage.Text = "Generate a sample index page only"
        Me.chkSamplePage.UseVisualStyleBackColor = False
        '
        'ChkClearRepeatingText
        '
        Me.ChkClearRepeatingText.BackColor = System.Drawing.Color.Transparent
        Me.ChkClearRepeatingText.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkClearRepeatingText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkClearRepeatingText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkClearRepeatingText.Location = New System.Drawing.Point(13, 182)
        Me.ChkClearRepeatingText.Name = "ChkClearRepeatingText"
        Me.ChkClearRepeatingText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkClearRepeatingText.Size = New System.Drawing.Size(401, 18)
        Me.ChkClearRepeatingText.TabIndex = 108
        Me.ChkClearRepeatingText.Text = "Drop text from subsequent rows when listings are the same"
        Me.ChkClearRepeatingText.UseVisualStyleBackColor = False
        '
        'ChkAddStartingBreak
        '
        Me.ChkAddStartingBreak.BackColor = System.Drawing.Color.Transparent
        Me.ChkAddStartingBreak.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkAddStartingBreak.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAddStartingBreak.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkAddStartingBreak.Location = New System.Drawing.Point(13, 316)
        Me.ChkAddStartingBreak.Name = "ChkAddStartingBreak"
        Me.ChkAddStartingBreak.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkAddStartingBreak.Size = New System.Drawing.Size(401, 17)
        Me.ChkAddStartingBreak.TabIndex = 109
        Me.ChkAddStartingBreak.Text = "Add a starting break when first listing on first page is not numeric"
        Me.ChkAddStartingBreak.UseVisualStyleBackColor = False
        '
        'ChkCombineFirstAndLast
        '
        Me.ChkCombineFirstAndLast.BackColor = System.Drawing.Color.Transparent
        Me.ChkCombineFirstAndLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkCombineFirstAndLast.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkCombineFirstAndLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkCombineFirstAndLast.Location = New System.Drawing.Point(45, 155)
        Me.ChkCombineFirstAndLast.Name = "ChkCombineFirstAndLast"
        Me.ChkCombineFirstAndLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkCombineFirstAndLast.Size = New System.Drawing.Size(393, 21)
        Me.ChkCombineFirstAndLast.TabIndex = 111
        Me.ChkCombineFirstAndLast.Text = "If there are more than two listings, only show first and last listing"
        Me.ChkCombineFirstAndLast.UseVisualStyleBackColor = False
        '
        'SeriesIndexPropertyPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.SSTabSeriesIndexProperties)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "SeriesIndexPropertyPage"
        Me.Size = New System.Drawing.Size(472, 579)
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabSeriesIndexProperties.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage0.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SSTabColumnProps.ResumeLayout(False)
        Me.ILTabPage0.ResumeLayout(False)
        Me.ILTabPage0.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ILTabPage1.ResumeLayout(False)
        CType(Me.picColumnFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ILTabPage2.ResumeLayout(False)
        CType(Me.picAlternateBackgroundSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBackgroundSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ILTabPage3.ResumeLayout(False)
        Me.ILTabPage3.PerformLayout()
        Me.ILTabPage4.ResumeLayout(False)
        Me.ILTabPage4.PerformLayout()
        CType(Me.picBreakFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ILTabPage5.ResumeLayout(False)
        Me.ILTabPage5.PerformLayout()
        CType(Me.picTitleBackground, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTitleFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
