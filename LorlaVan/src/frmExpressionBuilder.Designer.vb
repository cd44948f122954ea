Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExpressionBuilder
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
	Public WithEvents cmbTags As System.Windows.Forms.ComboBox
	Public WithEvents cmdAddTag As System.Windows.Forms.Button
	Public WithEvents lblTagDescription As System.Windows.Forms.Label
	Public WithEvents fraTextFormatting As System.Windows.Forms.GroupBox
	Public WithEvents cmbReservedWords As System.Windows.Forms.ComboBox
	Public WithEvents cmdAddReservedWord As System.Windows.Forms.Button
	Public WithEvents lblReservedWordDescription As System.Windows.Forms.Label
	Public WithEvents fraReservedWords As System.Windows.Forms.GroupBox
	Public WithEvents CmdVerifyExpression As System.Windows.Forms.Button
	Public WithEvents TxtExpression As System.Windows.Forms.TextBox
	Public WithEvents LblExpression As System.Windows.Forms.Label
	Public WithEvents FraExpression As System.Windows.Forms.GroupBox
	Public WithEvents CmbFormattingStatements As System.Windows.Forms.ComboBox
	Public WithEvents CmdAddFormattingStatement As System.Windows.Forms.Button
	Public WithEvents cmbLabelFields As System.Windows.Forms.ComboBox
	Public WithEvents CmdAddField As System.Windows.Forms.Button
	Public WithEvents lblFormatDescription As System.Windows.Forms.Label
	Public WithEvents FraLabelFields As System.Windows.Forms.GroupBox
	Public WithEvents CmdOK As System.Windows.Forms.Button
	Public WithEvents CmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdAddTag = New System.Windows.Forms.Button
        Me.cmdAddReservedWord = New System.Windows.Forms.Button
        Me.CmdVerifyExpression = New System.Windows.Forms.Button
        Me.CmdAddFormattingStatement = New System.Windows.Forms.Button
        Me.CmdAddField = New System.Windows.Forms.Button
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.fraTextFormatting = New System.Windows.Forms.GroupBox
        Me.cmbTags = New System.Windows.Forms.ComboBox
        Me.lblTagDescription = New System.Windows.Forms.Label
        Me.fraReservedWords = New System.Windows.Forms.GroupBox
        Me.cmbReservedWords = New System.Windows.Forms.ComboBox
        Me.lblReservedWordDescription = New System.Windows.Forms.Label
        Me.FraExpression = New System.Windows.Forms.GroupBox
        Me.TxtExpression = New System.Windows.Forms.TextBox
        Me.LblExpression = New System.Windows.Forms.Label
        Me.FraLabelFields = New System.Windows.Forms.GroupBox
        Me.CmbFormattingStatements = New System.Windows.Forms.ComboBox
        Me.cmbLabelFields = New System.Windows.Forms.ComboBox
        Me.lblFormatDescription = New System.Windows.Forms.Label
        Me.fraTextFormatting.SuspendLayout()
        Me.fraReservedWords.SuspendLayout()
        Me.FraExpression.SuspendLayout()
        Me.FraLabelFields.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAddTag
        '
        Me.cmdAddTag.BackColor = System.Drawing.Color.Transparent
        Me.cmdAddTag.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddTag.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddTag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddTag.Location = New System.Drawing.Point(302, 24)
        Me.cmdAddTag.Name = "cmdAddTag"
        Me.cmdAddTag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddTag.Size = New System.Drawing.Size(81, 23)
        Me.cmdAddTag.TabIndex = 17
        Me.cmdAddTag.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.cmdAddTag, "Add Selected Field to Expression")
        Me.cmdAddTag.UseVisualStyleBackColor = False
        '
        'cmdAddReservedWord
        '
        Me.cmdAddReservedWord.BackColor = System.Drawing.Color.Transparent
        Me.cmdAddReservedWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddReservedWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddReservedWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddReservedWord.Location = New System.Drawing.Point(302, 24)
        Me.cmdAddReservedWord.Name = "cmdAddReservedWord"
        Me.cmdAddReservedWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddReservedWord.Size = New System.Drawing.Size(81, 23)
        Me.cmdAddReservedWord.TabIndex = 19
        Me.cmdAddReservedWord.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.cmdAddReservedWord, "Add Selected Field to Expression")
        Me.cmdAddReservedWord.UseVisualStyleBackColor = False
        '
        'CmdVerifyExpression
        '
        Me.CmdVerifyExpression.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CmdVerifyExpression.BackColor = System.Drawing.Color.Transparent
        Me.CmdVerifyExpression.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdVerifyExpression.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdVerifyExpression.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdVerifyExpression.Location = New System.Drawing.Point(16, 112)
        Me.CmdVerifyExpression.Name = "CmdVerifyExpression"
        Me.CmdVerifyExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdVerifyExpression.Size = New System.Drawing.Size(81, 23)
        Me.CmdVerifyExpression.TabIndex = 7
        Me.CmdVerifyExpression.Text = "Verify"
        Me.ToolTip1.SetToolTip(Me.CmdVerifyExpression, "Verify that Expression is Correct")
        Me.CmdVerifyExpression.UseVisualStyleBackColor = False
        '
        'CmdAddFormattingStatement
        '
        Me.CmdAddFormattingStatement.BackColor = System.Drawing.Color.Transparent
        Me.CmdAddFormattingStatement.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAddFormattingStatement.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAddFormattingStatement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAddFormattingStatement.Location = New System.Drawing.Point(302, 56)
        Me.CmdAddFormattingStatement.Name = "CmdAddFormattingStatement"
        Me.CmdAddFormattingStatement.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAddFormattingStatement.Size = New System.Drawing.Size(81, 23)
        Me.CmdAddFormattingStatement.TabIndex = 11
        Me.CmdAddFormattingStatement.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.CmdAddFormattingStatement, "Add Formatting Statement to Expression")
        Me.CmdAddFormattingStatement.UseVisualStyleBackColor = False
        '
        'CmdAddField
        '
        Me.CmdAddField.BackColor = System.Drawing.Color.Transparent
        Me.CmdAddField.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdAddField.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAddField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdAddField.Location = New System.Drawing.Point(302, 24)
        Me.CmdAddField.Name = "CmdAddField"
        Me.CmdAddField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdAddField.Size = New System.Drawing.Size(81, 23)
        Me.CmdAddField.TabIndex = 4
        Me.CmdAddField.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.CmdAddField, "Add Selected Field to Expression")
        Me.CmdAddField.UseVisualStyleBackColor = False
        '
        'CmdOK
        '
        Me.CmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdOK.BackColor = System.Drawing.Color.Transparent
        Me.CmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOK.Location = New System.Drawing.Point(448, 432)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOK.Size = New System.Drawing.Size(81, 23)
        Me.CmdOK.TabIndex = 2
        Me.CmdOK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.CmdOK, "Apply Expression to Layer's Legend")
        Me.CmdOK.UseVisualStyleBackColor = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdCancel.Location = New System.Drawing.Point(360, 432)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdCancel.Size = New System.Drawing.Size(81, 23)
        Me.CmdCancel.TabIndex = 1
        Me.CmdCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.CmdCancel, "Close, Exit, Terminate")
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'fraTextFormatting
        '
        Me.fraTextFormatting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraTextFormatting.BackColor = System.Drawing.Color.Transparent
        Me.fraTextFormatting.Controls.Add(Me.cmbTags)
        Me.fraTextFormatting.Controls.Add(Me.cmdAddTag)
        Me.fraTextFormatting.Controls.Add(Me.lblTagDescription)
        Me.fraTextFormatting.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTextFormatting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTextFormatting.Location = New System.Drawing.Point(8, 200)
        Me.fraTextFormatting.Name = "fraTextFormatting"
        Me.fraTextFormatting.Padding = New System.Windows.Forms.Padding(0)
        Me.fraTextFormatting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTextFormatting.Size = New System.Drawing.Size(521, 73)
        Me.fraTextFormatting.TabIndex = 14
        Me.fraTextFormatting.TabStop = False
        Me.fraTextFormatting.Text = "Text Formatting Tags:"
        '
        'cmbTags
        '
        Me.cmbTags.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTags.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTags.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTags.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTags.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTags.Location = New System.Drawing.Point(16, 24)
        Me.cmbTags.Name = "cmbTags"
        Me.cmbTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTags.Size = New System.Drawing.Size(279, 22)
        Me.cmbTags.TabIndex = 18
        '
        'lblTagDescription
        '
        Me.lblTagDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblTagDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTagDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTagDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTagDescription.Location = New System.Drawing.Point(16, 48)
        Me.lblTagDescription.Name = "lblTagDescription"
        Me.lblTagDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTagDescription.Size = New System.Drawing.Size(497, 17)
        Me.lblTagDescription.TabIndex = 16
        Me.lblTagDescription.Text = "Formatting Description"
        '
        'fraReservedWords
        '
        Me.fraReservedWords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraReservedWords.BackColor = System.Drawing.Color.Transparent
        Me.fraReservedWords.Controls.Add(Me.cmbReservedWords)
        Me.fraReservedWords.Controls.Add(Me.cmdAddReservedWord)
        Me.fraReservedWords.Controls.Add(Me.lblReservedWordDescription)
        Me.fraReservedWords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReservedWords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReservedWords.Location = New System.Drawing.Point(8, 8)
        Me.fraReservedWords.Name = "fraReservedWords"
        Me.fraReservedWords.Padding = New System.Windows.Forms.Padding(0)
        Me.fraReservedWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReservedWords.Size = New System.Drawing.Size(521, 73)
        Me.fraReservedWords.TabIndex = 13
        Me.fraReservedWords.TabStop = False
        Me.fraReservedWords.Text = "Reserved Words: (page numbers, dates, etc.)"
        '
        'cmbReservedWords
        '
        Me.cmbReservedWords.BackColor = System.Drawing.SystemColors.Window
        Me.cmbReservedWords.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbReservedWords.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReservedWords.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReservedWords.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbReservedWords.Location = New System.Drawing.Point(16, 24)
        Me.cmbReservedWords.Name = "cmbReservedWords"
        Me.cmbReservedWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbReservedWords.Size = New System.Drawing.Size(279, 22)
        Me.cmbReservedWords.TabIndex = 20
        '
        'lblReservedWordDescription
        '
        Me.lblReservedWordDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblReservedWordDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReservedWordDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReservedWordDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReservedWordDescription.Location = New System.Drawing.Point(16, 48)
        Me.lblReservedWordDescription.Name = "lblReservedWordDescription"
        Me.lblReservedWordDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReservedWordDescription.Size = New System.Drawing.Size(497, 17)
        Me.lblReservedWordDescription.TabIndex = 15
        Me.lblReservedWordDescription.Text = "Formatting Description"
        '
        'FraExpression
        '
        Me.FraExpression.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraExpression.BackColor = System.Drawing.Color.Transparent
        Me.FraExpression.Controls.Add(Me.CmdVerifyExpression)
        Me.FraExpression.Controls.Add(Me.TxtExpression)
        Me.FraExpression.Controls.Add(Me.LblExpression)
        Me.FraExpression.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraExpression.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraExpression.Location = New System.Drawing.Point(8, 280)
        Me.FraExpression.Name = "FraExpression"
        Me.FraExpression.Padding = New System.Windows.Forms.Padding(0)
        Me.FraExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraExpression.Size = New System.Drawing.Size(521, 145)
        Me.FraExpression.TabIndex = 5
        Me.FraExpression.TabStop = False
        Me.FraExpression.Text = "Expression:"
        '
        'TxtExpression
        '
        Me.TxtExpression.AcceptsReturn = True
        Me.TxtExpression.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtExpression.BackColor = System.Drawing.SystemColors.Window
        Me.TxtExpression.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtExpression.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtExpression.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtExpression.Location = New System.Drawing.Point(16, 47)
        Me.TxtExpression.MaxLength = 0
        Me.TxtExpression.Multiline = True
        Me.TxtExpression.Name = "TxtExpression"
        Me.TxtExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtExpression.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtExpression.Size = New System.Drawing.Size(489, 58)
        Me.TxtExpression.TabIndex = 6
        '
        'LblExpression
        '
        Me.LblExpression.BackColor = System.Drawing.Color.Transparent
        Me.LblExpression.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblExpression.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblExpression.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblExpression.Location = New System.Drawing.Point(16, 16)
        Me.LblExpression.Name = "LblExpression"
        Me.LblExpression.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblExpression.Size = New System.Drawing.Size(489, 28)
        Me.LblExpression.TabIndex = 8
        Me.LblExpression.Text = "Compose an expression by using reserved words, database fields, formatting statem" & _
            "ents and other text."
        '
        'FraLabelFields
        '
        Me.FraLabelFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraLabelFields.BackColor = System.Drawing.Color.Transparent
        Me.FraLabelFields.Controls.Add(Me.CmbFormattingStatements)
        Me.FraLabelFields.Controls.Add(Me.CmdAddFormattingStatement)
        Me.FraLabelFields.Controls.Add(Me.cmbLabelFields)
        Me.FraLabelFields.Controls.Add(Me.CmdAddField)
        Me.FraLabelFields.Controls.Add(Me.lblFormatDescription)
        Me.FraLabelFields.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraLabelFields.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraLabelFields.Location = New System.Drawing.Point(8, 88)
        Me.FraLabelFields.Name = "FraLabelFields"
        Me.FraLabelFields.Padding = New System.Windows.Forms.Padding(0)
        Me.FraLabelFields.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraLabelFields.Size = New System.Drawing.Size(521, 105)
        Me.FraLabelFields.TabIndex = 3
        Me.FraLabelFields.TabStop = False
        Me.FraLabelFields.Text = "Database Fields and Formats: (fields from the selected table)"
        '
        'CmbFormattingStatements
        '
        Me.CmbFormattingStatements.BackColor = System.Drawing.SystemColors.Window
        Me.CmbFormattingStatements.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbFormattingStatements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFormattingStatements.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbFormattingStatements.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbFormattingStatements.Location = New System.Drawing.Point(16, 56)
        Me.CmbFormattingStatements.Name = "CmbFormattingStatements"
        Me.CmbFormattingStatements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbFormattingStatements.Size = New System.Drawing.Size(279, 22)
        Me.CmbFormattingStatements.TabIndex = 12
        '
        'cmbLabelFields
        '
        Me.cmbLabelFields.BackColor = System.Drawing.SystemColors.Window
        Me.cmbLabelFields.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbLabelFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLabelFields.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLabelFields.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLabelFields.Location = New System.Drawing.Point(16, 24)
        Me.cmbLabelFields.Name = "cmbLabelFields"
        Me.cmbLabelFields.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbLabelFields.Size = New System.Drawing.Size(279, 22)
        Me.cmbLabelFields.TabIndex = 9
        '
        'lblFormatDescription
        '
        Me.lblFormatDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblFormatDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFormatDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormatDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormatDescription.Location = New System.Drawing.Point(16, 80)
        Me.lblFormatDescription.Name = "lblFormatDescription"
        Me.lblFormatDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFormatDescription.Size = New System.Drawing.Size(497, 17)
        Me.lblFormatDescription.TabIndex = 10
        Me.lblFormatDescription.Text = "Formatting Description"
        '
        'frmExpressionBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(536, 460)
        Me.Controls.Add(Me.fraTextFormatting)
        Me.Controls.Add(Me.fraReservedWords)
        Me.Controls.Add(Me.FraExpression)
        Me.Controls.Add(Me.FraLabelFields)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.CmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(542, 492)
        Me.Name = "frmExpressionBuilder"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SelriNex Expression Builder"
        Me.fraTextFormatting.ResumeLayout(False)
        Me.fraReservedWords.ResumeLayout(False)
        Me.FraExpression.ResumeLayout(False)
        Me.FraExpression.PerformLayout()
        Me.FraLabelFields.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region 
End Class
