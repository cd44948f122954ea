<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElementBrowser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmElementBrowser))
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblInfo = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.DataGridElementList = New System.Windows.Forms.DataGridView
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PanelGridOrder = New System.Windows.Forms.Panel
        Me.ButtonDeletePropertiess = New System.Windows.Forms.Button
        Me.ButtonEditProperties = New System.Windows.Forms.Button
        Me.ButtonFlash = New System.Windows.Forms.Button
        Me.ButtonRefresh = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel4.SuspendLayout()
        CType(Me.DataGridElementList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelGridOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.Controls.Add(Me.lblInfo)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(311, 26)
        Me.Panel4.TabIndex = 2
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(5, 6)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(275, 13)
        Me.lblInfo.TabIndex = 96
        Me.lblInfo.Text = "The following layout elements have SelriNex properties:"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel7.Location = New System.Drawing.Point(0, 26)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(10, 203)
        Me.Panel7.TabIndex = 33
        '
        'DataGridElementList
        '
        Me.DataGridElementList.AllowUserToAddRows = False
        Me.DataGridElementList.AllowUserToDeleteRows = False
        Me.DataGridElementList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridElementList.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridElementList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridElementList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column6, Me.DataGridViewTextBoxColumn1})
        Me.DataGridElementList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridElementList.Location = New System.Drawing.Point(10, 26)
        Me.DataGridElementList.Name = "DataGridElementList"
        Me.DataGridElementList.ReadOnly = True
        Me.DataGridElementList.RowHeadersVisible = False
        Me.DataGridElementList.RowHeadersWidth = 15
        Me.DataGridElementList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridElementList.Size = New System.Drawing.Size(273, 203)
        Me.DataGridElementList.TabIndex = 35
        '
        'Column6
        '
        Me.Column6.HeaderText = "Element Name"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "SelriNex Type"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PanelGridOrder
        '
        Me.PanelGridOrder.BackColor = System.Drawing.SystemColors.Control
        Me.PanelGridOrder.Controls.Add(Me.ButtonDeletePropertiess)
        Me.PanelGridOrder.Controls.Add(Me.ButtonEditProperties)
        Me.PanelGridOrder.Controls.Add(Me.ButtonFlash)
        Me.PanelGridOrder.Controls.Add(Me.ButtonRefresh)
        Me.PanelGridOrder.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelGridOrder.Location = New System.Drawing.Point(283, 26)
        Me.PanelGridOrder.Name = "PanelGridOrder"
        Me.PanelGridOrder.Size = New System.Drawing.Size(28, 203)
        Me.PanelGridOrder.TabIndex = 34
        '
        'ButtonDeletePropertiess
        '
        Me.ButtonDeletePropertiess.BackColor = System.Drawing.Color.Transparent
        Me.ButtonDeletePropertiess.Image = CType(resources.GetObject("ButtonDeletePropertiess.Image"), System.Drawing.Image)
        Me.ButtonDeletePropertiess.Location = New System.Drawing.Point(3, 58)
        Me.ButtonDeletePropertiess.Name = "ButtonDeletePropertiess"
        Me.ButtonDeletePropertiess.Size = New System.Drawing.Size(23, 23)
        Me.ButtonDeletePropertiess.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.ButtonDeletePropertiess, "Delete SelriNex properties from element...")
        Me.ButtonDeletePropertiess.UseVisualStyleBackColor = False
        '
        'ButtonEditProperties
        '
        Me.ButtonEditProperties.BackColor = System.Drawing.Color.Transparent
        Me.ButtonEditProperties.Image = CType(resources.GetObject("ButtonEditProperties.Image"), System.Drawing.Image)
        Me.ButtonEditProperties.Location = New System.Drawing.Point(3, 8)
        Me.ButtonEditProperties.Name = "ButtonEditProperties"
        Me.ButtonEditProperties.Size = New System.Drawing.Size(23, 23)
        Me.ButtonEditProperties.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.ButtonEditProperties, "Edit SelriNex properties...")
        Me.ButtonEditProperties.UseVisualStyleBackColor = False
        '
        'ButtonFlash
        '
        Me.ButtonFlash.BackColor = System.Drawing.Color.Transparent
        Me.ButtonFlash.Image = CType(resources.GetObject("ButtonFlash.Image"), System.Drawing.Image)
        Me.ButtonFlash.Location = New System.Drawing.Point(3, 33)
        Me.ButtonFlash.Name = "ButtonFlash"
        Me.ButtonFlash.Size = New System.Drawing.Size(23, 23)
        Me.ButtonFlash.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.ButtonFlash, "Flash Element")
        Me.ButtonFlash.UseVisualStyleBackColor = False
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.BackColor = System.Drawing.Color.Transparent
        Me.ButtonRefresh.Image = CType(resources.GetObject("ButtonRefresh.Image"), System.Drawing.Image)
        Me.ButtonRefresh.Location = New System.Drawing.Point(3, 93)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(23, 23)
        Me.ButtonRefresh.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.ButtonRefresh, "Refresh List")
        Me.ButtonRefresh.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 229)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(311, 10)
        Me.Panel2.TabIndex = 3
        '
        'frmElementBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(311, 239)
        Me.Controls.Add(Me.DataGridElementList)
        Me.Controls.Add(Me.PanelGridOrder)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmElementBrowser"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SelriNex Elements"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.DataGridElementList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelGridOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents DataGridElementList As System.Windows.Forms.DataGridView
    Friend WithEvents PanelGridOrder As System.Windows.Forms.Panel
    Friend WithEvents ButtonEditProperties As System.Windows.Forms.Button
    Friend WithEvents ButtonFlash As System.Windows.Forms.Button
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents ButtonDeletePropertiess As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
