<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExportPropDlg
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
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents numResolution As System.Windows.Forms.NumericUpDown
    Public WithEvents numResampleRatio As System.Windows.Forms.NumericUpDown
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.numResolution = New System.Windows.Forms.NumericUpDown
        Me.numResampleRatio = New System.Windows.Forms.NumericUpDown
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        CType(Me.numResolution, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numResampleRatio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Resolution (dpi):"
        '
        'numResolution
        '
        Me.numResolution.Location = New System.Drawing.Point(208, 12)
        Me.numResolution.Maximum = New Decimal(New Integer() {2400, 0, 0, 0})
        Me.numResolution.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numResolution.Name = "numResolution"
        Me.numResolution.Size = New System.Drawing.Size(70, 20)
        Me.numResolution.TabIndex = 1
        Me.numResolution.Value = New Decimal(New Integer() {96, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(190, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Output image quality (resample 1:n):"
        '
        'numResampleRatio
        '
        Me.numResampleRatio.Location = New System.Drawing.Point(208, 40)
        Me.numResampleRatio.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.numResampleRatio.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numResampleRatio.Name = "numResampleRatio"
        Me.numResampleRatio.Size = New System.Drawing.Size(70, 20)
        Me.numResampleRatio.TabIndex = 3
        Me.numResampleRatio.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(122, 72)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(203, 72)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        '
        'frmExportPropDlg
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(290, 107)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numResolution)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.numResampleRatio)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportPropDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Options"
        CType(Me.numResolution, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numResampleRatio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
