<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page2_SelectUsersForRandomPIN
    Inherits frmWizardPageBase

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
        Dim UltraDataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("firstname")
        Dim UltraDataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("lastname")
        Dim UltraDataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("dtmfaccessid")
        Dim UltraDataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("displayname")
        Dim UltraDataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("objectid")
        Dim UltraDataColumn7 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("locationobjectid")
        Dim UltraDataColumn8 As Infragistics.Win.UltraWinDataSource.UltraDataColumn = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("emailaddress")
        Me.buttonSelect = New System.Windows.Forms.Button
        Me.textGeneric = New System.Windows.Forms.TextBox
        Me.buttonAddUsersToGrid = New System.Windows.Forms.Button
        Me.comboSubscriberSelectionType = New System.Windows.Forms.ComboBox
        Me.textObjectID = New System.Windows.Forms.TextBox
        Me.gridSubscribers = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.myDataSet = New System.Data.DataSet
        Me.checkSelectAll = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.DataSourceCSV = New Infragistics.Win.UltraWinDataSource.UltraDataSource(Me.components)
        Me.textExtLow = New System.Windows.Forms.TextBox
        Me.textExtHigh = New System.Windows.Forms.TextBox
        Me.labelExtRangeTo = New System.Windows.Forms.Label
        Me.lblUsersInGrid = New System.Windows.Forms.Label
        Me.comboObjectList = New System.Windows.Forms.ComboBox
        CType(Me.gridSubscribers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonSelect
        '
        Me.buttonSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonSelect.Image = My.Resources.Resources.binoculares_24
        Me.buttonSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonSelect.Location = New System.Drawing.Point(532, 85)
        Me.buttonSelect.Name = "buttonSelect"
        Me.buttonSelect.Size = New System.Drawing.Size(100, 30)
        Me.buttonSelect.TabIndex = 37
        Me.buttonSelect.Text = "&Select"
        Me.buttonSelect.UseVisualStyleBackColor = True
        '
        'textGeneric
        '
        Me.textGeneric.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textGeneric.Location = New System.Drawing.Point(239, 89)
        Me.textGeneric.MaxLength = 120
        Me.textGeneric.Name = "textGeneric"
        Me.textGeneric.Size = New System.Drawing.Size(287, 20)
        Me.textGeneric.TabIndex = 36
        '
        'buttonAddUsersToGrid
        '
        Me.buttonAddUsersToGrid.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonAddUsersToGrid.Image = My.Resources.Resources.more_24
        Me.buttonAddUsersToGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAddUsersToGrid.Location = New System.Drawing.Point(639, 85)
        Me.buttonAddUsersToGrid.Name = "buttonAddUsersToGrid"
        Me.buttonAddUsersToGrid.Size = New System.Drawing.Size(100, 30)
        Me.buttonAddUsersToGrid.TabIndex = 35
        Me.buttonAddUsersToGrid.Text = "&Add"
        Me.buttonAddUsersToGrid.UseVisualStyleBackColor = True
        '
        'comboSubscriberSelectionType
        '
        Me.comboSubscriberSelectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSubscriberSelectionType.FormattingEnabled = True
        Me.comboSubscriberSelectionType.Items.AddRange(New Object() {"All local users", "All global users", "Users in this class of service", "Users in this extension range", "Users in this CSV file", "Users associated with this phone system", "Users with this string in their display name", "Users in this public distribution list", "Users associated with this search partition"})
        Me.comboSubscriberSelectionType.Location = New System.Drawing.Point(12, 88)
        Me.comboSubscriberSelectionType.Name = "comboSubscriberSelectionType"
        Me.comboSubscriberSelectionType.Size = New System.Drawing.Size(221, 21)
        Me.comboSubscriberSelectionType.TabIndex = 34
        '
        'textObjectID
        '
        Me.textObjectID.Location = New System.Drawing.Point(132, 66)
        Me.textObjectID.Name = "textObjectID"
        Me.textObjectID.Size = New System.Drawing.Size(101, 20)
        Me.textObjectID.TabIndex = 38
        Me.textObjectID.Visible = False
        '
        'gridSubscribers
        '
        Me.gridSubscribers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.gridSubscribers.DisplayLayout.Appearance = Appearance1
        Me.gridSubscribers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.gridSubscribers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridSubscribers.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.gridSubscribers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.gridSubscribers.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.gridSubscribers.DisplayLayout.MaxColScrollRegions = 1
        Me.gridSubscribers.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridSubscribers.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.gridSubscribers.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.gridSubscribers.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridSubscribers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.gridSubscribers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.gridSubscribers.DisplayLayout.Override.CellAppearance = Appearance8
        Me.gridSubscribers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.gridSubscribers.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.gridSubscribers.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.gridSubscribers.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.gridSubscribers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.gridSubscribers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Me.gridSubscribers.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.gridSubscribers.DisplayLayout.Override.RowAppearance = Appearance11
        Me.gridSubscribers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.gridSubscribers.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.gridSubscribers.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.gridSubscribers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.gridSubscribers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.gridSubscribers.Location = New System.Drawing.Point(12, 121)
        Me.gridSubscribers.Name = "gridSubscribers"
        Me.gridSubscribers.Size = New System.Drawing.Size(728, 282)
        Me.gridSubscribers.TabIndex = 39
        Me.gridSubscribers.Text = "UltraGrid1"
        '
        'myDataSet
        '
        Me.myDataSet.DataSetName = "NewDataSet"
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
        Me.DataSourceCSV.Band.Columns.AddRange(New Object() {UltraDataColumn1, UltraDataColumn2, UltraDataColumn3, UltraDataColumn4, UltraDataColumn5, UltraDataColumn6, UltraDataColumn7, UltraDataColumn8})
        '
        'textExtLow
        '
        Me.textExtLow.Location = New System.Drawing.Point(239, 88)
        Me.textExtLow.MaxLength = 20
        Me.textExtLow.Name = "textExtLow"
        Me.textExtLow.Size = New System.Drawing.Size(121, 20)
        Me.textExtLow.TabIndex = 41
        Me.textExtLow.Visible = False
        '
        'textExtHigh
        '
        Me.textExtHigh.Location = New System.Drawing.Point(388, 88)
        Me.textExtHigh.MaxLength = 20
        Me.textExtHigh.Name = "textExtHigh"
        Me.textExtHigh.Size = New System.Drawing.Size(129, 20)
        Me.textExtHigh.TabIndex = 42
        Me.textExtHigh.Visible = False
        '
        'labelExtRangeTo
        '
        Me.labelExtRangeTo.AutoSize = True
        Me.labelExtRangeTo.Location = New System.Drawing.Point(366, 91)
        Me.labelExtRangeTo.Name = "labelExtRangeTo"
        Me.labelExtRangeTo.Size = New System.Drawing.Size(16, 13)
        Me.labelExtRangeTo.TabIndex = 43
        Me.labelExtRangeTo.Text = "to"
        Me.labelExtRangeTo.Visible = False
        '
        'lblUsersInGrid
        '
        Me.lblUsersInGrid.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblUsersInGrid.AutoSize = True
        Me.lblUsersInGrid.Location = New System.Drawing.Point(20, 391)
        Me.lblUsersInGrid.Name = "lblUsersInGrid"
        Me.lblUsersInGrid.Size = New System.Drawing.Size(77, 13)
        Me.lblUsersInGrid.TabIndex = 45
        Me.lblUsersInGrid.Text = "Users in grid: 0"
        '
        'comboObjectList
        '
        Me.comboObjectList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboObjectList.FormattingEnabled = True
        Me.comboObjectList.Items.AddRange(New Object() {"All global users", "All local users", "Users associated with this phone system", "Users associated with this search partition", "Users in this class of service", "Users in this CSV file", "Users in this extension range", "Users in this public distribution list", "Users with this string in their display name"})
        Me.comboObjectList.Location = New System.Drawing.Point(239, 87)
        Me.comboObjectList.Name = "comboObjectList"
        Me.comboObjectList.Size = New System.Drawing.Size(286, 21)
        Me.comboObjectList.Sorted = True
        Me.comboObjectList.TabIndex = 46
        '
        'Page2_SelectUsersForRandomPIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(752, 462)
        Me.Controls.Add(Me.comboObjectList)
        Me.Controls.Add(Me.lblUsersInGrid)
        Me.Controls.Add(Me.labelExtRangeTo)
        Me.Controls.Add(Me.textExtHigh)
        Me.Controls.Add(Me.textExtLow)
        Me.Controls.Add(Me.checkSelectAll)
        Me.Controls.Add(Me.gridSubscribers)
        Me.Controls.Add(Me.textObjectID)
        Me.Controls.Add(Me.buttonSelect)
        Me.Controls.Add(Me.textGeneric)
        Me.Controls.Add(Me.buttonAddUsersToGrid)
        Me.Controls.Add(Me.comboSubscriberSelectionType)
        Me.MinimumSize = New System.Drawing.Size(691, 500)
        Me.Name = "Page2_SelectUsersForRandomPIN"
        Me.Text = "Unity Connection Application"
        Me.Controls.SetChildIndex(Me.comboSubscriberSelectionType, 0)
        Me.Controls.SetChildIndex(Me.buttonAddUsersToGrid, 0)
        Me.Controls.SetChildIndex(Me.textGeneric, 0)
        Me.Controls.SetChildIndex(Me.buttonSelect, 0)
        Me.Controls.SetChildIndex(Me.textObjectID, 0)
        Me.Controls.SetChildIndex(Me.gridSubscribers, 0)
        Me.Controls.SetChildIndex(Me.checkSelectAll, 0)
        Me.Controls.SetChildIndex(Me.textExtLow, 0)
        Me.Controls.SetChildIndex(Me.textExtHigh, 0)
        Me.Controls.SetChildIndex(Me.labelExtRangeTo, 0)
        Me.Controls.SetChildIndex(Me.lblUsersInGrid, 0)
        Me.Controls.SetChildIndex(Me.comboObjectList, 0)
        CType(Me.gridSubscribers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.myDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSourceCSV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonSelect As System.Windows.Forms.Button
    Friend WithEvents textGeneric As System.Windows.Forms.TextBox
    Friend WithEvents buttonAddUsersToGrid As System.Windows.Forms.Button
    Friend WithEvents comboSubscriberSelectionType As System.Windows.Forms.ComboBox
    Friend WithEvents textObjectID As System.Windows.Forms.TextBox
    Friend WithEvents gridSubscribers As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents checkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DataSourceCSV As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents textExtLow As System.Windows.Forms.TextBox
    Friend WithEvents textExtHigh As System.Windows.Forms.TextBox
    Friend WithEvents labelExtRangeTo As System.Windows.Forms.Label
    Friend WithEvents myDataSet As System.Data.DataSet
    Friend WithEvents lblUsersInGrid As System.Windows.Forms.Label
    Friend WithEvents comboObjectList As System.Windows.Forms.ComboBox
End Class
