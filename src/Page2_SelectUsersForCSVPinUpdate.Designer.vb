<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page2_SelectUsersForCSVPinUpdate
    Inherits BulkPWEdit.frmWizardPageBase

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
        Me.components = New System.ComponentModel.Container()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim UltraDataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("alias")
        Dim UltraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("firstname")
        Dim UltraDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("lastname")
        Dim UltraDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("dtmfaccessid")
        Dim UltraDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("displayname")
        Dim UltraDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("objectid")
        Dim UltraDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("callhandlerobjectid")
        Dim UltraDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("PIN")
        Dim UltraDataColumn9 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("Password")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page2_SelectUsersForCSVPinUpdate))
        Me.buttonSelect = New System.Windows.Forms.Button()
        Me.textCSVFilePath = New System.Windows.Forms.TextBox()
        Me.gridSubscribers = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.myDataSet = New System.Data.DataSet()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataSourceCSV = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.BackgroundWorker1 = New BulkPWEdit.ExtendedBackgroundWorker()
        Me.lblUsersInGrid = New System.Windows.Forms.Label()
        Me.labelSelectCSV = New System.Windows.Forms.Label()
        Me.checkSelectAll = New System.Windows.Forms.CheckBox()
        CType(Me.gridSubscribers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonSelect
        '
        Me.buttonSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonSelect.Image = My.Resources.Resources.folder_32
        Me.buttonSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonSelect.Location = New System.Drawing.Point(630, 86)
        Me.buttonSelect.Name = "buttonSelect"
        Me.buttonSelect.Size = New System.Drawing.Size(100, 30)
        Me.buttonSelect.TabIndex = 37
        Me.buttonSelect.Text = "&Browse   "
        Me.buttonSelect.UseVisualStyleBackColor = True
        '
        'textCSVFilePath
        '
        Me.textCSVFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textCSVFilePath.Location = New System.Drawing.Point(100, 92)
        Me.textCSVFilePath.MaxLength = 120
        Me.textCSVFilePath.Name = "textCSVFilePath"
        Me.textCSVFilePath.Size = New System.Drawing.Size(524, 20)
        Me.textCSVFilePath.TabIndex = 36
        '
        'gridSubscribers
        '
        Me.gridSubscribers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gridSubscribers.DataSource = Me.myDataSet
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridSubscribers.DisplayLayout.Appearance = Appearance11
        Me.gridSubscribers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridSubscribers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridSubscribers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.gridSubscribers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridSubscribers.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.gridSubscribers.DisplayLayout.MaxColScrollRegions = 1
        Me.gridSubscribers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance4.BorderColor = System.Drawing.Color.Silver
        Appearance4.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridSubscribers.DisplayLayout.Override.ActiveCellAppearance = Appearance4
        Appearance5.BackColor = System.Drawing.SystemColors.Highlight
        Appearance5.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridSubscribers.DisplayLayout.Override.ActiveRowAppearance = Appearance5
        Me.gridSubscribers.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridSubscribers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridSubscribers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance6.BackColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.Override.CardAreaAppearance = Appearance6
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridSubscribers.DisplayLayout.Override.CellAppearance = Appearance7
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
        Appearance10.BackColor = System.Drawing.SystemColors.Window
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Me.gridSubscribers.DisplayLayout.Override.RowAppearance = Appearance10
        Me.gridSubscribers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridSubscribers.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridSubscribers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.gridSubscribers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridSubscribers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridSubscribers.Location = New System.Drawing.Point(12, 118)
        Me.gridSubscribers.Name = "gridSubscribers"
        Me.gridSubscribers.Size = New System.Drawing.Size(719, 286)
        Me.gridSubscribers.TabIndex = 39
        Me.gridSubscribers.Text = "UltraGrid1"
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
        Me.DataSourceCSV.Band.AllowAdd = Infragistics.Win.DefaultableBoolean.[False]
        Me.DataSourceCSV.Band.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        UltraDataColumn1.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn2.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn3.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn4.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn5.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn6.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        UltraDataColumn7.ReadOnly = Infragistics.Win.DefaultableBoolean.[True]
        Me.DataSourceCSV.Band.Columns.AddRange(New Object() {UltraDataColumn1, UltraDataColumn2, UltraDataColumn3, UltraDataColumn4, UltraDataColumn5, UltraDataColumn6, UltraDataColumn7, UltraDataColumn8, UltraDataColumn9})
        '
        'lblUsersInGrid
        '
        Me.lblUsersInGrid.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblUsersInGrid.AutoSize = True
        Me.lblUsersInGrid.Location = New System.Drawing.Point(12, 391)
        Me.lblUsersInGrid.Name = "lblUsersInGrid"
        Me.lblUsersInGrid.Size = New System.Drawing.Size(77, 13)
        Me.lblUsersInGrid.TabIndex = 44
        Me.lblUsersInGrid.Text = "Users in grid: 0"
        '
        'labelSelectCSV
        '
        Me.labelSelectCSV.AutoSize = True
        Me.labelSelectCSV.Location = New System.Drawing.Point(11, 95)
        Me.labelSelectCSV.Name = "labelSelectCSV"
        Me.labelSelectCSV.Size = New System.Drawing.Size(83, 13)
        Me.labelSelectCSV.TabIndex = 45
        Me.labelSelectCSV.Text = "Select CSV File:"
        '
        'checkSelectAll
        '
        Me.checkSelectAll.AutoSize = True
        Me.checkSelectAll.Location = New System.Drawing.Point(15, 118)
        Me.checkSelectAll.Name = "checkSelectAll"
        Me.checkSelectAll.Size = New System.Drawing.Size(15, 14)
        Me.checkSelectAll.TabIndex = 46
        Me.checkSelectAll.UseVisualStyleBackColor = True
        '
        'Page2_SelectUsersForCSVPinUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(743, 462)
        Me.Controls.Add(Me.labelSelectCSV)
        Me.Controls.Add(Me.lblUsersInGrid)
        Me.Controls.Add(Me.buttonSelect)
        Me.Controls.Add(Me.textCSVFilePath)
        Me.Controls.Add(Me.gridSubscribers)
        Me.Controls.Add(Me.checkSelectAll)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(691, 500)
        Me.Name = "Page2_SelectUsersForCSVPinUpdate"
        Me.Text = "Unity Connection Bulk Password Edit"
        Me.Controls.SetChildIndex(Me.checkSelectAll, 0)
        Me.Controls.SetChildIndex(Me.gridSubscribers, 0)
        Me.Controls.SetChildIndex(Me.textCSVFilePath, 0)
        Me.Controls.SetChildIndex(Me.buttonSelect, 0)
        Me.Controls.SetChildIndex(Me.lblUsersInGrid, 0)
        Me.Controls.SetChildIndex(Me.labelSelectCSV, 0)
        CType(Me.gridSubscribers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonSelect As System.Windows.Forms.Button
    Friend WithEvents textCSVFilePath As System.Windows.Forms.TextBox
    Friend WithEvents gridSubscribers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataSourceCSV As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents BackgroundWorker1 As BulkPWEdit.ExtendedBackgroundWorker
    Friend WithEvents lblUsersInGrid As System.Windows.Forms.Label
    Friend WithEvents myDataSet As System.Data.DataSet
    Friend WithEvents labelSelectCSV As System.Windows.Forms.Label
    Friend WithEvents checkSelectAll As System.Windows.Forms.CheckBox

End Class
