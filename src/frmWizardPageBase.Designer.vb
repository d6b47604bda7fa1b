<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizardPageBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizardPageBase))
        Me.panelSharedButtons = New System.Windows.Forms.Panel()
        Me.buttonPrevious = New System.Windows.Forms.Button()
        Me.buttonNext = New System.Windows.Forms.Button()
        Me.buttonHelp = New System.Windows.Forms.Button()
        Me.buttonExit = New System.Windows.Forms.Button()
        Me.labelTitle = New System.Windows.Forms.Label()
        Me.pictureCalranexLogo = New System.Windows.Forms.PictureBox()
        Me.panelSharedButtons.SuspendLayout()
        CType(Me.pictureCalranexLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelSharedButtons
        '
        Me.panelSharedButtons.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.panelSharedButtons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelSharedButtons.Controls.Add(Me.buttonPrevious)
        Me.panelSharedButtons.Controls.Add(Me.buttonNext)
        Me.panelSharedButtons.Controls.Add(Me.buttonHelp)
        Me.panelSharedButtons.Controls.Add(Me.buttonExit)
        Me.panelSharedButtons.Location = New System.Drawing.Point(-3, 404)
        Me.panelSharedButtons.Name = "panelSharedButtons"
        Me.panelSharedButtons.Size = New System.Drawing.Size(755, 56)
        Me.panelSharedButtons.TabIndex = 4
        '
        'buttonPrevious
        '
        Me.buttonPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonPrevious.Image = My.Resources.Resources.left_2_arrow_24
        Me.buttonPrevious.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.buttonPrevious.Location = New System.Drawing.Point(282, 10)
        Me.buttonPrevious.Name = "buttonPrevious"
        Me.buttonPrevious.Size = New System.Drawing.Size(101, 30)
        Me.buttonPrevious.TabIndex = 1
        Me.buttonPrevious.Text = " &Prev"
        Me.buttonPrevious.UseVisualStyleBackColor = True
        '
        'buttonNext
        '
        Me.buttonNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonNext.Image = My.Resources.Resources.arrow_24
        Me.buttonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonNext.Location = New System.Drawing.Point(389, 10)
        Me.buttonNext.Name = "buttonNext"
        Me.buttonNext.Size = New System.Drawing.Size(101, 30)
        Me.buttonNext.TabIndex = 2
        Me.buttonNext.Text = "&Next"
        Me.buttonNext.UseVisualStyleBackColor = True
        '
        'buttonHelp
        '
        Me.buttonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonHelp.Image = My.Resources.Resources.help_24
        Me.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonHelp.Location = New System.Drawing.Point(533, 10)
        Me.buttonHelp.Name = "buttonHelp"
        Me.buttonHelp.Size = New System.Drawing.Size(101, 30)
        Me.buttonHelp.TabIndex = 3
        Me.buttonHelp.Text = "&Help"
        Me.buttonHelp.UseVisualStyleBackColor = True
        '
        'buttonExit
        '
        Me.buttonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonExit.Image = My.Resources.Resources.door_back_24
        Me.buttonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonExit.Location = New System.Drawing.Point(640, 10)
        Me.buttonExit.Name = "buttonExit"
        Me.buttonExit.Size = New System.Drawing.Size(101, 30)
        Me.buttonExit.TabIndex = 4
        Me.buttonExit.Text = "E&xit"
        Me.buttonExit.UseVisualStyleBackColor = True
        '
        'labelTitle
        '
        Me.labelTitle.AutoSize = True
        Me.labelTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelTitle.Location = New System.Drawing.Point(14, 61)
        Me.labelTitle.Name = "labelTitle"
        Me.labelTitle.Size = New System.Drawing.Size(104, 24)
        Me.labelTitle.TabIndex = 6
        Me.labelTitle.Text = "Page Title"
        '
        'pictureCalranexLogo
        '
        Me.pictureCalranexLogo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pictureCalranexLogo.Image = My.Resources.Resources.Calranex_Logo
        Me.pictureCalranexLogo.Location = New System.Drawing.Point(660, 0)
        Me.pictureCalranexLogo.Name = "pictureCalranexLogo"
        Me.pictureCalranexLogo.Size = New System.Drawing.Size(92, 52)
        Me.pictureCalranexLogo.TabIndex = 7
        Me.pictureCalranexLogo.TabStop = False
        '
        'frmWizardPageBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(750, 457)
        Me.Controls.Add(Me.pictureCalranexLogo)
        Me.Controls.Add(Me.labelTitle)
        Me.Controls.Add(Me.panelSharedButtons)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(660, 440)
        Me.Name = "frmWizardPageBase"
        Me.Text = "Unity Connection Distribution List Builder"
        Me.panelSharedButtons.ResumeLayout(False)
        CType(Me.pictureCalranexLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panelSharedButtons As System.Windows.Forms.Panel
    Friend WithEvents buttonPrevious As System.Windows.Forms.Button
    Friend WithEvents buttonNext As System.Windows.Forms.Button
    Friend WithEvents buttonHelp As System.Windows.Forms.Button
    Friend WithEvents buttonExit As System.Windows.Forms.Button
    Friend WithEvents labelTitle As System.Windows.Forms.Label
    Friend WithEvents pictureCalranexLogo As System.Windows.Forms.PictureBox
End Class
