<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class DateTimePickerForm
    Inherits DraroTro.WindowsControls.BaseDropDownForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DateTimePickerForm))
        Me.DatePicker1 = New DatePicker()
        Me.SuspendLayout()
        '
        'DatePicker1
        '
        Me.DatePicker1.CalendarViewMode = DraroTro.WindowsControls.BaseCalendarControl.eCalendarViewMode.Month
        Me.DatePicker1.Cursor = System.Windows.Forms.Cursors.Default
        Me.DatePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatePicker1.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.DatePicker1.HoverMonth = 0
        Me.DatePicker1.Location = New System.Drawing.Point(0, 0)
        Me.DatePicker1.Name = "DatePicker1"
        Me.DatePicker1.ScrollAmount = 0
        Me.DatePicker1.ScrollAnimator = Nothing
        Me.DatePicker1.Size = New System.Drawing.Size(210, 195)
        Me.DatePicker1.TabIndex = 0
        Me.DatePicker1.ViewAnimator = Nothing
        Me.DatePicker1.WeekMode = DraroTro.WindowsControls.BaseCalendarControl.eWeekMode.Full
        Me.DatePicker1.WorkDays = DraroTro.WindowsControls.BaseCalendarControl.eWeekDay.Monday
        '
        'DateTimePickerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(210, 195)
        Me.Controls.Add(Me.DatePicker1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "DateTimePickerForm"
        Me.Text = "fromPicker"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DatePicker1 As DatePicker
End Class
