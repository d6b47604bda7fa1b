<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchForPartition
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchForPartition))
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.gridPartition = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.buttonFind = New System.Windows.Forms.Button
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.textSearchString = New System.Windows.Forms.TextBox
        Me.comboSearchAs = New System.Windows.Forms.ComboBox
        Me.buttonOK = New System.Windows.Forms.Button
        CType(Me.gridPartition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridPartition
        '
        Me.gridPartition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridPartition.DisplayLayout.Appearance = Appearance2
        Me.gridPartition.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Appearance3.FontData.BoldAsString = "True"
        Appearance3.FontData.ItalicAsString = "True"
        UltraGridBand1.Header.Appearance = Appearance3
        Me.gridPartition.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.gridPartition.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.FontData.ItalicAsString = "True"
        Me.gridPartition.DisplayLayout.CaptionAppearance = Appearance1
        Me.gridPartition.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance9.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.gridPartition.DisplayLayout.GroupByBox.Appearance = Appearance9
        Appearance10.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridPartition.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance10
        Me.gridPartition.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance17.BackColor2 = System.Drawing.SystemColors.Control
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance17.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridPartition.DisplayLayout.GroupByBox.PromptAppearance = Appearance17
        Me.gridPartition.DisplayLayout.MaxColScrollRegions = 1
        Me.gridPartition.DisplayLayout.MaxRowScrollRegions = 1
        Appearance24.BorderColor = System.Drawing.Color.Silver
        Appearance24.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridPartition.DisplayLayout.Override.ActiveCellAppearance = Appearance24
        Appearance20.BackColor = System.Drawing.SystemColors.Highlight
        Appearance20.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridPartition.DisplayLayout.Override.ActiveRowAppearance = Appearance20
        Me.gridPartition.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.gridPartition.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.gridPartition.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free
        Me.gridPartition.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        Me.gridPartition.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.gridPartition.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False
        Me.gridPartition.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.gridPartition.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridPartition.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.gridPartition.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Appearance23.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridPartition.DisplayLayout.Override.CellAppearance = Appearance23
        Me.gridPartition.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridPartition.DisplayLayout.Override.CellPadding = 0
        Me.gridPartition.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance7.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.BorderColor = System.Drawing.SystemColors.Window
        Me.gridPartition.DisplayLayout.Override.GroupByRowAppearance = Appearance7
        Appearance11.TextHAlignAsString = "Left"
        Me.gridPartition.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.gridPartition.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridPartition.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.gridPartition.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.BorderColor = System.Drawing.Color.Silver
        Me.gridPartition.DisplayLayout.Override.RowAppearance = Appearance12
        Me.gridPartition.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.gridPartition.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Me.gridPartition.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.gridPartition.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.gridPartition.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.gridPartition.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsOnly
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridPartition.DisplayLayout.Override.TemplateAddRowAppearance = Appearance8
        Me.gridPartition.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridPartition.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridPartition.Location = New System.Drawing.Point(12, 77)
        Me.gridPartition.Name = "gridPartition"
        Me.gridPartition.Size = New System.Drawing.Size(688, 280)
        Me.gridPartition.TabIndex = 27
        Me.gridPartition.Text = "UltraGrid1"
        '
        'buttonFind
        '
        Me.buttonFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonFind.Image = My.Resources.Resources.binoculares_24
        Me.buttonFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonFind.Location = New System.Drawing.Point(388, 28)
        Me.buttonFind.Name = "buttonFind"
        Me.buttonFind.Size = New System.Drawing.Size(100, 30)
        Me.buttonFind.TabIndex = 24
        Me.buttonFind.Text = "&Search"
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Image = My.Resources.Resources.x_24
        Me.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonCancel.Location = New System.Drawing.Point(600, 28)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(100, 30)
        Me.buttonCancel.TabIndex = 26
        Me.buttonCancel.Text = "&Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.textSearchString)
        Me.GroupBox1.Controls.Add(Me.comboSearchAs)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 47)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Partition Display Name (blank string returns all)"
        '
        'textSearchString
        '
        Me.textSearchString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textSearchString.Location = New System.Drawing.Point(86, 19)
        Me.textSearchString.MaxLength = 20
        Me.textSearchString.Name = "textSearchString"
        Me.textSearchString.Size = New System.Drawing.Size(267, 20)
        Me.textSearchString.TabIndex = 3
        '
        'comboSearchAs
        '
        Me.comboSearchAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSearchAs.FormattingEnabled = True
        Me.comboSearchAs.Items.AddRange(New Object() {"Starts with", "Contains", "Is Exactly"})
        Me.comboSearchAs.Location = New System.Drawing.Point(6, 18)
        Me.comboSearchAs.Name = "comboSearchAs"
        Me.comboSearchAs.Size = New System.Drawing.Size(74, 21)
        Me.comboSearchAs.TabIndex = 2
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Image = My.Resources.Resources.ok_24
        Me.buttonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonOK.Location = New System.Drawing.Point(494, 28)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(100, 30)
        Me.buttonOK.TabIndex = 25
        Me.buttonOK.Text = "&OK"
        '
        'frmSearchForPartition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 373)
        Me.Controls.Add(Me.gridPartition)
        Me.Controls.Add(Me.buttonFind)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.buttonOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(720, 400)
        Me.Name = "frmSearchForPartition"
        Me.Text = "Search for Partition"
        CType(Me.gridPartition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gridPartition As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents buttonFind As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents textSearchString As System.Windows.Forms.TextBox
    Friend WithEvents comboSearchAs As System.Windows.Forms.ComboBox
    Friend WithEvents buttonOK As System.Windows.Forms.Button
End Class
