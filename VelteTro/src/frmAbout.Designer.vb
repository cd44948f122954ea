Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
    Public WithEvents lblLicenseType As System.Windows.Forms.Label
    Public WithEvents lblSerialNumber As System.Windows.Forms.Label
    Public WithEvents lblOrganizationName As System.Windows.Forms.Label
    Public WithEvents lblUserName As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents txtSupportEmail As System.Windows.Forms.TextBox
    Public WithEvents txtWebSite As System.Windows.Forms.TextBox
    Public WithEvents AddressText As System.Windows.Forms.TextBox
    Public WithEvents PhoneText As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Public WithEvents Warning As System.Windows.Forms.Label
    Public WithEvents _Copyright_0 As System.Windows.Forms.Label
    Public WithEvents _ESRIText_1 As System.Windows.Forms.Label
    Public WithEvents VersionText As System.Windows.Forms.Label
    Public WithEvents Copyright As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents ESRIText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.lblLicenseType = New System.Windows.Forms.Label
		Me.lblSerialNumber = New System.Windows.Forms.Label
		Me.lblOrganizationName = New System.Windows.Forms.Label
		Me.lblUserName = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtSupportEmail = New System.Windows.Forms.TextBox
		Me.txtWebSite = New System.Windows.Forms.TextBox
		Me.AddressText = New System.Windows.Forms.TextBox
		Me.PhoneText = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Image1 = New System.Windows.Forms.PictureBox
		Me.Warning = New System.Windows.Forms.Label
		Me._Copyright_0 = New System.Windows.Forms.Label
		Me._ESRIText_1 = New System.Windows.Forms.Label
		Me.VersionText = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Controls.Add(Me.lblLicenseType)
		Me.Frame1.Controls.Add(Me.lblSerialNumber)
		Me.Frame1.Controls.Add(Me.lblOrganizationName)
		Me.Frame1.Controls.Add(Me.lblUserName)
		Me.Frame1.Controls.Add(Me.Label6)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 176)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(457, 89)
		Me.Frame1.TabIndex = 10
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "This Product Is Registered To:"
		'
		'lblLicenseType
		'
		Me.lblLicenseType.BackColor = System.Drawing.Color.Transparent
		Me.lblLicenseType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLicenseType.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLicenseType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicenseType.Location = New System.Drawing.Point(112, 64)
		Me.lblLicenseType.Name = "lblLicenseType"
		Me.lblLicenseType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLicenseType.Size = New System.Drawing.Size(329, 17)
		Me.lblLicenseType.TabIndex = 18
		Me.lblLicenseType.Text = "LicenseType"
		'
		'lblSerialNumber
		'
		Me.lblSerialNumber.BackColor = System.Drawing.Color.Transparent
		Me.lblSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSerialNumber.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSerialNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSerialNumber.Location = New System.Drawing.Point(112, 48)
		Me.lblSerialNumber.Name = "lblSerialNumber"
		Me.lblSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSerialNumber.Size = New System.Drawing.Size(329, 17)
		Me.lblSerialNumber.TabIndex = 17
		Me.lblSerialNumber.Text = "UserName"
		'
		'lblOrganizationName
		'
		Me.lblOrganizationName.BackColor = System.Drawing.Color.Transparent
		Me.lblOrganizationName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOrganizationName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOrganizationName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOrganizationName.Location = New System.Drawing.Point(112, 32)
		Me.lblOrganizationName.Name = "lblOrganizationName"
		Me.lblOrganizationName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOrganizationName.Size = New System.Drawing.Size(329, 17)
		Me.lblOrganizationName.TabIndex = 16
		Me.lblOrganizationName.Text = "Organization"
		'
		'lblUserName
		'
		Me.lblUserName.BackColor = System.Drawing.Color.Transparent
		Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUserName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUserName.Location = New System.Drawing.Point(112, 16)
		Me.lblUserName.Name = "lblUserName"
		Me.lblUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUserName.Size = New System.Drawing.Size(329, 17)
		Me.lblUserName.TabIndex = 15
		Me.lblUserName.Text = "UserName"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.Color.Transparent
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(16, 64)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(81, 17)
		Me.Label6.TabIndex = 14
		Me.Label6.Text = "License Type:"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(24, 16)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(73, 17)
		Me.Label4.TabIndex = 13
		Me.Label4.Text = "User Name:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(16, 48)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(81, 17)
		Me.Label3.TabIndex = 12
		Me.Label3.Text = "Serial Number:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(24, 32)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(73, 17)
		Me.Label2.TabIndex = 11
		Me.Label2.Text = "Organization:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtSupportEmail
		'
		Me.txtSupportEmail.AcceptsReturn = True
		Me.txtSupportEmail.BackColor = System.Drawing.SystemColors.Control
		Me.txtSupportEmail.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtSupportEmail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSupportEmail.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.txtSupportEmail.Location = New System.Drawing.Point(349, 131)
		Me.txtSupportEmail.MaxLength = 0
		Me.txtSupportEmail.Name = "txtSupportEmail"
		Me.txtSupportEmail.ReadOnly = True
		Me.txtSupportEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSupportEmail.Size = New System.Drawing.Size(121, 13)
		Me.txtSupportEmail.TabIndex = 0
		Me.txtSupportEmail.TabStop = False
		Me.txtSupportEmail.Text = "support@selrinex.example"
		'
		'txtWebSite
		'
		Me.txtWebSite.AcceptsReturn = True
		Me.txtWebSite.BackColor = System.Drawing.SystemColors.Control
		Me.txtWebSite.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtWebSite.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWebSite.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.txtWebSite.Location = New System.Drawing.Point(162, 150)
		Me.txtWebSite.MaxLength = 0
		Me.txtWebSite.Name = "txtWebSite"
		Me.txtWebSite.ReadOnly = True
		Me.txtWebSite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWebSite.Size = New System.Drawing.Size(137, 13)
		Me.txtWebSite.TabIndex = 1
		Me.txtWebSite.TabStop = False
		Me.txtWebSite.Text = " WWW.SELRINEX.EXAMPLE"
		'
		'AddressText
		'
		Me.AddressText.AcceptsReturn = True
		Me.AddressText.BackColor = System.Drawing.SystemColors.Control
		Me.AddressText.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.AddressText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.AddressText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AddressText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.AddressText.Location = New System.Drawing.Point(160, 104)
		Me.AddressText.MaxLength = 0
		Me.AddressText.Multiline = True
		Me.AddressText.Name = "AddressText"
		Me.AddressText.ReadOnly = True
		Me.AddressText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.AddressText.Size = New System.Drawing.Size(137, 49)
		Me.AddressText.TabIndex = 3
		Me.AddressText.TabStop = False
		Me.AddressText.Text = "SelriNex Corporation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "100 Sample Street" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Exam" & _
		"pleton, ST 00000 USA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'PhoneText
		'
		Me.PhoneText.AcceptsReturn = True
		Me.PhoneText.BackColor = System.Drawing.SystemColors.Control
		Me.PhoneText.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.PhoneText.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.PhoneText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PhoneText.ForeColor = System.Drawing.SystemColors.WindowText
		Me.PhoneText.Location = New System.Drawing.Point(304, 104)
		Me.PhoneText.MaxLength = 0
		Me.PhoneText.Multiline = True
		Me.PhoneText.Name = "PhoneText"
		Me.PhoneText.ReadOnly = True
		Me.PhoneText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.PhoneText.Size = New System.Drawing.Size(153, 53)
		Me.PhoneText.TabIndex = 2
		Me.PhoneText.TabStop = False
		Me.PhoneText.Text = "TEL: 555-010-0100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "FAX: 555-010-0199" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E-MAIL: " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.Label5.Location = New System.Drawing.Point(408, 8)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(25, 17)
		Me.Label5.TabIndex = 9
		Me.Label5.Text = "TM"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.Label1.Location = New System.Drawing.Point(160, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(273, 26)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "SelriNex Layout Manager"
		'
		'Image1
		'
		Me.Image1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
		Me.Image1.Location = New System.Drawing.Point(8, 8)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(141, 158)
		Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.Image1.TabIndex = 11
		Me.Image1.TabStop = False
		'
		'Warning
		'
		Me.Warning.BackColor = System.Drawing.Color.Transparent
		Me.Warning.Cursor = System.Windows.Forms.Cursors.Default
		Me.Warning.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Warning.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Warning.Location = New System.Drawing.Point(8, 313)
		Me.Warning.Name = "Warning"
		Me.Warning.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Warning.Size = New System.Drawing.Size(465, 64)
		Me.Warning.TabIndex = 8
		Me.Warning.Text = resources.GetString("Warning.Text")
		'
		'_Copyright_0
		'
		Me._Copyright_0.BackColor = System.Drawing.Color.Transparent
		Me._Copyright_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Copyright_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Copyright_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Copyright_0.Location = New System.Drawing.Point(160, 50)
		Me._Copyright_0.Name = "_Copyright_0"
		Me._Copyright_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Copyright_0.Size = New System.Drawing.Size(225, 33)
		Me._Copyright_0.TabIndex = 7
		Me._Copyright_0.Text = "Copyright © 2025 SelriNex Corporation.  All rights reserved."
		'
		'_ESRIText_1
		'
		Me._ESRIText_1.BackColor = System.Drawing.Color.Transparent
		Me._ESRIText_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._ESRIText_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._ESRIText_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._ESRIText_1.Location = New System.Drawing.Point(8, 272)
		Me._ESRIText_1.Name = "_ESRIText_1"
		Me._ESRIText_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._ESRIText_1.Size = New System.Drawing.Size(465, 40)
		Me._ESRIText_1.TabIndex = 5
		Me._ESRIText_1.Text = "Portions of this work include intellectual property of Esri Inc., Alex Sample and" & _
		" Jordan Example and are used herein with permission."
		'
		'VersionText
		'
		Me.VersionText.BackColor = System.Drawing.Color.Transparent
		Me.VersionText.Cursor = System.Windows.Forms.Cursors.Default
		Me.VersionText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.VersionText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.VersionText.Location = New System.Drawing.Point(160, 32)
		Me.VersionText.Name = "VersionText"
		Me.VersionText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VersionText.Size = New System.Drawing.Size(305, 17)
		Me.VersionText.TabIndex = 4
		Me.VersionText.Text = "Version 5.2 for ArcGIS 10.3-10.8"
		'
		'frmAbout
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(472, 389)
		Me.Controls.Add(Me.txtWebSite)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txtSupportEmail)
		Me.Controls.Add(Me.AddressText)
		Me.Controls.Add(Me.PhoneText)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Image1)
		Me.Controls.Add(Me.Warning)
		Me.Controls.Add(Me._Copyright_0)
		Me.Controls.Add(Me._ESRIText_1)
		Me.Controls.Add(Me.VersionText)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Location = New System.Drawing.Point(3, 19)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "About SelriNex Layout Manager"
		Me.Frame1.ResumeLayout(False)
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
