<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmReplacePaths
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
	Public WithEvents cmdSearchBrowse As System.Windows.Forms.Button
	Public WithEvents txtSearchPath As System.Windows.Forms.TextBox
	Public WithEvents cmdReplaceBrowse As System.Windows.Forms.Button
	Public WithEvents TxtReplacePath As System.Windows.Forms.TextBox
	Public WithEvents lstExistingPaths As System.Windows.Forms.ListBox
	Public WithEvents CmdListCurrent As System.Windows.Forms.Button
	Public WithEvents OptSearchAll As System.Windows.Forms.RadioButton
	Public WithEvents OptSearchActive As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents OptReplaceInvalid As System.Windows.Forms.RadioButton
	Public WithEvents OptReplaceAll As System.Windows.Forms.RadioButton
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblExportTo As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplacePaths))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdSearchBrowse = New System.Windows.Forms.Button
		Me.cmdReplaceBrowse = New System.Windows.Forms.Button
		Me.txtSearchPath = New System.Windows.Forms.TextBox
		Me.TxtReplacePath = New System.Windows.Forms.TextBox
		Me.lstExistingPaths = New System.Windows.Forms.ListBox
		Me.CmdListCurrent = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.OptSearchAll = New System.Windows.Forms.RadioButton
		Me.OptSearchActive = New System.Windows.Forms.RadioButton
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.OptReplaceInvalid = New System.Windows.Forms.RadioButton
		Me.OptReplaceAll = New System.Windows.Forms.RadioButton
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblExportTo = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me.SuspendLayout()
		Me.cmdSearchBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearchBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearchBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearchBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearchBrowse.Image = CType(resources.GetObject("cmdSearchBrowse.Image"), System.Drawing.Image)
		Me.cmdSearchBrowse.Location = New System.Drawing.Point(579, 58)
		Me.cmdSearchBrowse.Name = "cmdSearchBrowse"
		Me.cmdSearchBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearchBrowse.Size = New System.Drawing.Size(24, 24)
		Me.cmdSearchBrowse.TabIndex = 11
		Me.cmdSearchBrowse.TabStop = False
		Me.cmdSearchBrowse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdSearchBrowse, "Browse...")
		Me.cmdSearchBrowse.UseVisualStyleBackColor = False
		Me.cmdReplaceBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReplaceBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReplaceBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReplaceBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReplaceBrowse.Image = CType(resources.GetObject("cmdReplaceBrowse.Image"), System.Drawing.Image)
		Me.cmdReplaceBrowse.Location = New System.Drawing.Point(579, 89)
		Me.cmdReplaceBrowse.Name = "cmdReplaceBrowse"
		Me.cmdReplaceBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReplaceBrowse.Size = New System.Drawing.Size(24, 24)
		Me.cmdReplaceBrowse.TabIndex = 13
		Me.cmdReplaceBrowse.TabStop = False
		Me.cmdReplaceBrowse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me.cmdReplaceBrowse, "Browse...")
		Me.cmdReplaceBrowse.UseVisualStyleBackColor = False
		Me.txtSearchPath.AcceptsReturn = True
		Me.txtSearchPath.BackColor = System.Drawing.SystemColors.Window
		Me.txtSearchPath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSearchPath.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSearchPath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSearchPath.Location = New System.Drawing.Point(107, 62)
		Me.txtSearchPath.MaxLength = 0
		Me.txtSearchPath.Name = "txtSearchPath"
		Me.txtSearchPath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSearchPath.Size = New System.Drawing.Size(470, 20)
		Me.txtSearchPath.TabIndex = 0
		Me.TxtReplacePath.AcceptsReturn = True
		Me.TxtReplacePath.BackColor = System.Drawing.SystemColors.Window
		Me.TxtReplacePath.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtReplacePath.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtReplacePath.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtReplacePath.Location = New System.Drawing.Point(107, 91)
		Me.TxtReplacePath.MaxLength = 0
		Me.TxtReplacePath.Name = "TxtReplacePath"
		Me.TxtReplacePath.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtReplacePath.Size = New System.Drawing.Size(470, 20)
		Me.TxtReplacePath.TabIndex = 1
		Me.lstExistingPaths.BackColor = System.Drawing.SystemColors.Window
		Me.lstExistingPaths.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstExistingPaths.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstExistingPaths.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstExistingPaths.ItemHeight = 14
		Me.lstExistingPaths.Location = New System.Drawing.Point(8, 142)
		Me.lstExistingPaths.Name = "lstExistingPaths"
		Me.lstExistingPaths.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstExistingPaths.Size = New System.Drawing.Size(593, 228)
		Me.lstExistingPaths.Sorted = True
		Me.lstExistingPaths.TabIndex = 3
		Me.CmdListCurrent.BackColor = System.Drawing.Color.Transparent
		Me.CmdListCurrent.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdListCurrent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdListCurrent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdListCurrent.Location = New System.Drawing.Point(8, 118)
		Me.CmdListCurrent.Name = "CmdListCurrent"
		Me.CmdListCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdListCurrent.Size = New System.Drawing.Size(121, 24)
		Me.CmdListCurrent.TabIndex = 2
		Me.CmdListCurrent.Text = "List Existing Paths:"
		Me.CmdListCurrent.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Controls.Add(Me.OptSearchAll)
		Me.Frame1.Controls.Add(Me.OptSearchActive)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 368)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(241, 100)
		Me.Frame1.TabIndex = 12
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Search Options"
		Me.OptSearchAll.BackColor = System.Drawing.Color.Transparent
		Me.OptSearchAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSearchAll.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptSearchAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSearchAll.Location = New System.Drawing.Point(16, 55)
		Me.OptSearchAll.Name = "OptSearchAll"
		Me.OptSearchAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSearchAll.Size = New System.Drawing.Size(217, 38)
		Me.OptSearchAll.TabIndex = 4
		Me.OptSearchAll.TabStop = True
		Me.OptSearchAll.Text = "Search all layouts in ArcMap document"
		Me.OptSearchAll.UseVisualStyleBackColor = False
		Me.OptSearchActive.BackColor = System.Drawing.Color.Transparent
		Me.OptSearchActive.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptSearchActive.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptSearchActive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptSearchActive.Location = New System.Drawing.Point(16, 16)
		Me.OptSearchActive.Name = "OptSearchActive"
		Me.OptSearchActive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptSearchActive.Size = New System.Drawing.Size(217, 34)
		Me.OptSearchActive.TabIndex = 5
		Me.OptSearchActive.TabStop = True
		Me.OptSearchActive.Text = "Only search the currently active layout"
		Me.OptSearchActive.UseVisualStyleBackColor = False
		Me.Frame2.BackColor = System.Drawing.Color.Transparent
		Me.Frame2.Controls.Add(Me.OptReplaceInvalid)
		Me.Frame2.Controls.Add(Me.OptReplaceAll)
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(256, 368)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(345, 100)
		Me.Frame2.TabIndex = 10
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Replace Options"
		Me.OptReplaceInvalid.BackColor = System.Drawing.Color.Transparent
		Me.OptReplaceInvalid.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptReplaceInvalid.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptReplaceInvalid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptReplaceInvalid.Location = New System.Drawing.Point(16, 16)
		Me.OptReplaceInvalid.Name = "OptReplaceInvalid"
		Me.OptReplaceInvalid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptReplaceInvalid.Size = New System.Drawing.Size(321, 35)
		Me.OptReplaceInvalid.TabIndex = 7
		Me.OptReplaceInvalid.TabStop = True
		Me.OptReplaceInvalid.Text = "Only replace paths in layers which have invalid data sources"
		Me.OptReplaceInvalid.UseVisualStyleBackColor = False
		Me.OptReplaceAll.BackColor = System.Drawing.Color.Transparent
		Me.OptReplaceAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptReplaceAll.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptReplaceAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptReplaceAll.Location = New System.Drawing.Point(16, 57)
		Me.OptReplaceAll.Name = "OptReplaceAll"
		Me.OptReplaceAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptReplaceAll.Size = New System.Drawing.Size(321, 35)
		Me.OptReplaceAll.TabIndex = 6
		Me.OptReplaceAll.TabStop = True
		Me.OptReplaceAll.Text = "Replace paths in all matching layers"
		Me.OptReplaceAll.UseVisualStyleBackColor = False
		Me.cmdOK.BackColor = System.Drawing.Color.Transparent
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(424, 481)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(97, 24)
		Me.cmdOK.TabIndex = 8
		Me.cmdOK.Text = "Replace Paths"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(528, 481)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 24)
		Me.cmdCancel.TabIndex = 9
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 471)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(338, 36)
		Me.Label4.TabIndex = 18
		Me.Label4.Text = "IMPORTANT: It is recommended that you backup your MXD before replacing paths."
		Me.lblExportTo.BackColor = System.Drawing.Color.Transparent
		Me.lblExportTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExportTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExportTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExportTo.Location = New System.Drawing.Point(8, 66)
		Me.lblExportTo.Name = "lblExportTo"
		Me.lblExportTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExportTo.Size = New System.Drawing.Size(97, 17)
		Me.lblExportTo.TabIndex = 17
		Me.lblExportTo.Text = "Search For:"
		Me.lblExportTo.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 95)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(97, 17)
		Me.Label1.TabIndex = 16
		Me.Label1.Text = "Replace With:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(136, 125)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(441, 17)
		Me.Label3.TabIndex = 15
		Me.Label3.Text = "Click for a list of all data paths within the current search options."
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(11, 8)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(585, 52)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = resources.GetString("Label2.Text")
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(608, 513)
		Me.Controls.Add(Me.cmdSearchBrowse)
		Me.Controls.Add(Me.txtSearchPath)
		Me.Controls.Add(Me.cmdReplaceBrowse)
		Me.Controls.Add(Me.TxtReplacePath)
		Me.Controls.Add(Me.lstExistingPaths)
		Me.Controls.Add(Me.CmdListCurrent)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblExportTo)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReplacePaths"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Search and Replace Dataset Paths"
		Me.Frame1.ResumeLayout(False)
		Me.Frame2.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
