<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComboList
    Inherits System.Windows.Forms.UserControl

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
        Me.Listbox1 = New DraroTro.WindowsControls.DoubleBufferedListBox
        Me.SuspendLayout()
        '
        'Listbox1
        '
        Me.Listbox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Listbox1.FormattingEnabled = True
        Me.Listbox1.Location = New System.Drawing.Point(1, 1)
        Me.Listbox1.Name = "Listbox1"
        Me.Listbox1.Size = New System.Drawing.Size(139, 13)
        Me.Listbox1.TabIndex = 0
        '
        'ComboList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Listbox1)
        Me.Location = New System.Drawing.Point(1, 1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ComboList"
        Me.Size = New System.Drawing.Size(144, 19)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Listbox1 As DraroTro.WindowsControls.DoubleBufferedListBox

End Class
