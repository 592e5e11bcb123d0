Namespace DraroTro.WindowsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTableProps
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Border = New DraroTro.WindowsControls.TextField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CellSpacing = New DraroTro.WindowsControls.TextField()
        Me.CellPadding = New DraroTro.WindowsControls.TextField()
        Me.OK = New DraroTro.WindowsControls.Button()
        Me.Cancel = New DraroTro.WindowsControls.Button()
        Me.Height = New DraroTro.WindowsControls.TextField()
        Me.Width = New DraroTro.WindowsControls.TextField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Border"
        '
        'Border
        '
        Me.Border.AllowNullValue = True
        Me.Border.BackColor = System.Drawing.Color.White
        Me.Border.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.Border.Case = DraroTro.WindowsControls.TextField.eCase.Default
        Me.Border.CurrencySymbol = "£"
        Me.Border.Cursor = System.Windows.Forms.Cursors.Default
        Me.Border.Date = New Date(CType(0, Long))
        Me.Border.DisableValidation = False
        Me.Border.DockInFooter = False
        Me.Border.FieldType = DraroTro.WindowsControls.TextField.eFieldType.wholenumber
        Me.Border.IsPassword = False
        Me.Border.LabelText = ""
        Me.Border.Location = New System.Drawing.Point(80, 64)
        Me.Border.MaxLength = CType(0, Short)
        Me.Border.MaxValue = 0.0R
        Me.Border.MinLength = CType(0, Short)
        Me.Border.MinValue = 0.0R
        Me.Border.MultiLine = False
        Me.Border.Name = "Border"
        Me.Border.Number = 0.0R
        Me.Border.NumberFormat = "0"
        Me.Border.Readonly = False
        Me.Border.RetainFocusOnValidationFailed = True
        Me.Border.SelectAllOnEnter = True
        Me.Border.Size = New System.Drawing.Size(93, 20)
        Me.Border.SuppressRightBorder = False
        Me.Border.TabIndex = 5
        Me.Border.ToolTip = Nothing
        Me.Border.TotalAmount = 0.0R
        Me.Border.Value = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Cell Spacing"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(199, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Cell Padding"
        '
        'CellSpacing
        '
        Me.CellSpacing.AllowNullValue = True
        Me.CellSpacing.BackColor = System.Drawing.Color.White
        Me.CellSpacing.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.CellSpacing.Case = DraroTro.WindowsControls.TextField.eCase.Default
        Me.CellSpacing.CurrencySymbol = "£"
        Me.CellSpacing.Cursor = System.Windows.Forms.Cursors.Default
        Me.CellSpacing.Date = New Date(CType(0, Long))
        Me.CellSpacing.DisableValidation = False
        Me.CellSpacing.DockInFooter = False
        Me.CellSpacing.FieldType = DraroTro.WindowsControls.TextField.eFieldType.wholenumber
        Me.CellSpacing.IsPassword = False
        Me.CellSpacing.LabelText = ""
        Me.CellSpacing.Location = New System.Drawing.Point(80, 12)
        Me.CellSpacing.MaxLength = CType(0, Short)
        Me.CellSpacing.MaxValue = 0.0R
        Me.CellSpacing.MinLength = CType(0, Short)
        Me.CellSpacing.MinValue = 0.0R
        Me.CellSpacing.MultiLine = False
        Me.CellSpacing.Name = "CellSpacing"
        Me.CellSpacing.Number = 0.0R
        Me.CellSpacing.NumberFormat = "0"
        Me.CellSpacing.Readonly = False
        Me.CellSpacing.RetainFocusOnValidationFailed = True
        Me.CellSpacing.SelectAllOnEnter = True
        Me.CellSpacing.Size = New System.Drawing.Size(93, 20)
        Me.CellSpacing.SuppressRightBorder = False
        Me.CellSpacing.TabIndex = 1
        Me.CellSpacing.ToolTip = Nothing
        Me.CellSpacing.TotalAmount = 0.0R
        Me.CellSpacing.Value = 0
        '
        'CellPadding
        '
        Me.CellPadding.AllowNullValue = True
        Me.CellPadding.BackColor = System.Drawing.Color.White
        Me.CellPadding.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.CellPadding.Case = DraroTro.WindowsControls.TextField.eCase.Default
        Me.CellPadding.CurrencySymbol = "£"
        Me.CellPadding.Cursor = System.Windows.Forms.Cursors.Default
        Me.CellPadding.Date = New Date(CType(0, Long))
        Me.CellPadding.DisableValidation = False
        Me.CellPadding.DockInFooter = False
        Me.CellPadding.FieldType = DraroTro.WindowsControls.TextField.eFieldType.wholenumber
        Me.CellPadding.IsPassword = False
        Me.CellPadding.LabelText = ""
        Me.CellPadding.Location = New System.Drawing.Point(269, 12)
        Me.CellPadding.MaxLength = CType(0, Short)
        Me.CellPadding.MaxValue = 0.0R
        Me.CellPadding.MinLength = CType(0, Short)
        Me.CellPadding.MinValue = 0.0R
        Me.CellPadding.MultiLine = False
        Me.CellPadding.Name = "CellPadding"
        Me.CellPadding.Number = 0.0R
        Me.CellPadding.NumberFormat = "0"
        Me.CellPadding.Readonly = False
        Me.CellPadding.RetainFocusOnValidationFailed = True
        Me.CellPadding.SelectAllOnEnter = True
        Me.CellPadding.Size = New System.Drawing.Size(93, 20)
        Me.CellPadding.SuppressRightBorder = False
        Me.CellPadding.TabIndex = 2
        Me.CellPadding.ToolTip = Nothing
        Me.CellPadding.TotalAmount = 0.0R
        Me.CellPadding.Value = 0
        '
        'OK
        '
        Me.OK.Action = DraroTro.WindowsControls.BaseButton.eButtonAction.Click
        Me.OK.BackColor = System.Drawing.Color.Transparent
        Me.OK.ButtonState = DraroTro.WindowsControls.BaseButton.eButtonState.Normal
        Me.OK.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.OK.DockInFooter = True
        Me.OK.FixedWidth = 100
        Me.OK.HoverOpacity = 0
        Me.OK.Image = Nothing
        Me.OK.Location = New System.Drawing.Point(156, 99)
        Me.OK.Name = "OK"
        Me.OK.PressedTextColor = System.Drawing.Color.Empty
        Me.OK.Size = New System.Drawing.Size(100, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.Toggle = False
        Me.OK.Type = DraroTro.WindowsControls.Button.eButtonType.OtherButton
        Me.OK.Value = System.Windows.Forms.DialogResult.None
        '
        'Cancel
        '
        Me.Cancel.Action = DraroTro.WindowsControls.BaseButton.eButtonAction.Click
        Me.Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Cancel.ButtonState = DraroTro.WindowsControls.BaseButton.eButtonState.Normal
        Me.Cancel.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Cancel.DockInFooter = True
        Me.Cancel.FixedWidth = 100
        Me.Cancel.HoverOpacity = 0
        Me.Cancel.Image = Nothing
        Me.Cancel.Location = New System.Drawing.Point(262, 99)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.PressedTextColor = System.Drawing.Color.Empty
        Me.Cancel.Size = New System.Drawing.Size(100, 23)
        Me.Cancel.TabIndex = 7
        Me.Cancel.Text = "Cancel"
        Me.Cancel.Toggle = False
        Me.Cancel.Type = DraroTro.WindowsControls.Button.eButtonType.OtherButton
        Me.Cancel.Value = System.Windows.Forms.DialogResult.None
        '
        'Height
        '
        Me.Height.AllowNullValue = True
        Me.Height.BackColor = System.Drawing.Color.White
        Me.Height.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.Height.Case = DraroTro.WindowsControls.TextField.eCase.Default
        Me.Height.CurrencySymbol = "£"
        Me.Height.Cursor = System.Windows.Forms.Cursors.Default
        Me.Height.Date = New Date(CType(0, Long))
        Me.Height.DisableValidation = False
        Me.Height.DockInFooter = False
        Me.Height.FieldType = DraroTro.WindowsControls.TextField.eFieldType.General
        Me.Height.IsPassword = False
        Me.Height.LabelText = ""
        Me.Height.Location = New System.Drawing.Point(269, 38)
        Me.Height.MaxLength = CType(0, Short)
        Me.Height.MaxValue = 0.0R
        Me.Height.MinLength = CType(0, Short)
        Me.Height.MinValue = 0.0R
        Me.Height.MultiLine = False
        Me.Height.Name = "Height"
        Me.Height.Number = 0.0R
        Me.Height.NumberFormat = ""
        Me.Height.Readonly = False
        Me.Height.RetainFocusOnValidationFailed = True
        Me.Height.SelectAllOnEnter = True
        Me.Height.Size = New System.Drawing.Size(93, 20)
        Me.Height.SuppressRightBorder = False
        Me.Height.TabIndex = 4
        Me.Height.ToolTip = Nothing
        Me.Height.TotalAmount = 0.0R
        Me.Height.Value = ""
        '
        'Width
        '
        Me.Width.AllowNullValue = True
        Me.Width.BackColor = System.Drawing.Color.White
        Me.Width.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.Width.Case = DraroTro.WindowsControls.TextField.eCase.Default
        Me.Width.CurrencySymbol = "£"
        Me.Width.Cursor = System.Windows.Forms.Cursors.Default
        Me.Width.Date = New Date(CType(0, Long))
        Me.Width.DisableValidation = False
        Me.Width.DockInFooter = False
        Me.Width.FieldType = DraroTro.WindowsControls.TextField.eFieldType.General
        Me.Width.IsPassword = False
        Me.Width.LabelText = ""
        Me.Width.Location = New System.Drawing.Point(80, 38)
        Me.Width.MaxLength = CType(0, Short)
        Me.Width.MaxValue = 0.0R
        Me.Width.MinLength = CType(0, Short)
        Me.Width.MinValue = 0.0R
        Me.Width.MultiLine = False
        Me.Width.Name = "Width"
        Me.Width.Number = 0.0R
        Me.Width.NumberFormat = ""
        Me.Width.Readonly = False
        Me.Width.RetainFocusOnValidationFailed = True
        Me.Width.SelectAllOnEnter = True
        Me.Width.Size = New System.Drawing.Size(93, 20)
        Me.Width.SuppressRightBorder = False
        Me.Width.TabIndex = 3
        Me.Width.ToolTip = Nothing
        Me.Width.TotalAmount = 0.0R
        Me.Width.Value = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(227, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Height"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(39, 41)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Width"
        '
        'frmTableProps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 135)
        Me.Controls.Add(Me.CellPadding)
        Me.Controls.Add(Me.Height)
        Me.Controls.Add(Me.Width)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Border)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CellSpacing)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Label3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTableProps"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Table Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Border As DraroTro.WindowsControls.TextField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CellSpacing As DraroTro.WindowsControls.TextField
    Friend WithEvents CellPadding As DraroTro.WindowsControls.TextField
    Friend WithEvents OK As DraroTro.WindowsControls.Button
    Friend WithEvents Cancel As DraroTro.WindowsControls.Button
    Private WithEvents Height As DraroTro.WindowsControls.TextField
    Private WithEvents Width As DraroTro.WindowsControls.TextField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
