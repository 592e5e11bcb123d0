Namespace DraroTro.WindowsControls
Partial Class ColumnPickerForm
#Region " Windows Form Designer generated code "

	Friend WithEvents LayoutItem1 As DraroTro.WindowsControls.LayoutItem
	Friend WithEvents groupByCombo As DraroTro.WindowsControls.ComboBox
	Friend WithEvents columnsList As DraroTro.WindowsControls.List

	Private Sub InitializeComponent()
		Me.LayoutItem1 = New DraroTro.WindowsControls.LayoutItem
		Me.groupByCombo = New DraroTro.WindowsControls.ComboBox
		Me.columnsList = New DraroTro.WindowsControls.List
		Me.LayoutItem1.SuspendLayout()
		Me.SuspendLayout()
		'
		'LayoutItem1
		'
		Me.LayoutItem1.BackColor = System.Drawing.Color.Transparent
		Me.LayoutItem1.BoundField = Nothing
		Me.LayoutItem1.ColSpan = 1
		Me.LayoutItem1.Column = 0
		Me.LayoutItem1.Controls.Add(Me.groupByCombo)
		Me.LayoutItem1.Cursor = System.Windows.Forms.Cursors.Default
		Me.LayoutItem1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.LayoutItem1.DockControl = False
		Me.LayoutItem1.IgnoreParentSettings = False
		Me.LayoutItem1.LabelPadding = 0
		Me.LayoutItem1.LabelPosition = DraroTro.WindowsControls.eLabelPosition.Left
		Me.LayoutItem1.LabelSizeMode = DraroTro.WindowsControls.eLabelSizeMode.Auto
		Me.LayoutItem1.LabelWidth = 120
		Me.LayoutItem1.Location = New System.Drawing.Point(0, 191)
		Me.LayoutItem1.Margin = New System.Windows.Forms.Padding(0)
		Me.LayoutItem1.Name = "LayoutItem1"
		Me.LayoutItem1.Row = 0
		Me.LayoutItem1.RowSpan = 1
		Me.LayoutItem1.ShowToolTips = False
		Me.LayoutItem1.Size = New System.Drawing.Size(243, 24)
		Me.LayoutItem1.Text = "Group By:"
		Me.LayoutItem1.ToolTipText = Nothing
		'
		'groupByCombo
		'
		Me.groupByCombo.Action = DraroTro.WindowsControls.MenuActionEnumeration.SelectItem
		Me.groupByCombo.AllowNullValue = True
		Me.groupByCombo.AutoFitDropDownList = True
		Me.groupByCombo.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
		Me.groupByCombo.Cursor = System.Windows.Forms.Cursors.Default
		Me.groupByCombo.DataSource = Nothing
		Me.groupByCombo.DisplayAllText = "Display All"
		Me.groupByCombo.DisplayIndex = 0
		Me.groupByCombo.DisplayMember = ""
		Me.groupByCombo.DockInFooter = False
		Me.groupByCombo.ForceSelection = False
		Me.groupByCombo.ImageField = Nothing
		Me.groupByCombo.ItemHeight = 18
		Me.groupByCombo.LabelText = ""
		Me.groupByCombo.LimitToList = False
		Me.groupByCombo.ListBorderColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(233, Byte), Integer))
		Me.groupByCombo.ListSelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer))
		Me.groupByCombo.ListSelectionBorderColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(233, Byte), Integer))
		Me.groupByCombo.Location = New System.Drawing.Point(58, 2)
		Me.groupByCombo.Margin = New System.Windows.Forms.Padding(0)
		Me.groupByCombo.MaxListItems = 8
		Me.groupByCombo.MenuItemAnchor = DraroTro.Library.eMenuItemAnchor.Left
		Me.groupByCombo.Name = "groupByCombo"
		Me.groupByCombo.Padding = New System.Windows.Forms.Padding(0, 0, 18, 0)
		Me.groupByCombo.SelectedIndex = -1
		Me.groupByCombo.SelectionBorderColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(162, Byte), Integer), CType(CType(206, Byte), Integer))
		Me.groupByCombo.SelectionMode = System.Windows.Forms.SelectionMode.One
		Me.groupByCombo.ShowDisplayAllItem = False
		Me.groupByCombo.Size = New System.Drawing.Size(185, 20)
		Me.groupByCombo.TabIndex = 0
		Me.groupByCombo.Value = Nothing
		Me.groupByCombo.ValueMember = ""
		'
		'columnsList
		'
		Me.columnsList.AutoFit = False
		Me.columnsList.AutoScroll = True
		Me.columnsList.BackColor = System.Drawing.Color.White
		Me.columnsList.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
		Me.columnsList.CheckedMember = Nothing
		Me.columnsList.Cursor = System.Windows.Forms.Cursors.Default
		Me.columnsList.DataSource = Nothing
		Me.columnsList.DescriptionMember = Nothing
		Me.columnsList.DisplayMember = Nothing
		Me.columnsList.Dock = System.Windows.Forms.DockStyle.Fill
		Me.columnsList.DockInFooter = False
		Me.columnsList.FilterOnValueMember = False
		Me.columnsList.ImageMember = Nothing
		Me.columnsList.ImageSize = New System.Drawing.Size(16, 16)
		Me.columnsList.IsHighlighting = False
		Me.columnsList.ItemHeight = 22
		Me.columnsList.Location = New System.Drawing.Point(0, 0)
		Me.columnsList.MaxHeight = 0
		Me.columnsList.MaxListItems = 0
		Me.columnsList.Name = "columnsList"
		Me.columnsList.Padding = New System.Windows.Forms.Padding(0, 1, 1, 1)
		Me.columnsList.SelectAll = False
		Me.columnsList.ShowSelectAll = False
		Me.columnsList.Size = New System.Drawing.Size(243, 191)
		Me.columnsList.TabIndex = 2
		Me.columnsList.Type = DraroTro.WindowsControls.List.eListType.CheckedList
		Me.columnsList.UseIntegralHeight = False
		Me.columnsList.ValueMember = Nothing
		'
		'ColumnPickerForm
		'
		Me.BackColor = System.Drawing.Color.White
		Me.ClientSize = New System.Drawing.Size(243, 215)
		Me.Controls.Add(Me.columnsList)
		Me.Controls.Add(Me.LayoutItem1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "ColumnPickerForm"
		Me.LayoutItem1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
End Namespace
