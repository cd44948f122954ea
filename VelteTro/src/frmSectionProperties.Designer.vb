<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSectionProperties
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
        m_bInitializing = True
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents cmbMasterTemplate As System.Windows.Forms.ComboBox
	Public WithEvents TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents txtInsertPageNumber As System.Windows.Forms.TextBox
	Public WithEvents optAddPage As System.Windows.Forms.RadioButton
	Public WithEvents optAddAlternate As System.Windows.Forms.RadioButton
	Public WithEvents optAddEnd As System.Windows.Forms.RadioButton
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents frameAddOptions As System.Windows.Forms.Panel
	Public WithEvents OptTabPage0 As System.Windows.Forms.TabPage
	Public WithEvents optSubstitutePage As System.Windows.Forms.RadioButton
	Public WithEvents optSubstituteAlternate As System.Windows.Forms.RadioButton
	Public WithEvents txtSubstitutePageNumbers As System.Windows.Forms.TextBox
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents frameSubstituteOptions As System.Windows.Forms.Panel
	Public WithEvents OptTabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTabMethod As System.Windows.Forms.TabControl
	Public WithEvents lstAlternateTemplates As System.Windows.Forms.ListBox
	Public WithEvents optAddSubstituteAdd As System.Windows.Forms.RadioButton
	Public WithEvents optAddSubstituteSub As System.Windows.Forms.RadioButton
	Public WithEvents TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents txtPageNumber As System.Windows.Forms.TextBox
	Public WithEvents optPageNumberingStart As System.Windows.Forms.RadioButton
	Public WithEvents optPageNumberingContinue As System.Windows.Forms.RadioButton
	Public WithEvents framePageNumbering As System.Windows.Forms.Panel
	Public WithEvents TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents SSTabProperties As System.Windows.Forms.TabControl
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSectionProperties))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SSTabProperties = New System.Windows.Forms.TabControl()
        Me.TabPage0 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbMasterTemplate = New System.Windows.Forms.ComboBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SSTabMethod = New System.Windows.Forms.TabControl()
        Me.OptTabPage0 = New System.Windows.Forms.TabPage()
        Me.frameAddOptions = New System.Windows.Forms.Panel()
        Me.txtInsertPageNumber = New System.Windows.Forms.TextBox()
        Me.optAddPage = New System.Windows.Forms.RadioButton()
        Me.optAddAlternate = New System.Windows.Forms.RadioButton()
        Me.optAddEnd = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.OptTabPage1 = New System.Windows.Forms.TabPage()
        Me.frameSubstituteOptions = New System.Windows.Forms.Panel()
        Me.optSubstitutePage = New System.Windows.Forms.RadioButton()
        Me.optSubstituteAlternate = New System.Windows.Forms.RadioButton()
        Me.txtSubstitutePageNumbers = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lstAlternateTemplates = New System.Windows.Forms.ListBox()
        Me.optAddSubstituteAdd = New System.Windows.Forms.RadioButton()
        Me.optAddSubstituteSub = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.framePageNumbering = New System.Windows.Forms.Panel()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me.optPageNumberingStart = New System.Windows.Forms.RadioButton()
        Me.optPageNumberingContinue = New System.Windows.Forms.RadioButton()
        Me.SSTabProperties.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SSTabMethod.SuspendLayout()
        Me.OptTabPage0.SuspendLayout()
        Me.frameAddOptions.SuspendLayout()
        Me.OptTabPage1.SuspendLayout()
        Me.frameSubstituteOptions.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.framePageNumbering.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(266, 441)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(354, 441)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'SSTabProperties
        '
        Me.SSTabProperties.Controls.Add(Me.TabPage0)
        Me.SSTabProperties.Controls.Add(Me.TabPage1)
        Me.SSTabProperties.Controls.Add(Me.TabPage2)
        Me.SSTabProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabProperties.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabProperties.Location = New System.Drawing.Point(8, 8)
        Me.SSTabProperties.Name = "SSTabProperties"
        Me.SSTabProperties.SelectedIndex = 1
        Me.SSTabProperties.Size = New System.Drawing.Size(427, 427)
        Me.SSTabProperties.TabIndex = 0
        '
        'TabPage0
        '
        Me.TabPage0.BackColor = System.Drawing.Color.Transparent
        Me.TabPage0.Controls.Add(Me.Label1)
        Me.TabPage0.Controls.Add(Me.Label2)
        Me.TabPage0.Controls.Add(Me.cmbMasterTemplate)
        Me.TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(419, 401)
        Me.TabPage0.TabIndex = 0
        Me.TabPage0.Text = "Master Template"
        Me.TabPage0.UseVisualStyleBackColor = True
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
        Me.Label1.Size = New System.Drawing.Size(394, 59)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(169, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Select Master Template:"
        '
        'cmbMasterTemplate
        '
        Me.cmbMasterTemplate.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMasterTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMasterTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMasterTemplate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMasterTemplate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMasterTemplate.Location = New System.Drawing.Point(11, 100)
        Me.cmbMasterTemplate.Name = "cmbMasterTemplate"
        Me.cmbMasterTemplate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMasterTemplate.Size = New System.Drawing.Size(369, 22)
        Me.cmbMasterTemplate.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.SSTabMethod)
        Me.TabPage1.Controls.Add(Me.lstAlternateTemplates)
        Me.TabPage1.Controls.Add(Me.optAddSubstituteAdd)
        Me.TabPage1.Controls.Add(Me.optAddSubstituteSub)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(419, 401)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Alternate Templates"
        Me.TabPage1.UseVisualStyleBackColor = True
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
        Me.Label3.Size = New System.Drawing.Size(394, 37)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Alternate templates modify the master template either by adding pages to or subst" & _
            "ituting pages in the master template."
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(137, 17)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Alternate Templates:"
        '
        'SSTabMethod
        '
        Me.SSTabMethod.Controls.Add(Me.OptTabPage0)
        Me.SSTabMethod.Controls.Add(Me.OptTabPage1)
        Me.SSTabMethod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabMethod.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabMethod.Location = New System.Drawing.Point(16, 200)
        Me.SSTabMethod.Name = "SSTabMethod"
        Me.SSTabMethod.SelectedIndex = 0
        Me.SSTabMethod.Size = New System.Drawing.Size(377, 185)
        Me.SSTabMethod.TabIndex = 16
        '
        'OptTabPage0
        '
        Me.OptTabPage0.BackColor = System.Drawing.Color.Transparent
        Me.OptTabPage0.Controls.Add(Me.frameAddOptions)
        Me.OptTabPage0.Location = New System.Drawing.Point(4, 22)
        Me.OptTabPage0.Name = "OptTabPage0"
        Me.OptTabPage0.Size = New System.Drawing.Size(369, 159)
        Me.OptTabPage0.TabIndex = 0
        Me.OptTabPage0.Text = "Add Options"
        Me.OptTabPage0.UseVisualStyleBackColor = True
        '
        'frameAddOptions
        '
        Me.frameAddOptions.BackColor = System.Drawing.Color.Transparent
        Me.frameAddOptions.Controls.Add(Me.txtInsertPageNumber)
        Me.frameAddOptions.Controls.Add(Me.optAddPage)
        Me.frameAddOptions.Controls.Add(Me.optAddAlternate)
        Me.frameAddOptions.Controls.Add(Me.optAddEnd)
        Me.frameAddOptions.Controls.Add(Me.Label7)
        Me.frameAddOptions.Controls.Add(Me.Label6)
        Me.frameAddOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.frameAddOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameAddOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameAddOptions.Location = New System.Drawing.Point(10, 10)
        Me.frameAddOptions.Name = "frameAddOptions"
        Me.frameAddOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameAddOptions.Size = New System.Drawing.Size(356, 146)
        Me.frameAddOptions.TabIndex = 23
        '
        'txtInsertPageNumber
        '
        Me.txtInsertPageNumber.AcceptsReturn = True
        Me.txtInsertPageNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtInsertPageNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInsertPageNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInsertPageNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInsertPageNumber.Location = New System.Drawing.Point(251, 96)
        Me.txtInsertPageNumber.MaxLength = 0
        Me.txtInsertPageNumber.Name = "txtInsertPageNumber"
        Me.txtInsertPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInsertPageNumber.Size = New System.Drawing.Size(66, 20)
        Me.txtInsertPageNumber.TabIndex = 30
        Me.txtInsertPageNumber.Text = "1"
        Me.txtInsertPageNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'optAddPage
        '
        Me.optAddPage.BackColor = System.Drawing.Color.Transparent
        Me.optAddPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddPage.Location = New System.Drawing.Point(8, 96)
        Me.optAddPage.Name = "optAddPage"
        Me.optAddPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddPage.Size = New System.Drawing.Size(242, 17)
        Me.optAddPage.TabIndex = 29
        Me.optAddPage.TabStop = True
        Me.optAddPage.Text = "Insert pages starting at the following page:"
        Me.optAddPage.UseVisualStyleBackColor = False
        '
        'optAddAlternate
        '
        Me.optAddAlternate.BackColor = System.Drawing.Color.Transparent
        Me.optAddAlternate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddAlternate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddAlternate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddAlternate.Location = New System.Drawing.Point(8, 32)
        Me.optAddAlternate.Name = "optAddAlternate"
        Me.optAddAlternate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddAlternate.Size = New System.Drawing.Size(305, 17)
        Me.optAddAlternate.TabIndex = 25
        Me.optAddAlternate.TabStop = True
        Me.optAddAlternate.Text = "Insert pages alternately between master template pages."
        Me.optAddAlternate.UseVisualStyleBackColor = False
        '
        'optAddEnd
        '
        Me.optAddEnd.BackColor = System.Drawing.Color.Transparent
        Me.optAddEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddEnd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddEnd.Location = New System.Drawing.Point(8, 8)
        Me.optAddEnd.Name = "optAddEnd"
        Me.optAddEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddEnd.Size = New System.Drawing.Size(273, 17)
        Me.optAddEnd.TabIndex = 24
        Me.optAddEnd.TabStop = True
        Me.optAddEnd.Text = "Add pages to the end of the master template."
        Me.optAddEnd.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(32, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(305, 17)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Page 1: master, Page 2: alternate, Page 3: master... etc."
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(32, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(313, 17)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "For example, 12 page master and 12 page alternate = 24 Total"
        '
        'OptTabPage1
        '
        Me.OptTabPage1.BackColor = System.Drawing.Color.Transparent
        Me.OptTabPage1.Controls.Add(Me.frameSubstituteOptions)
        Me.OptTabPage1.Location = New System.Drawing.Point(4, 22)
        Me.OptTabPage1.Name = "OptTabPage1"
        Me.OptTabPage1.Size = New System.Drawing.Size(369, 159)
        Me.OptTabPage1.TabIndex = 1
        Me.OptTabPage1.Text = "Substitute Options"
        Me.OptTabPage1.UseVisualStyleBackColor = True
        '
        'frameSubstituteOptions
        '
        Me.frameSubstituteOptions.BackColor = System.Drawing.Color.Transparent
        Me.frameSubstituteOptions.Controls.Add(Me.optSubstitutePage)
        Me.frameSubstituteOptions.Controls.Add(Me.optSubstituteAlternate)
        Me.frameSubstituteOptions.Controls.Add(Me.txtSubstitutePageNumbers)
        Me.frameSubstituteOptions.Controls.Add(Me.Label10)
        Me.frameSubstituteOptions.Controls.Add(Me.Label9)
        Me.frameSubstituteOptions.Controls.Add(Me.Label8)
        Me.frameSubstituteOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.frameSubstituteOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameSubstituteOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameSubstituteOptions.Location = New System.Drawing.Point(10, 10)
        Me.frameSubstituteOptions.Name = "frameSubstituteOptions"
        Me.frameSubstituteOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameSubstituteOptions.Size = New System.Drawing.Size(356, 146)
        Me.frameSubstituteOptions.TabIndex = 17
        '
        'optSubstitutePage
        '
        Me.optSubstitutePage.BackColor = System.Drawing.Color.Transparent
        Me.optSubstitutePage.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSubstitutePage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSubstitutePage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSubstitutePage.Location = New System.Drawing.Point(8, 72)
        Me.optSubstitutePage.Name = "optSubstitutePage"
        Me.optSubstitutePage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSubstitutePage.Size = New System.Drawing.Size(260, 17)
        Me.optSubstitutePage.TabIndex = 20
        Me.optSubstitutePage.TabStop = True
        Me.optSubstitutePage.Text = "Substitute pages starting at the following page:"
        Me.optSubstitutePage.UseVisualStyleBackColor = False
        '
        'optSubstituteAlternate
        '
        Me.optSubstituteAlternate.BackColor = System.Drawing.Color.Transparent
        Me.optSubstituteAlternate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSubstituteAlternate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSubstituteAlternate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSubstituteAlternate.Location = New System.Drawing.Point(8, 8)
        Me.optSubstituteAlternate.Name = "optSubstituteAlternate"
        Me.optSubstituteAlternate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSubstituteAlternate.Size = New System.Drawing.Size(305, 17)
        Me.optSubstituteAlternate.TabIndex = 19
        Me.optSubstituteAlternate.TabStop = True
        Me.optSubstituteAlternate.Text = "Substitute every other page in master template."
        Me.optSubstituteAlternate.UseVisualStyleBackColor = False
        '
        'txtSubstitutePageNumbers
        '
        Me.txtSubstitutePageNumbers.AcceptsReturn = True
        Me.txtSubstitutePageNumbers.BackColor = System.Drawing.SystemColors.Window
        Me.txtSubstitutePageNumbers.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSubstitutePageNumbers.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubstitutePageNumbers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSubstitutePageNumbers.Location = New System.Drawing.Point(274, 72)
        Me.txtSubstitutePageNumbers.MaxLength = 0
        Me.txtSubstitutePageNumbers.Name = "txtSubstitutePageNumbers"
        Me.txtSubstitutePageNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSubstitutePageNumbers.Size = New System.Drawing.Size(55, 20)
        Me.txtSubstitutePageNumbers.TabIndex = 18
        Me.txtSubstitutePageNumbers.Text = "1"
        Me.txtSubstitutePageNumbers.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(23, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(321, 25)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "For example: 3,5-9,6,12-14 (commas required)"
        Me.Label10.Visible = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(23, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(300, 17)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Page 1: master, Page 2: alternate, Page 3: master... etc."
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(23, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(321, 18)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "For example, 12 page master and 12 page alternate = 12 Total"
        '
        'lstAlternateTemplates
        '
        Me.lstAlternateTemplates.BackColor = System.Drawing.SystemColors.Window
        Me.lstAlternateTemplates.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstAlternateTemplates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstAlternateTemplates.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstAlternateTemplates.ItemHeight = 14
        Me.lstAlternateTemplates.Location = New System.Drawing.Point(16, 80)
        Me.lstAlternateTemplates.Name = "lstAlternateTemplates"
        Me.lstAlternateTemplates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstAlternateTemplates.Size = New System.Drawing.Size(377, 60)
        Me.lstAlternateTemplates.TabIndex = 7
        '
        'optAddSubstituteAdd
        '
        Me.optAddSubstituteAdd.BackColor = System.Drawing.Color.Transparent
        Me.optAddSubstituteAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddSubstituteAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddSubstituteAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddSubstituteAdd.Location = New System.Drawing.Point(16, 155)
        Me.optAddSubstituteAdd.Name = "optAddSubstituteAdd"
        Me.optAddSubstituteAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddSubstituteAdd.Size = New System.Drawing.Size(337, 17)
        Me.optAddSubstituteAdd.TabIndex = 9
        Me.optAddSubstituteAdd.TabStop = True
        Me.optAddSubstituteAdd.Text = "This template adds pages to the master template."
        Me.optAddSubstituteAdd.UseVisualStyleBackColor = False
        '
        'optAddSubstituteSub
        '
        Me.optAddSubstituteSub.BackColor = System.Drawing.Color.Transparent
        Me.optAddSubstituteSub.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddSubstituteSub.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddSubstituteSub.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddSubstituteSub.Location = New System.Drawing.Point(16, 177)
        Me.optAddSubstituteSub.Name = "optAddSubstituteSub"
        Me.optAddSubstituteSub.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddSubstituteSub.Size = New System.Drawing.Size(337, 17)
        Me.optAddSubstituteSub.TabIndex = 10
        Me.optAddSubstituteSub.TabStop = True
        Me.optAddSubstituteSub.Text = "This template substitutes pages in the master template."
        Me.optAddSubstituteSub.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.framePageNumbering)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(419, 401)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Page Numbering"
        Me.TabPage2.UseVisualStyleBackColor = True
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
        Me.Label5.Size = New System.Drawing.Size(393, 67)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = resources.GetString("Label5.Text")
        '
        'framePageNumbering
        '
        Me.framePageNumbering.BackColor = System.Drawing.Color.Transparent
        Me.framePageNumbering.Controls.Add(Me.txtPageNumber)
        Me.framePageNumbering.Controls.Add(Me.optPageNumberingStart)
        Me.framePageNumbering.Controls.Add(Me.optPageNumberingContinue)
        Me.framePageNumbering.Cursor = System.Windows.Forms.Cursors.Default
        Me.framePageNumbering.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.framePageNumbering.ForeColor = System.Drawing.SystemColors.ControlText
        Me.framePageNumbering.Location = New System.Drawing.Point(13, 80)
        Me.framePageNumbering.Name = "framePageNumbering"
        Me.framePageNumbering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.framePageNumbering.Size = New System.Drawing.Size(377, 75)
        Me.framePageNumbering.TabIndex = 11
        '
        'txtPageNumber
        '
        Me.txtPageNumber.AcceptsReturn = True
        Me.txtPageNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPageNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPageNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPageNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPageNumber.Location = New System.Drawing.Point(104, 41)
        Me.txtPageNumber.MaxLength = 0
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPageNumber.Size = New System.Drawing.Size(65, 20)
        Me.txtPageNumber.TabIndex = 14
        Me.txtPageNumber.Text = "1"
        Me.txtPageNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'optPageNumberingStart
        '
        Me.optPageNumberingStart.BackColor = System.Drawing.Color.Transparent
        Me.optPageNumberingStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPageNumberingStart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPageNumberingStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPageNumberingStart.Location = New System.Drawing.Point(16, 38)
        Me.optPageNumberingStart.Name = "optPageNumberingStart"
        Me.optPageNumberingStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPageNumberingStart.Size = New System.Drawing.Size(81, 25)
        Me.optPageNumberingStart.TabIndex = 13
        Me.optPageNumberingStart.TabStop = True
        Me.optPageNumberingStart.Text = "Start at:"
        Me.optPageNumberingStart.UseVisualStyleBackColor = False
        '
        'optPageNumberingContinue
        '
        Me.optPageNumberingContinue.BackColor = System.Drawing.Color.Transparent
        Me.optPageNumberingContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPageNumberingContinue.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPageNumberingContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPageNumberingContinue.Location = New System.Drawing.Point(16, 9)
        Me.optPageNumberingContinue.Name = "optPageNumberingContinue"
        Me.optPageNumberingContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPageNumberingContinue.Size = New System.Drawing.Size(241, 25)
        Me.optPageNumberingContinue.TabIndex = 12
        Me.optPageNumberingContinue.TabStop = True
        Me.optPageNumberingContinue.Text = "Continue from previous section."
        Me.optPageNumberingContinue.UseVisualStyleBackColor = False
        '
        'frmSectionProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(447, 478)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.SSTabProperties)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSectionProperties"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Section Properties"
        Me.SSTabProperties.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SSTabMethod.ResumeLayout(False)
        Me.OptTabPage0.ResumeLayout(False)
        Me.frameAddOptions.ResumeLayout(False)
        Me.frameAddOptions.PerformLayout()
        Me.OptTabPage1.ResumeLayout(False)
        Me.frameSubstituteOptions.ResumeLayout(False)
        Me.frameSubstituteOptions.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.framePageNumbering.ResumeLayout(False)
        Me.framePageNumbering.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
