Imports DraroTro.Library
Imports System.Runtime.InteropServices

Partial Class ComboDropDownForm
    Inherits BaseDropDownForm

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
        Me.ComboList1 = New DraroTro.WindowsControls.ComboList
        Me.SuspendLayout()
        '
        'ComboList1
        '
        Me.ComboList1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ComboList1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.ComboList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboList1.ItemHeight = 18
        Me.ComboList1.Location = New System.Drawing.Point(0, 0)
        Me.ComboList1.Margin = New System.Windows.Forms.Padding(0)
        Me.ComboList1.MaxListItems = 8
        Me.ComboList1.Name = "ComboList1"
        Me.ComboList1.SelectedIndex = -1
        Me.ComboList1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ComboList1.SelectionBorderColor = System.Drawing.Color.FromArgb(CType(CType(163, Byte), Integer), CType(CType(186, Byte), Integer), CType(CType(233, Byte), Integer))
        Me.ComboList1.Size = New System.Drawing.Size(173, 23)
        Me.ComboList1.TabIndex = 0
        '
        'DropDownForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(173, 23)
        Me.Controls.Add(Me.ComboList1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "DropDownForm"
        Me.Text = "DropDownForm"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ComboList1 As ComboList

End Class
