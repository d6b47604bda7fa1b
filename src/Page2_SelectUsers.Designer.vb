<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page2_SelectUsers
    Inherits CUEImport.frmWizardPageBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("alias")
        Dim UltraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("NewAlias")
        Dim UltraDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("firstname")
        Dim UltraDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("lastname")
        Dim UltraDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("dtmfaccessid")
        Dim UltraDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("NewDTMFAccessID")
        Dim UltraDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("displayname")
        Dim UltraDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Conflicts")
        Me.gridSubscribers = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.checkSelectAll = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.DataSourceCSV = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.BackgroundWorker1 = New CUEImport.ExtendedBackgroundWorker
        Me.lblUsersInGrid = New System.Windows.Forms.Label
        Me.ExportToCsv = New System.Windows.Forms.Button
        Me.ImportFromCSV = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        CType(Me.gridSubscribers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridSubscribers
        '
        Me.gridSubscribers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridSubscribers.DisplayLayout.Appearance = Appearance2
        Me.gridSubscribers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridSubscribers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.BorderColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.GroupByBox.Appearance = Appearance3
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridSubscribers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4
        Me.gridSubscribers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance5.BackColor2 = System.Drawing.SystemColors.Control
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridSubscribers.DisplayLayout.GroupByBox.PromptAppearance = Appearance5
        Me.gridSubscribers.DisplayLayout.MaxColScrollRegions = 1
        Me.gridSubscribers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance1.BorderColor = System.Drawing.Color.Silver
        Appearance1.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridSubscribers.DisplayLayout.Override.ActiveCellAppearance = Appearance1
        Appearance12.BackColor = System.Drawing.SystemColors.Highlight
        Appearance12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridSubscribers.DisplayLayout.Override.ActiveRowAppearance = Appearance12
        Me.gridSubscribers.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridSubscribers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridSubscribers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridSubscribers.DisplayLayout.Override.CellAppearance = Appearance10
        Me.gridSubscribers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridSubscribers.DisplayLayout.Override.CellPadding = 0
        Appearance8.BackColor = System.Drawing.SystemColors.Control
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.Override.GroupByRowAppearance = Appearance8
        Appearance9.TextHAlignAsString = "Left"
        Me.gridSubscribers.DisplayLayout.Override.HeaderAppearance = Appearance9
        Me.gridSubscribers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridSubscribers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.gridSubscribers.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.gridSubscribers.DisplayLayout.Override.RowAppearance = Appearance11
        Me.gridSubscribers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridSubscribers.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridSubscribers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance7
        Me.gridSubscribers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridSubscribers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridSubscribers.Location = New System.Drawing.Point(12, 121)
        Me.gridSubscribers.Name = "gridSubscribers"
        Me.gridSubscribers.Size = New System.Drawing.Size(719, 276)
        Me.gridSubscribers.TabIndex = 39
        Me.gridSubscribers.Text = "UltraGrid1"
        '
        'checkSelectAll
        '
        Me.checkSelectAll.AutoSize = True
        Me.checkSelectAll.Location = New System.Drawing.Point(239, 66)
        Me.checkSelectAll.Name = "checkSelectAll"
        Me.checkSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.checkSelectAll.TabIndex = 40
        Me.checkSelectAll.UseVisualStyleBackColor = True
        Me.checkSelectAll.Visible = False
        '
        'DataSourceCSV
        '
        Me.DataSourceCSV.AllowAdd = False
        Me.DataSourceCSV.AllowDelete = False
        Me.DataSourceCSV.Band.AllowAdd = Infragistics.Win.DefaultableBoolean.[False]
        Me.DataSourceCSV.Band.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn1.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn3.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn4.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn5.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn7.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn8.ReadOnly = Infragistics.Win.DefaultableBoolean.[False]
        Me.DataSourceCSV.Band.Columns.AddRange(New Object() {UltraDataColumn1, UltraDataColumn2, UltraDataColumn3, UltraDataColumn4, UltraDataColumn5, UltraDataColumn6, UltraDataColumn7, UltraDataColumn8})
        '
        'lblUsersInGrid
        '
        Me.lblUsersInGrid.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblUsersInGrid.AutoSize = True
        Me.lblUsersInGrid.Location = New System.Drawing.Point(15, 388)
        Me.lblUsersInGrid.Name = "lblUsersInGrid"
        Me.lblUsersInGrid.Size = New System.Drawing.Size(77, 13)
        Me.lblUsersInGrid.TabIndex = 45
        Me.lblUsersInGrid.Text = "Users in grid: 0"
        '
        'ExportToCsv
        '
        Me.ExportToCsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportToCsv.Image = My.Resources.Resources.export_database_24
        Me.ExportToCsv.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ExportToCsv.Location = New System.Drawing.Point(601, 83)
        Me.ExportToCsv.Name = "ExportToCsv"
        Me.ExportToCsv.Size = New System.Drawing.Size(130, 32)
        Me.ExportToCsv.TabIndex = 46
        Me.ExportToCsv.Text = "&Export to CSV"
        Me.ExportToCsv.UseVisualStyleBackColor = True
        '
        'ImportFromCSV
        '
        Me.ImportFromCSV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportFromCSV.Image = My.Resources.Resources.database_import_24
        Me.ImportFromCSV.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ImportFromCSV.Location = New System.Drawing.Point(462, 83)
        Me.ImportFromCSV.Name = "ImportFromCSV"
        Me.ImportFromCSV.Size = New System.Drawing.Size(133, 32)
        Me.ImportFromCSV.TabIndex = 47
        Me.ImportFromCSV.Text = "&Import From CSV"
        Me.ImportFromCSV.UseVisualStyleBackColor = True
        '
        'Page2_SelectUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(743, 456)
        Me.Controls.Add(Me.ImportFromCSV)
        Me.Controls.Add(Me.ExportToCsv)
        Me.Controls.Add(Me.lblUsersInGrid)
        Me.Controls.Add(Me.checkSelectAll)
        Me.Controls.Add(Me.gridSubscribers)
        Me.Name = "Page2_SelectUsers"
        Me.Text = "Unity Connection CUE Import Utility"
        Me.Controls.SetChildIndex(Me.gridSubscribers, 0)
        Me.Controls.SetChildIndex(Me.checkSelectAll, 0)
        Me.Controls.SetChildIndex(Me.lblUsersInGrid, 0)
        Me.Controls.SetChildIndex(Me.ExportToCsv, 0)
        Me.Controls.SetChildIndex(Me.ImportFromCSV, 0)
        CType(Me.gridSubscribers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gridSubscribers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents checkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataSourceCSV As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents BackgroundWorker1 As CUEImport.ExtendedBackgroundWorker
    Friend WithEvents lblUsersInGrid As System.Windows.Forms.Label
    Friend WithEvents ExportToCsv As System.Windows.Forms.Button
    Friend WithEvents ImportFromCSV As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
