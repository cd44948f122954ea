<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ThematicSeriesPropertyPage
    Inherits System.Windows.Forms.UserControl


    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer. 
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ThematicSeriesPropertyPage))
        Me.sstabSeriesProperties = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.tvwThemes = New System.Windows.Forms.TreeView
        Me.cmdActivate = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdProperties = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdNew = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.chkMacroTypeVBA = New System.Windows.Forms.CheckBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.lblSampleMacro = New System.Windows.Forms.Label
        Me.fraBefore = New System.Windows.Forms.GroupBox
        Me.chkRunMacroBefore = New System.Windows.Forms.CheckBox
        Me.txtBeforeMacro = New System.Windows.Forms.TextBox
        Me.txtBeforeModule = New System.Windows.Forms.TextBox
        Me.txtBeforeDocument = New System.Windows.Forms.TextBox
        Me.lblBeforeDocumentOptions = New System.Windows.Forms.Label
        Me.lblBeforeMacro = New System.Windows.Forms.Label
        Me.lblBeforeModule = New System.Windows.Forms.Label
        Me.lblBeforeDocument = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.chkRunMacroAfter = New System.Windows.Forms.CheckBox
        Me.txtAfterDocument = New System.Windows.Forms.TextBox
        Me.txtAfterModule = New System.Windows.Forms.TextBox
        Me.txtAfterMacro = New System.Windows.Forms.TextBox
        Me.lblAfterDocumentOptions = New System.Windows.Forms.Label
        Me.lblAfterDocument = New System.Windows.Forms.Label
        Me.lblAfterModule = New System.Windows.Forms.Label
        Me.lblAfterMacro = New System.Windows.Forms.Label
        Me.cmdSampleMacro = New System.Windows.Forms.Button
        Me.Image2 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.sstabSeriesProperties.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.fraBefore.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sstabSeriesProperties
        '
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage1)
        Me.sstabSeriesProperties.Controls.Add(Me.TabPage5)
        Me.sstabSeriesProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sstabSeriesProperties.ItemSize = New System.Drawing.Size(42, 18)
        Me.sstabSeriesProperties.Location = New System.Drawing.Point(8, 37)
        Me.sstabSeriesProperties.Name = "sstabSeriesProperties"
        Me.sstabSeriesProperties.SelectedIndex = 0
        Me.sstabSeriesProperties.Size = New System.Drawing.Size(433, 434)
        Me.sstabSeriesProperties.TabIndex = 20
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tvwThemes)
        Me.TabPage1.Controls.Add(Me.cmdActivate)
        Me.TabPage1.Controls.Add(Me.cmdCopy)
        Me.TabPage1.Controls.Add(Me.cmdUp)
        Me.TabPage1.Controls.Add(Me.cmdDown)
        Me.TabPage1.Controls.Add(Me.cmdProperties)
        Me.TabPage1.Controls.Add(Me.cmdRemove)
        Me.TabPage1.Controls.Add(Me.cmdNew)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.lblTitle2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(425, 408)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Themes"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'tvwThemes
        '
        Me.tvwThemes.CheckBoxes = True
        Me.tvwThemes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvwThemes.FullRowSelect = True
        Me.tvwThemes.HideSelection = False
        Me.tvwThemes.Location = New System.Drawing.Point(18, 30)
        Me.tvwThemes.Name = "tvwThemes"
        Me.tvwThemes.ShowLines = False
        Me.tvwThemes.Size = New System.Drawing.Size(273, 259)
        Me.tvwThemes.TabIndex = 29
        '
        'cmdActivate
        '
        Me.cmdActivate.BackColor = System.Drawing.Color.Transparent
        Me.cmdActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdActivate.Location = New System.Drawing.Point(301, 40)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdActivate.Size = New System.Drawing.Size(113, 25)
        Me.cmdActivate.TabIndex = 27
        Me.cmdActivate.Text = "Activate Theme"
        Me.cmdActivate.UseVisualStyleBackColor = False
        '
        'cmdCopy
        '
        Me.cmdCopy.BackColor = System.Drawing.Color.Transparent
        Me.cmdCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopy.Location = New System.Drawing.Point(301, 120)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopy.Size = New System.Drawing.Size(113, 25)
        Me.cmdCopy.TabIndex = 26
        Me.cmdCopy.Text = "Copy Theme"
        Me.cmdCopy.UseVisualStyleBackColor = False
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.Color.Transparent
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(301, 232)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(25, 25)
        Me.cmdUp.TabIndex = 25
        Me.cmdUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdUp.UseVisualStyleBackColor = False
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.Color.Transparent
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(301, 264)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(25, 25)
        Me.cmdDown.TabIndex = 24
        Me.cmdDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdDown.UseVisualStyleBackColor = False
        '
        'cmdProperties
        '
        Me.cmdProperties.BackColor = System.Drawing.Color.Transparent
        Me.cmdProperties.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProperties.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProperties.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProperties.Location = New System.Drawing.Point(301, 200)
        Me.cmdProperties.Name = "cmdProperties"
        Me.cmdProperties.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProperties.Size = New System.Drawing.Size(113, 25)
        Me.cmdProperties.TabIndex = 23
        Me.cmdProperties.Text = "Properties..."
        Me.cmdProperties.UseVisualStyleBackColor = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.Color.Transparent
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(301, 160)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(113, 25)
        Me.cmdRemove.TabIndex = 22
        Me.cmdRemove.Text = "Remove Theme"
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.Color.Transparent
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(301, 80)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(113, 25)
        Me.cmdNew.TabIndex = 21
        Me.cmdNew.Text = "New Theme..."
        Me.cmdNew.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(15, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(273, 25)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "The Active theme is in bold letters"
        '
        'lblTitle2
        '
        Me.lblTitle2.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle2.Location = New System.Drawing.Point(15, 13)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle2.Size = New System.Drawing.Size(377, 25)
        Me.lblTitle2.TabIndex = 20
        Me.lblTitle2.Text = "A theme records a map's layer settings and map extent."
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.chkMacroTypeVBA)
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.lblSampleMacro)
        Me.TabPage5.Controls.Add(Me.fraBefore)
        Me.TabPage5.Controls.Add(Me.Frame3)
        Me.TabPage5.Controls.Add(Me.cmdSampleMacro)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(425, 408)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "Custom Code"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'chkMacroTypeVBA
        '
        Me.chkMacroTypeVBA.BackColor = System.Drawing.Color.Transparent
        Me.chkMacroTypeVBA.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMacroTypeVBA.Enabled = False
        Me.chkMacroTypeVBA.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMacroTypeVBA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMacroTypeVBA.Location = New System.Drawing.Point(120, 381)
        Me.chkMacroTypeVBA.Name = "chkMacroTypeVBA"
        Me.chkMacroTypeVBA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMacroTypeVBA.Size = New System.Drawing.Size(400, 17)
        Me.chkMacroTypeVBA.TabIndex = 104
        Me.chkMacroTypeVBA.Text = "Use VBA (Visual Basic for Applications) scripts"
        Me.chkMacroTypeVBA.UseVisualStyleBackColor = False
        Me.chkMacroTypeVBA.Visible = False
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
        Me.Label20.Size = New System.Drawing.Size(393, 42)
        Me.Label20.TabIndex = 83
        Me.Label20.Text = "Each page in the thematic series can be customized using scripts that run either " & _
            "before or after the page is drawn. See help file for script requirements. "
        '
        'lblSampleMacro
        '
        Me.lblSampleMacro.BackColor = System.Drawing.Color.Transparent
        Me.lblSampleMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSampleMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSampleMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSampleMacro.Location = New System.Drawing.Point(120, 372)
        Me.lblSampleMacro.Name = "lblSampleMacro"
        Me.lblSampleMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSampleMacro.Size = New System.Drawing.Size(265, 17)
        Me.lblSampleMacro.TabIndex = 103
        Me.lblSampleMacro.Text = "- Creates a properly formatted sample script"
        '
        'fraBefore
        '
        Me.fraBefore.BackColor = System.Drawing.Color.Transparent
        Me.fraBefore.Controls.Add(Me.chkRunMacroBefore)
        Me.fraBefore.Controls.Add(Me.txtBeforeMacro)
        Me.fraBefore.Controls.Add(Me.txtBeforeModule)
        Me.fraBefore.Controls.Add(Me.txtBeforeDocument)
        Me.fraBefore.Controls.Add(Me.lblBeforeDocumentOptions)
        Me.fraBefore.Controls.Add(Me.lblBeforeMacro)
        Me.fraBefore.Controls.Add(Me.lblBeforeModule)
        Me.fraBefore.Controls.Add(Me.lblBeforeDocument)
        Me.fraBefore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBefore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBefore.Location = New System.Drawing.Point(13, 64)
        Me.fraBefore.Name = "fraBefore"
        Me.fraBefore.Padding = New System.Windows.Forms.Padding(0)
        Me.fraBefore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBefore.Size = New System.Drawing.Size(401, 145)
        Me.fraBefore.TabIndex = 84
        Me.fraBefore.TabStop = False
        Me.fraBefore.Text = "BEFORE (runs script before activating the next page in series)"
        '
        'chkRunMacroBefore
        '
        Me.chkRunMacroBefore.BackColor = System.Drawing.Color.Transparent
        Me.chkRunMacroBefore.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunMacroBefore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunMacroBefore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunMacroBefore.Location = New System.Drawing.Point(24, 24)
        Me.chkRunMacroBefore.Name = "chkRunMacroBefore"
        Me.chkRunMacroBefore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunMacroBefore.Size = New System.Drawing.Size(283, 17)
        Me.chkRunMacroBefore.TabIndex = 98
        Me.chkRunMacroBefore.Text = "Run script before drawing page"
        Me.chkRunMacroBefore.UseVisualStyleBackColor = False
        '
        'txtBeforeMacro
        '
        Me.txtBeforeMacro.AcceptsReturn = True
        Me.txtBeforeMacro.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeMacro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeMacro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeMacro.Location = New System.Drawing.Point(128, 112)
        Me.txtBeforeMacro.MaxLength = 0
        Me.txtBeforeMacro.Name = "txtBeforeMacro"
        Me.txtBeforeMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeMacro.Size = New System.Drawing.Size(265, 20)
        Me.txtBeforeMacro.TabIndex = 89
        '
        'txtBeforeModule
        '
        Me.txtBeforeModule.AcceptsReturn = True
        Me.txtBeforeModule.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeModule.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeModule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeModule.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeModule.Location = New System.Drawing.Point(128, 88)
        Me.txtBeforeModule.MaxLength = 0
        Me.txtBeforeModule.Name = "txtBeforeModule"
        Me.txtBeforeModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeModule.Size = New System.Drawing.Size(265, 20)
        Me.txtBeforeModule.TabIndex = 87
        '
        'txtBeforeDocument
        '
        Me.txtBeforeDocument.AcceptsReturn = True
        Me.txtBeforeDocument.BackColor = System.Drawing.SystemColors.Window
        Me.txtBeforeDocument.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBeforeDocument.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBeforeDocument.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBeforeDocument.Location = New System.Drawing.Point(128, 48)
        Me.txtBeforeDocument.MaxLength = 0
        Me.txtBeforeDocument.Name = "txtBeforeDocument"
        Me.txtBeforeDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBeforeDocument.Size = New System.Drawing.Size(265, 20)
        Me.txtBeforeDocument.TabIndex = 85
        '
        'lblBeforeDocumentOptions
        '
        Me.lblBeforeDocumentOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeDocumentOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeDocumentOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeDocumentOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeDocumentOptions.Location = New System.Drawing.Point(128, 70)
        Me.lblBeforeDocumentOptions.Name = "lblBeforeDocumentOptions"
        Me.lblBeforeDocumentOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeDocumentOptions.Size = New System.Drawing.Size(233, 17)
        Me.lblBeforeDocumentOptions.TabIndex = 100
        Me.lblBeforeDocumentOptions.Text = "(Project, Normal or TemplateProject)"
        '
        'lblBeforeMacro
        '
        Me.lblBeforeMacro.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeMacro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeMacro.Location = New System.Drawing.Point(16, 112)
        Me.lblBeforeMacro.Name = "lblBeforeMacro"
        Me.lblBeforeMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeMacro.Size = New System.Drawing.Size(105, 16)
        Me.lblBeforeMacro.TabIndex = 90
        Me.lblBeforeMacro.Text = "Script Name:"
        Me.lblBeforeMacro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBeforeModule
        '
        Me.lblBeforeModule.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeModule.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeModule.Location = New System.Drawing.Point(16, 88)
        Me.lblBeforeModule.Name = "lblBeforeModule"
        Me.lblBeforeModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeModule.Size = New System.Drawing.Size(105, 16)
        Me.lblBeforeModule.TabIndex = 88
        Me.lblBeforeModule.Text = "Module Name:"
        Me.lblBeforeModule.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBeforeDocument
        '
        Me.lblBeforeDocument.BackColor = System.Drawing.Color.Transparent
        Me.lblBeforeDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBeforeDocument.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeforeDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeforeDocument.Location = New System.Drawing.Point(16, 48)
        Me.lblBeforeDocument.Name = "lblBeforeDocument"
        Me.lblBeforeDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBeforeDocument.Size = New System.Drawing.Size(105, 16)
        Me.lblBeforeDocument.TabIndex = 86
        Me.lblBeforeDocument.Text = "Document Name:"
        Me.lblBeforeDocument.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.Color.Transparent
        Me.Frame3.Controls.Add(Me.chkRunMacroAfter)
        Me.Frame3.Controls.Add(Me.txtAfterDocument)
        Me.Frame3.Controls.Add(Me.txtAfterModule)
        Me.Frame3.Controls.Add(Me.txtAfterMacro)
        Me.Frame3.Controls.Add(Me.lblAfterDocumentOptions)
        Me.Frame3.Controls.Add(Me.lblAfterDocument)
        Me.Frame3.Controls.Add(Me.lblAfterModule)
        Me.Frame3.Controls.Add(Me.lblAfterMacro)
        Me.Frame3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(13, 224)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(401, 145)
        Me.Frame3.TabIndex = 91
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "AFTER (runs script after activating the next page in series)"
        '
        'chkRunMacroAfter
        '
        Me.chkRunMacroAfter.BackColor = System.Drawing.Color.Transparent
        Me.chkRunMacroAfter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRunMacroAfter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRunMacroAfter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRunMacroAfter.Location = New System.Drawing.Point(24, 24)
        Me.chkRunMacroAfter.Name = "chkRunMacroAfter"
        Me.chkRunMacroAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRunMacroAfter.Size = New System.Drawing.Size(283, 17)
        Me.chkRunMacroAfter.TabIndex = 99
        Me.chkRunMacroAfter.Text = "Run script after drawing page"
        Me.chkRunMacroAfter.UseVisualStyleBackColor = False
        '
        'txtAfterDocument
        '
        Me.txtAfterDocument.AcceptsReturn = True
        Me.txtAfterDocument.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterDocument.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterDocument.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterDocument.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterDocument.Location = New System.Drawing.Point(128, 48)
        Me.txtAfterDocument.MaxLength = 0
        Me.txtAfterDocument.Name = "txtAfterDocument"
        Me.txtAfterDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterDocument.Size = New System.Drawing.Size(265, 20)
        Me.txtAfterDocument.TabIndex = 94
        '
        'txtAfterModule
        '
        Me.txtAfterModule.AcceptsReturn = True
        Me.txtAfterModule.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterModule.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterModule.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterModule.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterModule.Location = New System.Drawing.Point(128, 88)
        Me.txtAfterModule.MaxLength = 0
        Me.txtAfterModule.Name = "txtAfterModule"
        Me.txtAfterModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterModule.Size = New System.Drawing.Size(265, 20)
        Me.txtAfterModule.TabIndex = 93
        '
        'txtAfterMacro
        '
        Me.txtAfterMacro.AcceptsReturn = True
        Me.txtAfterMacro.BackColor = System.Drawing.SystemColors.Window
        Me.txtAfterMacro.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAfterMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAfterMacro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAfterMacro.Location = New System.Drawing.Point(128, 112)
        Me.txtAfterMacro.MaxLength = 0
        Me.txtAfterMacro.Name = "txtAfterMacro"
        Me.txtAfterMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAfterMacro.Size = New System.Drawing.Size(265, 20)
        Me.txtAfterMacro.TabIndex = 92
        '
        'lblAfterDocumentOptions
        '
        Me.lblAfterDocumentOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterDocumentOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterDocumentOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterDocumentOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterDocumentOptions.Location = New System.Drawing.Point(128, 70)
        Me.lblAfterDocumentOptions.Name = "lblAfterDocumentOptions"
        Me.lblAfterDocumentOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterDocumentOptions.Size = New System.Drawing.Size(233, 17)
        Me.lblAfterDocumentOptions.TabIndex = 101
        Me.lblAfterDocumentOptions.Text = "(Project, Normal or TemplateProject)"
        '
        'lblAfterDocument
        '
        Me.lblAfterDocument.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterDocument.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterDocument.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterDocument.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterDocument.Location = New System.Drawing.Point(16, 48)
        Me.lblAfterDocument.Name = "lblAfterDocument"
        Me.lblAfterDocument.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterDocument.Size = New System.Drawing.Size(105, 16)
        Me.lblAfterDocument.TabIndex = 97
        Me.lblAfterDocument.Text = "Document Name:"
        Me.lblAfterDocument.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAfterModule
        '
        Me.lblAfterModule.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterModule.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterModule.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterModule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterModule.Location = New System.Drawing.Point(16, 88)
        Me.lblAfterModule.Name = "lblAfterModule"
        Me.lblAfterModule.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterModule.Size = New System.Drawing.Size(105, 16)
        Me.lblAfterModule.TabIndex = 96
        Me.lblAfterModule.Text = "Module Name:"
        Me.lblAfterModule.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAfterMacro
        '
        Me.lblAfterMacro.BackColor = System.Drawing.Color.Transparent
        Me.lblAfterMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAfterMacro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfterMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAfterMacro.Location = New System.Drawing.Point(16, 112)
        Me.lblAfterMacro.Name = "lblAfterMacro"
        Me.lblAfterMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAfterMacro.Size = New System.Drawing.Size(105, 16)
        Me.lblAfterMacro.TabIndex = 95
        Me.lblAfterMacro.Text = "Script Name:"
        Me.lblAfterMacro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSampleMacro
        '
        Me.cmdSampleMacro.BackColor = System.Drawing.Color.Transparent
        Me.cmdSampleMacro.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSampleMacro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSampleMacro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSampleMacro.Location = New System.Drawing.Point(13, 375)
        Me.cmdSampleMacro.Name = "cmdSampleMacro"
        Me.cmdSampleMacro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSampleMacro.Size = New System.Drawing.Size(101, 23)
        Me.cmdSampleMacro.TabIndex = 102
        Me.cmdSampleMacro.Text = "Sample Script"
        Me.cmdSampleMacro.UseVisualStyleBackColor = False
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(8, 8)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(16, 16)
        Me.Image2.TabIndex = 21
        Me.Image2.TabStop = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(192, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(273, 25)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "(some properties override Data Frame properties.)"
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(25, 10)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(173, 25)
        Me.lblTitle.TabIndex = 22
        Me.lblTitle.Text = "Thematic Series Properties"
        '
        'ThematicSeriesPropertyPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.sstabSeriesProperties)
        Me.Name = "ThematicSeriesPropertyPage"
        Me.Size = New System.Drawing.Size(451, 479)
        Me.sstabSeriesProperties.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.fraBefore.ResumeLayout(False)
        Me.fraBefore.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#Region "Designer generated Controls"
    Public WithEvents sstabSeriesProperties As System.Windows.Forms.TabControl
    Public WithEvents TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tvwThemes As System.Windows.Forms.TreeView
    Public WithEvents cmdActivate As System.Windows.Forms.Button
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    Public WithEvents cmdProperties As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    Public WithEvents cmdNew As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblTitle2 As System.Windows.Forms.Label
    Public WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents chkMacroTypeVBA As System.Windows.Forms.CheckBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents lblSampleMacro As System.Windows.Forms.Label
    Public WithEvents fraBefore As System.Windows.Forms.GroupBox
    Public WithEvents chkRunMacroBefore As System.Windows.Forms.CheckBox
    Public WithEvents txtBeforeMacro As System.Windows.Forms.TextBox
    Public WithEvents txtBeforeModule As System.Windows.Forms.TextBox
    Public WithEvents txtBeforeDocument As System.Windows.Forms.TextBox
    Public WithEvents lblBeforeDocumentOptions As System.Windows.Forms.Label
    Public WithEvents lblBeforeMacro As System.Windows.Forms.Label
    Public WithEvents lblBeforeModule As System.Windows.Forms.Label
    Public WithEvents lblBeforeDocument As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents chkRunMacroAfter As System.Windows.Forms.CheckBox
    Public WithEvents txtAfterDocument As System.Windows.Forms.TextBox
    Public WithEvents txtAfterModule As System.Windows.Forms.TextBox
    Public WithEvents txtAfterMacro As System.Windows.Forms.TextBox
    Public WithEvents lblAfterDocumentOptions As System.Windows.Forms.Label
    Public WithEvents lblAfterDocument As System.Windows.Forms.Label
    Public WithEvents lblAfterModule As System.Windows.Forms.Label
    Public WithEvents lblAfterMacro As System.Windows.Forms.Label
    Public WithEvents cmdSampleMacro As System.Windows.Forms.Button
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
#End Region
End Class
