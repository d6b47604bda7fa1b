<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchForCOS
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
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraGridBand1 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchForCOS))
        Me.textSearchString = New System.Windows.Forms.TextBox
        Me.gridCOS = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.buttonFind = New System.Windows.Forms.Button
        Me.buttonCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.comboSearchAs = New System.Windows.Forms.ComboBox
        Me.buttonOK = New System.Windows.Forms.Button
        CType(Me.gridCOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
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
        'gridCOS
        '
        Me.gridCOS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridCOS.DisplayLayout.Appearance = Appearance5
        Me.gridCOS.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
        Appearance1.FontData.BoldAsString = "True"
        Appearance1.FontData.ItalicAsString = "True"
        UltraGridBand1.Header.Appearance = Appearance1
        Me.gridCOS.DisplayLayout.BandsSerializer.Add(UltraGridBand1)
        Me.gridCOS.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance2.FontData.BoldAsString = "True"
        Appearance2.FontData.ItalicAsString = "True"
        Me.gridCOS.DisplayLayout.CaptionAppearance = Appearance2
        Me.gridCOS.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.gridCOS.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridCOS.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.gridCOS.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance7.BackColor2 = System.Drawing.SystemColors.Control
        Appearance7.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridCOS.DisplayLayout.GroupByBox.PromptAppearance = Appearance7
        Me.gridCOS.DisplayLayout.MaxColScrollRegions = 1
        Me.gridCOS.DisplayLayout.MaxRowScrollRegions = 1
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Appearance11.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridCOS.DisplayLayout.Override.ActiveCellAppearance = Appearance11
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridCOS.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.gridCOS.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.gridCOS.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinBand
        Me.gridCOS.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized
        Me.gridCOS.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridCOS.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridCOS.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.[False]
        Me.gridCOS.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridCOS.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridCOS.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.gridCOS.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance6.BorderColor = System.Drawing.Color.Silver
        Appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridCOS.DisplayLayout.Override.CellAppearance = Appearance6
        Me.gridCOS.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridCOS.DisplayLayout.Override.CellPadding = 0
        Me.gridCOS.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn
        Appearance10.BackColor = System.Drawing.SystemColors.Control
        Appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance10.BorderColor = System.Drawing.SystemColors.Window
        Me.gridCOS.DisplayLayout.Override.GroupByRowAppearance = Appearance10
        Appearance9.TextHAlignAsString = "Left"
        Me.gridCOS.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.gridCOS.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle
        Me.gridCOS.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.gridCOS.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.Color.Silver
        Me.gridCOS.DisplayLayout.Override.RowAppearance = Appearance13
        Me.gridCOS.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridCOS.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed
        Me.gridCOS.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.gridCOS.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.gridCOS.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Me.gridCOS.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.None
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Appearance14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridCOS.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14
        Me.gridCOS.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridCOS.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridCOS.Location = New System.Drawing.Point(12, 74)
        Me.gridCOS.Name = "gridCOS"
        Me.gridCOS.Size = New System.Drawing.Size(688, 280)
        Me.gridCOS.TabIndex = 22
        Me.gridCOS.Text = "UltraGrid1"
        '
        'buttonFind
        '
        Me.buttonFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonFind.Image = Global.CUEImport.My.Resources.Resources.binoculares_24
        Me.buttonFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonFind.Location = New System.Drawing.Point(388, 25)
        Me.buttonFind.Name = "buttonFind"
        Me.buttonFind.Size = New System.Drawing.Size(100, 30)
        Me.buttonFind.TabIndex = 19
        Me.buttonFind.Text = "&Search"
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Image = Global.CUEImport.My.Resources.Resources.x_24
        Me.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonCancel.Location = New System.Drawing.Point(600, 25)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(100, 30)
        Me.buttonCancel.TabIndex = 21
        Me.buttonCancel.Text = "&Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.textSearchString)
        Me.GroupBox1.Controls.Add(Me.comboSearchAs)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 47)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "COS Display Name (blank string returns all)"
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
        Me.buttonOK.Image = Global.CUEImport.My.Resources.Resources.ok_24
        Me.buttonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonOK.Location = New System.Drawing.Point(494, 25)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(100, 30)
        Me.buttonOK.TabIndex = 20
        Me.buttonOK.Text = "&OK"
        '
        'frmSearchForCOS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 373)
        Me.Controls.Add(Me.gridCOS)
        Me.Controls.Add(Me.buttonFind)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.buttonOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(720, 400)
        Me.Name = "frmSearchForCOS"
        Me.Text = "Search for Class of Service"
        CType(Me.gridCOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents textSearchString As System.Windows.Forms.TextBox
    Friend WithEvents gridCOS As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents buttonFind As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents comboSearchAs As System.Windows.Forms.ComboBox
End Class
