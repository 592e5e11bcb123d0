<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComboBox
    Inherits DraroTro.WindowsControls.BaseDropDownControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.txtCombo = New DraroTro.WindowsControls.TextField
        Me.SuspendLayout()
        '
        'txtCombo
        '
        Me.txtCombo.AllowNullValue = True
        Me.txtCombo.BackColor = System.Drawing.Color.White
        Me.txtCombo.BorderStyle = System.Windows.Forms.ButtonBorderStyle.None
        Me.txtCombo.Case = DraroTro.WindowsControls.TextField.eCase.Normal
        Me.txtCombo.CurrencySymbol = "£"
        Me.txtCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtCombo.Date = New Date(CType(0, Long))
        Me.txtCombo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCombo.DockInFooter = False
        Me.txtCombo.FieldType = DraroTro.WindowsControls.TextField.eFieldType.Text
        Me.txtCombo.DisableValidation = False
        Me.txtCombo.IsPassword = False
        Me.txtCombo.LabelText = ""
        Me.txtCombo.Location = New System.Drawing.Point(0, 0)
        Me.txtCombo.Margin = New System.Windows.Forms.Padding(0)
        Me.txtCombo.MaxLength = 0
        Me.txtCombo.MaxValue = 0
        Me.txtCombo.MinLength = 0
        Me.txtCombo.MinValue = 0
        Me.txtCombo.MultiLine = False
        Me.txtCombo.Name = "txtCombo"
        Me.txtCombo.Number = 0
        Me.txtCombo.NumberFormat = ""
        Me.txtCombo.Readonly = False
        Me.txtCombo.Size = New System.Drawing.Size(122, 20)
        Me.txtCombo.TabIndex = 0
        Me.txtCombo.ToolTip = Nothing
        Me.txtCombo.TotalAmount = 0
        Me.txtCombo.SuppressRightBorder = True
        Me.txtCombo.Value = ""
        '
        'ComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtCombo)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ComboBox"
        Me.Size = New System.Drawing.Size(122, 18)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCombo As DraroTro.WindowsControls.TextField

End Class
