<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExportAdvancedNaming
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
    Public WithEvents chkDropPageNumber As System.Windows.Forms.CheckBox
    Public WithEvents ChkThemeName As System.Windows.Forms.CheckBox
    Public WithEvents chkDropBaseFileName As System.Windows.Forms.CheckBox
    Public WithEvents chkSectionName As System.Windows.Forms.CheckBox
    Public WithEvents chkTemplateName As System.Windows.Forms.CheckBox
    Public WithEvents chkSeriesIndexName As System.Windows.Forms.CheckBox
    Public WithEvents ChkMapSeriesName As System.Windows.Forms.CheckBox
	Public WithEvents cmdDone As System.Windows.Forms.Button
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportAdvancedNaming))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkDropPageNumber = New System.Windows.Forms.CheckBox
        Me.ChkThemeName = New System.Windows.Forms.CheckBox
        Me.chkDropBaseFileName = New System.Windows.Forms.CheckBox
        Me.chkSectionName = New System.Windows.Forms.CheckBox
        Me.chkTemplateName = New System.Windows.Forms.CheckBox
        Me.chkSeriesIndexName = New System.Windows.Forms.CheckBox
        Me.ChkMapSeriesName = New System.Windows.Forms.CheckBox
        Me.cmdDone = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkDropPageNumber
        '
        Me.chkDropPageNumber.BackColor = System.Drawing.Color.Transparent
        Me.chkDropPageNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDropPageNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDropPageNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDropPageNumber.Location = New System.Drawing.Point(16, 344)
        Me.chkDropPageNumber.Name = "chkDropPageNumber"
        Me.chkDropPageNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDropPageNumber.Size = New System.Drawing.Size(425, 17)
        Me.chkDropPageNumber.TabIndex = 16
        Me.chkDropPageNumber.Text = "Drop page number from file name"
        Me.chkDropPageNumber.UseVisualStyleBackColor = False
        '
        'ChkThemeName
        '
        Me.ChkThemeName.BackColor = System.Drawing.Color.Transparent
        Me.ChkThemeName.Checked = True
        Me.ChkThemeName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkThemeName.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkThemeName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkThemeName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkThemeName.Location = New System.Drawing.Point(16, 144)
        Me.ChkThemeName.Name = "ChkThemeName"
        Me.ChkThemeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkThemeName.Size = New System.Drawing.Size(425, 17)
        Me.ChkThemeName.TabIndex = 14
        Me.ChkThemeName.Text = "Add theme name to file name"
        Me.ChkThemeName.UseVisualStyleBackColor = False
        '
        'chkDropBaseFileName
        '
        Me.chkDropBaseFileName.BackColor = System.Drawing.Color.Transparent
        Me.chkDropBaseFileName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDropBaseFileName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDropBaseFileName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDropBaseFileName.Location = New System.Drawing.Point(16, 394)
        Me.chkDropBaseFileName.Name = "chkDropBaseFileName"
        Me.chkDropBaseFileName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDropBaseFileName.Size = New System.Drawing.Size(425, 17)
        Me.chkDropBaseFileName.TabIndex = 12
        Me.chkDropBaseFileName.Text = "Drop base file name"
        Me.chkDropBaseFileName.UseVisualStyleBackColor = False
        '
        'chkSectionName
        '
        Me.chkSectionName.BackColor = System.Drawing.Color.Transparent
        Me.chkSectionName.Checked = True
        Me.chkSectionName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSectionName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSectionName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSectionName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSectionName.Location = New System.Drawing.Point(16, 304)
        Me.chkSectionName.Name = "chkSectionName"
        Me.chkSectionName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSectionName.Size = New System.Drawing.Size(425, 17)
        Me.chkSectionName.TabIndex = 4
        Me.chkSectionName.Text = "Add section name to file name"
        Me.chkSectionName.UseVisualStyleBackColor = False
        '
        'chkTemplateName
        '
        Me.chkTemplateName.BackColor = System.Drawing.Color.Transparent
        Me.chkTemplateName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTemplateName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTemplateName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTemplateName.Location = New System.Drawing.Point(16, 252)
        Me.chkTemplateName.Name = "chkTemplateName"
        Me.chkTemplateName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTemplateName.Size = New System.Drawing.Size(425, 17)
        Me.chkTemplateName.TabIndex = 3
        Me.chkTemplateName.Text = "Add layout name to file name"
        Me.chkTemplateName.UseVisualStyleBackColor = False
        '
        'chkSeriesIndexName
        '
        Me.chkSeriesIndexName.BackColor = System.Drawing.Color.Transparent
        Me.chkSeriesIndexName.Checked = True
        Me.chkSeriesIndexName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSeriesIndexName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSeriesIndexName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSeriesIndexName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSeriesIndexName.Location = New System.Drawing.Point(16, 196)
        Me.chkSeriesIndexName.Name = "chkSeriesIndexName"
        Me.chkSeriesIndexName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSeriesIndexName.Size = New System.Drawing.Size(425, 17)
        Me.chkSeriesIndexName.TabIndex = 2
        Me.chkSeriesIndexName.Text = "Add first and last 3 characters of series index listings to file name"
        Me.chkSeriesIndexName.UseVisualStyleBackColor = False
        '
        'ChkMapSeriesName
        '
        Me.ChkMapSeriesName.BackColor = System.Drawing.Color.Transparent
        Me.ChkMapSeriesName.Checked = True
        Me.ChkMapSeriesName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMapSeriesName.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMapSeriesName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkMapSeriesName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMapSeriesName.Location = New System.Drawing.Point(16, 56)
        Me.ChkMapSeriesName.Name = "ChkMapSeriesName"
        Me.ChkMapSeriesName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMapSeriesName.Size = New System.Drawing.Size(425, 17)
        Me.ChkMapSeriesName.TabIndex = 1
        Me.ChkMapSeriesName.Text = "Add value of the name field in Map Series Frame to file name"
        Me.ChkMapSeriesName.UseVisualStyleBackColor = False
        '
        'cmdDone
        '
        Me.cmdDone.BackColor = System.Drawing.Color.Transparent
        Me.cmdDone.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDone.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDone.Location = New System.Drawing.Point(470, 454)
        Me.cmdDone.Name = "cmdDone"
        Me.cmdDone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDone.Size = New System.Drawing.Size(65, 21)
        Me.cmdDone.TabIndex = 0
        Me.cmdDone.Text = "Done"
        Me.cmdDone.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(40, 364)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(495, 33)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "IMPORTANT: Only select this option if you have selected another option which will " & _
            "result in unique file names (for example, map series page names)."
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(40, 160)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(495, 33)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "If exported pages contain themes, the theme names is added to the file name."
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(40, 416)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(495, 33)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "The base file name that you entered when selecting the export directory to be rem" & _
            "oved from the file name."
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(40, 324)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(495, 21)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "If exporting a map book, the name of each section in the book is added to the fil" & _
            "e name."
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(40, 272)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(495, 29)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "If exporting a map book, the name of each template layout is added to the file na" & _
            "me."
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(40, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(495, 33)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "If exported pages contain a Series Index, the value of the first 3 characters of " & _
            "the first and last listing on each page is added to the file name."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(527, 45)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "File naming options allow for more descriptive file names when exporting a map boo" & _
            "k or map series.  If no option is selected, only the page number will be appende" & _
            "d to the specified file name."
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(40, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(495, 69)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'frmExportAdvancedNaming
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdDone
        Me.ClientSize = New System.Drawing.Size(547, 487)
        Me.Controls.Add(Me.chkDropPageNumber)
        Me.Controls.Add(Me.ChkThemeName)
        Me.Controls.Add(Me.chkDropBaseFileName)
        Me.Controls.Add(Me.chkSectionName)
        Me.Controls.Add(Me.chkTemplateName)
        Me.Controls.Add(Me.chkSeriesIndexName)
        Me.Controls.Add(Me.ChkMapSeriesName)
        Me.Controls.Add(Me.cmdDone)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Location = New System.Drawing.Point(3, 19)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportAdvancedNaming"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export - File Naming Options"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
