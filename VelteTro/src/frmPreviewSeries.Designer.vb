<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPreviewSeries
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
    Public WithEvents cmdFirst As System.Windows.Forms.Button
    Public WithEvents cmdPrevious As System.Windows.Forms.Button
    Public WithEvents txtPage As System.Windows.Forms.TextBox
    Public WithEvents lblPageCount As System.Windows.Forms.Label
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cmdLast As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdFirst = New System.Windows.Forms.Button
        Me.cmdPrevious = New System.Windows.Forms.Button
        Me.txtPage = New System.Windows.Forms.TextBox
        Me.lblPageCount = New System.Windows.Forms.Label
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdLast = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdFirst
        '
        Me.cmdFirst.Location = New System.Drawing.Point(12, 12)
        Me.cmdFirst.Name = "cmdFirst"
        Me.cmdFirst.Size = New System.Drawing.Size(32, 23)
        Me.cmdFirst.TabIndex = 0
        Me.cmdFirst.Text = "|<"
        '
        'cmdPrevious
        '
        Me.cmdPrevious.Location = New System.Drawing.Point(48, 12)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(32, 23)
        Me.cmdPrevious.TabIndex = 1
        Me.cmdPrevious.Text = "<"
        '
        'txtPage
        '
        Me.txtPage.Location = New System.Drawing.Point(86, 14)
        Me.txtPage.Name = "txtPage"
        Me.txtPage.Size = New System.Drawing.Size(44, 20)
        Me.txtPage.TabIndex = 2
        Me.txtPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPageCount
        '
        Me.lblPageCount.Location = New System.Drawing.Point(134, 17)
        Me.lblPageCount.Name = "lblPageCount"
        Me.lblPageCount.Size = New System.Drawing.Size(56, 17)
        Me.lblPageCount.TabIndex = 3
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(194, 12)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(32, 23)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.Text = ">"
        '
        'cmdLast
        '
        Me.cmdLast.Location = New System.Drawing.Point(230, 12)
        Me.cmdLast.Name = "cmdLast"
        Me.cmdLast.Size = New System.Drawing.Size(32, 23)
        Me.cmdLast.TabIndex = 5
        Me.cmdLast.Text = ">|"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(187, 44)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 6
        Me.cmdClose.Text = "Close"
        '
        'frmPreviewSeries
        '
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(274, 79)
        Me.Controls.Add(Me.cmdFirst)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.txtPage)
        Me.Controls.Add(Me.lblPageCount)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdLast)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreviewSeries"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preview Pages"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
