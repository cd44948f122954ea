<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMergePDFs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMergePDFs))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.fraPrinter = New System.Windows.Forms.GroupBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.lblExportTo = New System.Windows.Forms.Label
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkDeletePDFs = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkRunPythonScript = New System.Windows.Forms.CheckBox
        Me.chkGeneratePythonScript = New System.Windows.Forms.CheckBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.DataGridViewPDFList = New System.Windows.Forms.DataGridView
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PanelGridOrder = New System.Windows.Forms.Panel
        Me.ButtonDeletePDFs = New System.Windows.Forms.Button
        Me.ButtonLoadPDFs = New System.Windows.Forms.Button
        Me.ButtonToBottom = New System.Windows.Forms.Button
        Me.ButtonDownOne = New System.Windows.Forms.Button
        Me.ButtonUpOne = New System.Windows.Forms.Button
        Me.ButtonToTop = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Panel4.SuspendLayout()
        Me.fraPrinter.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridViewPDFList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelGridOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.fraPrinter)
        Me.Panel4.Controls.Add(Me.lblAddInfo)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(647, 119)
        Me.Panel4.TabIndex = 2
        '
        'fraPrinter
        '
        Me.fraPrinter.BackColor = System.Drawing.Color.Transparent
        Me.fraPrinter.Controls.Add(Me.cmdBrowse)
        Me.fraPrinter.Controls.Add(Me.txtPath)
        Me.fraPrinter.Controls.Add(Me.lblExportTo)
        Me.fraPrinter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrinter.Location = New System.Drawing.Point(10, 34)
        Me.fraPrinter.Name = "fraPrinter"
        Me.fraPrinter.Padding = New System.Windows.Forms.Padding(0)
        Me.fraPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPrinter.Size = New System.Drawing.Size(631, 51)
        Me.fraPrinter.TabIndex = 97
        Me.fraPrinter.TabStop = False
        Me.fraPrinter.Text = "Destination PDF File"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.Location = New System.Drawing.Point(599, 17)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(23, 23)
        Me.cmdBrowse.TabIndex = 14
        Me.cmdBrowse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdBrowse, "Select PDF output file...")
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'txtPath
        '
        Me.txtPath.AcceptsReturn = True
        Me.txtPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPath.Location = New System.Drawing.Point(85, 19)
        Me.txtPath.MaxLength = 0
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPath.Size = New System.Drawing.Size(512, 20)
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
        Me.lblExportTo.Size = New System.Drawing.Size(68, 17)
        Me.lblExportTo.TabIndex = 13
        Me.lblExportTo.Text = "Output File:"
        Me.lblExportTo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAddInfo
        '
        Me.lblAddInfo.AutoSize = True
        Me.lblAddInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddInfo.Location = New System.Drawing.Point(67, 103)
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblAddInfo.Size = New System.Drawing.Size(524, 13)
        Me.lblAddInfo.TabIndex = 96
        Me.lblAddInfo.Text = "- Use the plus button to add PDFs to the list.  PDFs will be merged in the order t" & _
            "hat they appear in the PDF list."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "PDF List"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(626, 32)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Welcome to the SelriNex PDF Merge Tool.  This tool will merge a number of PDFs in" & _
            "to one file."
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.OK_Button)
        Me.Panel2.Controls.Add(Me.Cancel_Button)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 470)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(647, 132)
        Me.Panel2.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkDeletePDFs)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.chkRunPythonScript)
        Me.GroupBox1.Controls.Add(Me.chkGeneratePythonScript)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(12, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(470, 116)
        Me.GroupBox1.TabIndex = 117
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PDF Merge Options"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(425, 16)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "(It is recommended that you delete PDFs manually after verifying successful merge" & _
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
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(25, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(431, 16)
        Me.Label3.TabIndex = 115
        Me.Label3.Text = "(same file name as location file with "".py"" extension)"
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
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(488, 99)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(82, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "Create PDF"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(574, 99)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Cancel"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 119)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(10, 351)
        Me.Panel7.TabIndex = 33
        '
        'DataGridViewPDFList
        '
        Me.DataGridViewPDFList.AllowUserToAddRows = False
        Me.DataGridViewPDFList.AllowUserToDeleteRows = False
        Me.DataGridViewPDFList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewPDFList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridViewPDFList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPDFList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.DataGridViewTextBoxColumn1})
        Me.DataGridViewPDFList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewPDFList.Location = New System.Drawing.Point(10, 119)
        Me.DataGridViewPDFList.Name = "DataGridViewPDFList"
        Me.DataGridViewPDFList.ReadOnly = True
        Me.DataGridViewPDFList.RowHeadersVisible = False
        Me.DataGridViewPDFList.RowHeadersWidth = 15
        Me.DataGridViewPDFList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPDFList.Size = New System.Drawing.Size(609, 351)
        Me.DataGridViewPDFList.TabIndex = 35
        '
        'Column6
        '
        Me.Column6.HeaderText = "File Name"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "File Path"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PanelGridOrder
        '
        Me.PanelGridOrder.BackColor = System.Drawing.SystemColors.Control
        Me.PanelGridOrder.Controls.Add(Me.ButtonDeletePDFs)
        Me.PanelGridOrder.Controls.Add(Me.ButtonLoadPDFs)
        Me.PanelGridOrder.Controls.Add(Me.ButtonToBottom)
        Me.PanelGridOrder.Controls.Add(Me.ButtonDownOne)
        Me.PanelGridOrder.Controls.Add(Me.ButtonUpOne)
        Me.PanelGridOrder.Controls.Add(Me.ButtonToTop)
        Me.PanelGridOrder.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelGridOrder.Location = New System.Drawing.Point(619, 119)
        Me.PanelGridOrder.Name = "PanelGridOrder"
        Me.PanelGridOrder.Size = New System.Drawing.Size(28, 351)
        Me.PanelGridOrder.TabIndex = 34
        '
        'ButtonDeletePDFs
        '
        Me.ButtonDeletePDFs.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDeletePDFs.Image = CType(resources.GetObject("ButtonDeletePDFs.Image"), System.Drawing.Image)
        Me.ButtonDeletePDFs.Location = New System.Drawing.Point(3, 32)
        Me.ButtonDeletePDFs.Name = "ButtonDeletePDFs"
        Me.ButtonDeletePDFs.Size = New System.Drawing.Size(23, 23)
        Me.ButtonDeletePDFs.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.ButtonDeletePDFs, "Delete selected PDFs")
        Me.ButtonDeletePDFs.UseVisualStyleBackColor = False
        '
        'ButtonLoadPDFs
        '
        Me.ButtonLoadPDFs.BackColor = System.Drawing.Color.Transparent
        Me.ButtonLoadPDFs.Image = CType(resources.GetObject("ButtonLoadPDFs.Image"), System.Drawing.Image)
        Me.ButtonLoadPDFs.Location = New System.Drawing.Point(3, 8)
        Me.ButtonLoadPDFs.Name = "ButtonLoadPDFs"
        Me.ButtonLoadPDFs.Size = New System.Drawing.Size(23, 23)
        Me.ButtonLoadPDFs.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.ButtonLoadPDFs, "Add PDFs to list...")
        Me.ButtonLoadPDFs.UseVisualStyleBackColor = False
        '
        'ButtonToBottom
        '
        Me.ButtonToBottom.BackColor = System.Drawing.Color.Transparent
        Me.ButtonToBottom.Image = CType(resources.GetObject("ButtonToBottom.Image"), System.Drawing.Image)
        Me.ButtonToBottom.Location = New System.Drawing.Point(3, 134)
        Me.ButtonToBottom.Name = "ButtonToBottom"
        Me.ButtonToBottom.Size = New System.Drawing.Size(23, 23)
        Me.ButtonToBottom.TabIndex = 31
        Me.ToolTip1.SetToolTip(Me.ButtonToBottom, "Move selected PDFs to bottom")
        Me.ButtonToBottom.UseVisualStyleBackColor = False
        '
        'ButtonDownOne
        '
        Me.ButtonDownOne.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDownOne.Image = CType(resources.GetObject("ButtonDownOne.Image"), System.Drawing.Image)
        Me.ButtonDownOne.Location = New System.Drawing.Point(3, 111)
        Me.ButtonDownOne.Name = "ButtonDownOne"
        Me.ButtonDownOne.Size = New System.Drawing.Size(23, 23)
        Me.ButtonDownOne.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.ButtonDownOne, "Move selected PDFs down")
        Me.ButtonDownOne.UseVisualStyleBackColor = False
        '
        'ButtonUpOne
        '
        Me.ButtonUpOne.BackColor = System.Drawing.Color.Transparent
        Me.ButtonUpOne.Image = CType(resources.GetObject("ButtonUpOne.Image"), System.Drawing.Image)
        Me.ButtonUpOne.Location = New System.Drawing.Point(3, 88)
        Me.ButtonUpOne.Name = "ButtonUpOne"
        Me.ButtonUpOne.Size = New System.Drawing.Size(23, 23)
        Me.ButtonUpOne.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.ButtonUpOne, "Move selected PDFs up")
        Me.ButtonUpOne.UseVisualStyleBackColor = False
        '
        'ButtonToTop
        '
        Me.ButtonToTop.BackColor = System.Drawing.Color.Transparent
        Me.ButtonToTop.Image = CType(resources.GetObject("ButtonToTop.Image"), System.Drawing.Image)
        Me.ButtonToTop.Location = New System.Drawing.Point(3, 65)
        Me.ButtonToTop.Name = "ButtonToTop"
        Me.ButtonToTop.Size = New System.Drawing.Size(23, 23)
        Me.ButtonToTop.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.ButtonToTop, "Move selected PDFs to top")
        Me.ButtonToTop.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmMergePDFs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(647, 602)
        Me.Controls.Add(Me.DataGridViewPDFList)
        Me.Controls.Add(Me.PanelGridOrder)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Name = "frmMergePDFs"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Merge PDFs"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.fraPrinter.ResumeLayout(False)
        Me.fraPrinter.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGridViewPDFList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelGridOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents DataGridViewPDFList As System.Windows.Forms.DataGridView
    Friend WithEvents PanelGridOrder As System.Windows.Forms.Panel
    Friend WithEvents ButtonLoadPDFs As System.Windows.Forms.Button
    Friend WithEvents ButtonToBottom As System.Windows.Forms.Button
    Friend WithEvents ButtonDownOne As System.Windows.Forms.Button
    Friend WithEvents ButtonUpOne As System.Windows.Forms.Button
    Friend WithEvents ButtonToTop As System.Windows.Forms.Button
    Public WithEvents fraPrinter As System.Windows.Forms.GroupBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents txtPath As System.Windows.Forms.TextBox
    Public WithEvents lblExportTo As System.Windows.Forms.Label
    Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkDeletePDFs As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkRunPythonScript As System.Windows.Forms.CheckBox
    Public WithEvents chkGeneratePythonScript As System.Windows.Forms.CheckBox
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonDeletePDFs As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
