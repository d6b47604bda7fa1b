<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page1_MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page1_MainForm))
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.buttonAbout = New System.Windows.Forms.Button
        Me.buttonPrevious = New System.Windows.Forms.Button
        Me.buttonNext = New System.Windows.Forms.Button
        Me.buttonHelp = New System.Windows.Forms.Button
        Me.buttonExit = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtUserCount = New System.Windows.Forms.Label
        Me.txtGroupCount = New System.Windows.Forms.Label
        Me.lblUserCount = New System.Windows.Forms.Label
        Me.lblGroupCount = New System.Windows.Forms.Label
        Me.buttonOpenBackupFile = New System.Windows.Forms.Button
        Me.textCUEBackupFilePath = New System.Windows.Forms.TextBox
        Me.textDescription = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.groupTemplateSelection = New System.Windows.Forms.GroupBox
        Me.cmbUserTemplate = New System.Windows.Forms.ComboBox
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupTemplateSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 412)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.buttonAbout)
        Me.Panel1.Controls.Add(Me.buttonPrevious)
        Me.Panel1.Controls.Add(Me.buttonNext)
        Me.Panel1.Controls.Add(Me.buttonHelp)
        Me.Panel1.Controls.Add(Me.buttonExit)
        Me.Panel1.Location = New System.Drawing.Point(-2, 360)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(718, 53)
        Me.Panel1.TabIndex = 3
        '
        'buttonAbout
        '
        Me.buttonAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonAbout.Image = My.Resources.Resources.info_24
        Me.buttonAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAbout.Location = New System.Drawing.Point(72, 10)
        Me.buttonAbout.Name = "buttonAbout"
        Me.buttonAbout.Size = New System.Drawing.Size(101, 30)
        Me.buttonAbout.TabIndex = 4
        Me.buttonAbout.Text = "&About"
        Me.buttonAbout.UseVisualStyleBackColor = True
        '
        'buttonPrevious
        '
        Me.buttonPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonPrevious.Enabled = False
        Me.buttonPrevious.Image = My.Resources.Resources.left_2_arrow_24
        Me.buttonPrevious.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.buttonPrevious.Location = New System.Drawing.Point(245, 10)
        Me.buttonPrevious.Name = "buttonPrevious"
        Me.buttonPrevious.Size = New System.Drawing.Size(101, 30)
        Me.buttonPrevious.TabIndex = 3
        Me.buttonPrevious.Text = " &Prev"
        Me.buttonPrevious.UseVisualStyleBackColor = True
        '
        'buttonNext
        '
        Me.buttonNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonNext.Image = My.Resources.Resources.arrow_24
        Me.buttonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonNext.Location = New System.Drawing.Point(352, 10)
        Me.buttonNext.Name = "buttonNext"
        Me.buttonNext.Size = New System.Drawing.Size(101, 30)
        Me.buttonNext.TabIndex = 1
        Me.buttonNext.Text = "&Next"
        Me.buttonNext.UseVisualStyleBackColor = True
        '
        'buttonHelp
        '
        Me.buttonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonHelp.Image = My.Resources.Resources.help_24
        Me.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonHelp.Location = New System.Drawing.Point(496, 10)
        Me.buttonHelp.Name = "buttonHelp"
        Me.buttonHelp.Size = New System.Drawing.Size(101, 30)
        Me.buttonHelp.TabIndex = 2
        Me.buttonHelp.Text = "&Help"
        Me.buttonHelp.UseVisualStyleBackColor = True
        '
        'buttonExit
        '
        Me.buttonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonExit.Image = My.Resources.Resources.door_back_24
        Me.buttonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonExit.Location = New System.Drawing.Point(603, 10)
        Me.buttonExit.Name = "buttonExit"
        Me.buttonExit.Size = New System.Drawing.Size(101, 30)
        Me.buttonExit.TabIndex = 3
        Me.buttonExit.Text = "E&xit"
        Me.buttonExit.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(159, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(425, 20)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Welcome to the Unity Connection CUE Import Utility"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtUserCount)
        Me.GroupBox1.Controls.Add(Me.txtGroupCount)
        Me.GroupBox1.Controls.Add(Me.lblUserCount)
        Me.GroupBox1.Controls.Add(Me.lblGroupCount)
        Me.GroupBox1.Controls.Add(Me.buttonOpenBackupFile)
        Me.GroupBox1.Controls.Add(Me.textCUEBackupFilePath)
        Me.GroupBox1.Location = New System.Drawing.Point(163, 181)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(538, 86)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the Core_1.backup file from the CUE backup to restore from"
        '
        'txtUserCount
        '
        Me.txtUserCount.AutoSize = True
        Me.txtUserCount.Location = New System.Drawing.Point(84, 64)
        Me.txtUserCount.Name = "txtUserCount"
        Me.txtUserCount.Size = New System.Drawing.Size(13, 13)
        Me.txtUserCount.TabIndex = 28
        Me.txtUserCount.Text = "0"
        '
        'txtGroupCount
        '
        Me.txtGroupCount.AutoSize = True
        Me.txtGroupCount.Location = New System.Drawing.Point(84, 42)
        Me.txtGroupCount.Name = "txtGroupCount"
        Me.txtGroupCount.Size = New System.Drawing.Size(13, 13)
        Me.txtGroupCount.TabIndex = 27
        Me.txtGroupCount.Text = "0"
        '
        'lblUserCount
        '
        Me.lblUserCount.AutoSize = True
        Me.lblUserCount.Location = New System.Drawing.Point(13, 64)
        Me.lblUserCount.Name = "lblUserCount"
        Me.lblUserCount.Size = New System.Drawing.Size(65, 13)
        Me.lblUserCount.TabIndex = 26
        Me.lblUserCount.Text = "User count="
        '
        'lblGroupCount
        '
        Me.lblGroupCount.AutoSize = True
        Me.lblGroupCount.Location = New System.Drawing.Point(6, 42)
        Me.lblGroupCount.Name = "lblGroupCount"
        Me.lblGroupCount.Size = New System.Drawing.Size(72, 13)
        Me.lblGroupCount.TabIndex = 25
        Me.lblGroupCount.Text = "Group count="
        '
        'buttonOpenBackupFile
        '
        Me.buttonOpenBackupFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOpenBackupFile.Image = My.Resources.Resources.binoculares_24
        Me.buttonOpenBackupFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonOpenBackupFile.Location = New System.Drawing.Point(432, 13)
        Me.buttonOpenBackupFile.Name = "buttonOpenBackupFile"
        Me.buttonOpenBackupFile.Size = New System.Drawing.Size(100, 30)
        Me.buttonOpenBackupFile.TabIndex = 24
        Me.buttonOpenBackupFile.Text = "&Browse"
        Me.buttonOpenBackupFile.UseVisualStyleBackColor = True
        '
        'textCUEBackupFilePath
        '
        Me.textCUEBackupFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textCUEBackupFilePath.Location = New System.Drawing.Point(6, 19)
        Me.textCUEBackupFilePath.Name = "textCUEBackupFilePath"
        Me.textCUEBackupFilePath.ReadOnly = True
        Me.textCUEBackupFilePath.Size = New System.Drawing.Size(420, 20)
        Me.textCUEBackupFilePath.TabIndex = 23
        '
        'textDescription
        '
        Me.textDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textDescription.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.textDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textDescription.Location = New System.Drawing.Point(163, 33)
        Me.textDescription.Multiline = True
        Me.textDescription.Name = "textDescription"
        Me.textDescription.Size = New System.Drawing.Size(538, 71)
        Me.textDescription.TabIndex = 7
        Me.textDescription.Text = resources.GetString("textDescription.Text")
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(163, 110)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(538, 48)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = My.Resources.Resources.CiscoMain
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(146, 377)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "backup"
        '
        'groupTemplateSelection
        '
        Me.groupTemplateSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupTemplateSelection.Controls.Add(Me.cmbUserTemplate)
        Me.groupTemplateSelection.Location = New System.Drawing.Point(163, 271)
        Me.groupTemplateSelection.Name = "groupTemplateSelection"
        Me.groupTemplateSelection.Size = New System.Drawing.Size(539, 73)
        Me.groupTemplateSelection.TabIndex = 9
        Me.groupTemplateSelection.TabStop = False
        Me.groupTemplateSelection.Text = "Select a template for new user creation"
        '
        'cmbUserTemplate
        '
        Me.cmbUserTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUserTemplate.FormattingEnabled = True
        Me.cmbUserTemplate.Location = New System.Drawing.Point(6, 29)
        Me.cmbUserTemplate.Name = "cmbUserTemplate"
        Me.cmbUserTemplate.Size = New System.Drawing.Size(526, 21)
        Me.cmbUserTemplate.TabIndex = 0
        '
        'Page1_MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(713, 412)
        Me.Controls.Add(Me.groupTemplateSelection)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.textDescription)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Splitter1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(660, 440)
        Me.Name = "Page1_MainForm"
        Me.Text = "Unity Connection CUE Import Utility"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupTemplateSelection.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buttonExit As System.Windows.Forms.Button
    Friend WithEvents buttonPrevious As System.Windows.Forms.Button
    Friend WithEvents buttonNext As System.Windows.Forms.Button
    Friend WithEvents buttonHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents buttonAbout As System.Windows.Forms.Button
    Friend WithEvents textDescription As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents textCUEBackupFilePath As System.Windows.Forms.TextBox
    Friend WithEvents buttonOpenBackupFile As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtUserCount As System.Windows.Forms.Label
    Friend WithEvents txtGroupCount As System.Windows.Forms.Label
    Friend WithEvents lblUserCount As System.Windows.Forms.Label
    Friend WithEvents lblGroupCount As System.Windows.Forms.Label
    Friend WithEvents groupTemplateSelection As System.Windows.Forms.GroupBox
    Friend WithEvents cmbUserTemplate As System.Windows.Forms.ComboBox

End Class
