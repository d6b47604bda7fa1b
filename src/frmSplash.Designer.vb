<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.textDescription = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.buttonCancel.Location = New System.Drawing.Point(37, 58)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(116, 24)
        Me.buttonCancel.TabIndex = 3
        Me.buttonCancel.Text = "&Cancel Operation"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'textDescription
        '
        Me.textDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textDescription.Location = New System.Drawing.Point(12, 12)
        Me.textDescription.Multiline = True
        Me.textDescription.Name = "textDescription"
        Me.textDescription.ReadOnly = True
        Me.textDescription.Size = New System.Drawing.Size(189, 46)
        Me.textDescription.TabIndex = 2
        Me.textDescription.TabStop = False
        Me.textDescription.Text = "Fetching data from remote Connection server directory, please wait..."
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(217, 105)
        Me.ControlBox = False
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.textDescription)
        Me.Name = "frmSplash"
        Me.Text = "Working..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents textDescription As System.Windows.Forms.TextBox
End Class
