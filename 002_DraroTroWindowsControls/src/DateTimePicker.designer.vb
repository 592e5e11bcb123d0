<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateTimePicker
    Inherits BaseDropDownControl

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
    	Me.txtDate = New TextField
    	Me.SuspendLayout()
    	'
    	'txtDate
    	'
    	Me.txtDate.AllowNullValue = True
    	Me.txtDate.BackColor = System.Drawing.Color.White
    	Me.txtDate.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
    	Me.txtDate.Case = DraroTro.WindowsControls.TextField.eCase.Normal
    	Me.txtDate.CurrencySymbol = "£"
    	Me.txtDate.Cursor = System.Windows.Forms.Cursors.Default
    	Me.txtDate.Date = New Date(CType(0,Long))
    	Me.txtDate.Dock = System.Windows.Forms.DockStyle.Fill
    	Me.txtDate.DockInFooter = false
    	Me.txtDate.FieldType = DraroTro.WindowsControls.TextField.eFieldType.Text
    	Me.txtDate.DisableValidation = false
    	Me.txtDate.IsPassword = false
    	Me.txtDate.LabelText = ""
    	Me.txtDate.Location = New System.Drawing.Point(0, 0)
    	Me.txtDate.MaxLength = 0
    	Me.txtDate.MaxValue = 0
    	Me.txtDate.MinLength = 0
    	Me.txtDate.MinValue = 0
    	Me.txtDate.MultiLine = false
    	Me.txtDate.Name = "txtDate"
    	Me.txtDate.Number = 0
    	Me.txtDate.NumberFormat = ""
    	Me.txtDate.Readonly = false
    	Me.txtDate.Size = New System.Drawing.Size(163, 20)
    	Me.txtDate.SuppressRightBorder = true
    	Me.txtDate.TabIndex = 2
    	Me.txtDate.ToolTip = Nothing
    	Me.txtDate.TotalAmount = 0
    	Me.txtDate.Value = ""
    	'
    	'DateTimePicker
    	'
    	Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
    	Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    	Me.Controls.Add(Me.txtDate)
    	Me.Name = "DateTimePicker"
    	Me.Size = New System.Drawing.Size(163, 32)
    	Me.ResumeLayout(false)
    End Sub
    Friend WithEvents txtDate As TextField
End Class
