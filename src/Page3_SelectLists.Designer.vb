<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page3_SelectLists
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
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("alias")
        Dim UltraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("dtmfaccessid")
        Dim UltraDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("displayname")
        Dim UltraDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("objectid")
        Dim UltraDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("locationobjectid")
        Me.gridLists = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.myDataSet = New System.Data.DataSet
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.DataSourceCSV = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.BackgroundWorker1 = New CUEImport.ExtendedBackgroundWorker
        Me.lblUsersInGrid = New System.Windows.Forms.Label
        Me.checkSelectAll = New System.Windows.Forms.CheckBox
        CType(Me.gridLists, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridLists
        '
        Me.gridLists.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridLists.DisplayLayout.Appearance = Appearance1
        Me.gridLists.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridLists.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.gridLists.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridLists.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.gridLists.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridLists.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.gridLists.DisplayLayout.MaxColScrollRegions = 1
        Me.gridLists.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridLists.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridLists.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.gridLists.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Me.gridLists.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridLists.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.gridLists.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridLists.DisplayLayout.Override.CellAppearance = Appearance8
        Me.gridLists.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridLists.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.gridLists.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.gridLists.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.gridLists.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridLists.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.gridLists.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.gridLists.DisplayLayout.Override.RowAppearance = Appearance11
        Me.gridLists.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Me.gridLists.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridLists.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.gridLists.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridLists.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridLists.Location = New System.Drawing.Point(12, 88)
        Me.gridLists.Name = "gridLists"
        Me.gridLists.Size = New System.Drawing.Size(719, 309)
        Me.gridLists.TabIndex = 39
        Me.gridLists.Text = "UltraGrid1"
        '
        'myDataSet
        '
        Me.myDataSet.DataSetName = "NewDataSet"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'DataSourceCSV
        '
        Me.DataSourceCSV.AllowAdd = False
        Me.DataSourceCSV.AllowDelete = False
        Me.DataSourceCSV.Band.AllowAdd = Infragistics.Win.DefaultableBoolean.False
        Me.DataSourceCSV.Band.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        UltraDataColumn1.ReadOnly = Infragistics.Win.DefaultableBoolean.True
        UltraDataColumn2.ReadOnly = Infragistics.Win.DefaultableBoolean.True
        UltraDataColumn3.ReadOnly = Infragistics.Win.DefaultableBoolean.True
        UltraDataColumn4.ReadOnly = Infragistics.Win.DefaultableBoolean.True
        UltraDataColumn5.ReadOnly = Infragistics.Win.DefaultableBoolean.True
        Me.DataSourceCSV.Band.Columns.AddRange(New Object() {UltraDataColumn1, UltraDataColumn2, UltraDataColumn3, UltraDataColumn4, UltraDataColumn5})
        '
        'BackgroundWorker1
        '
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
        'checkSelectAll
        '
        Me.checkSelectAll.AutoSize = True
        Me.checkSelectAll.Location = New System.Drawing.Point(150, 61)
        Me.checkSelectAll.Name = "checkSelectAll"
        Me.checkSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.checkSelectAll.TabIndex = 46
        Me.checkSelectAll.UseVisualStyleBackColor = True
        Me.checkSelectAll.Visible = False
        '
        'Page3_SelectLists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(743, 456)
        Me.Controls.Add(Me.checkSelectAll)
        Me.Controls.Add(Me.lblUsersInGrid)
        Me.Controls.Add(Me.gridLists)
        Me.Name = "Page3_SelectLists"
        Me.Text = "Unity Connection CUE Import Utility"
        Me.Controls.SetChildIndex(Me.gridLists, 0)
        Me.Controls.SetChildIndex(Me.lblUsersInGrid, 0)
        Me.Controls.SetChildIndex(Me.checkSelectAll, 0)
        CType(Me.gridLists, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gridLists As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataSourceCSV As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents myDataSet As System.Data.DataSet
    Friend WithEvents BackgroundWorker1 As CUEImport.ExtendedBackgroundWorker
    Friend WithEvents lblUsersInGrid As System.Windows.Forms.Label
    Friend WithEvents checkSelectAll As System.Windows.Forms.CheckBox
End Class
