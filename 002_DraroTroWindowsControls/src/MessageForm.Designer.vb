<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageForm
    Inherits DraroTroForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextPanel = New System.Windows.Forms.Panel
        Me.TextField = New DraroTro.WindowsControls.TextField
        Me.TextPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextPanel
        '
        Me.TextPanel.Controls.Add(Me.TextField)
        Me.TextPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextPanel.Location = New System.Drawing.Point(3, 51)
        Me.TextPanel.Name = "TextPanel"
        Me.TextPanel.Padding = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TextPanel.Size = New System.Drawing.Size(324, 29)
        Me.TextPanel.TabIndex = 1
        Me.TextPanel.Visible = False
        '
        'TextField
        '
        Me.TextField.AllowNullValue = True
        Me.TextField.BackColor = System.Drawing.Color.White
        Me.TextField.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.TextField.Case = DraroTro.WindowsControls.TextField.eCase.Normal
        Me.TextField.CurrencySymbol = "£"
        Me.TextField.Date = New Date(CType(0, Long))
        Me.TextField.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextField.FieldType = DraroTro.WindowsControls.TextField.eFieldType.Text
        Me.TextField.DisableValidation = False
        Me.TextField.IsPassword = False
        Me.TextField.LabelText = ""
        Me.TextField.Location = New System.Drawing.Point(8, 1)
        Me.TextField.MaxLength = 0
        Me.TextField.MaxValue = 0R
        Me.TextField.MinLength = 0
        Me.TextField.MinValue = 0R
        Me.TextField.MultiLine = False
        Me.TextField.Name = "TextField"
        Me.TextField.Number = 0R
        Me.TextField.NumberFormat = ""
        Me.TextField.Readonly = False
        Me.TextField.Size = New System.Drawing.Size(308, 20)
        Me.TextField.TabIndex = 2
        Me.TextField.TotalAmount = 0R
        '
        'MessageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(331, 122)
        Me.ControlBox = False
        Me.Controls.Add(Me.TextPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MessageForm"
        Me.Text = "MessageBox"
        Me.Controls.SetChildIndex(Me.TextPanel, 0)
        Me.TextPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextPanel As System.Windows.Forms.Panel
    Friend WithEvents TextField As DraroTro.WindowsControls.TextField
End Class
