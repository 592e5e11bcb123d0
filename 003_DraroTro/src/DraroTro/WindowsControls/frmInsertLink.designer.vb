Namespace DraroTro.WindowsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertLink
    Inherits DraroTroForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertLink))
        Me.txtURL = New DraroTro.WindowsControls.TextField
        Me.btnInsert = New DraroTro.WindowsControls.Button
        Me.btnCanCel = New DraroTro.WindowsControls.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtURL
        '
        Me.txtURL.BackColor = System.Drawing.Color.White
        Me.txtURL.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.txtURL.Case = DraroTro.WindowsControls.TextField.eCase.Normal
        Me.txtURL.CurrencySymbol = "£"
        Me.txtURL.Date = New Date(CType(0, Long))
        Me.txtURL.Dock = System.Windows.Forms.DockStyle.None
        Me.txtURL.FieldType = DraroTro.WindowsControls.TextField.eFieldType.Normal
        Me.txtURL.Location = New System.Drawing.Point(43, 36)
        Me.txtURL.MaxLength = CType(0, Short)
        Me.txtURL.MaxValue = 0
        Me.txtURL.MinLength = CType(0, Short)
        Me.txtURL.MinValue = 0
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Readonly = False
        Me.txtURL.Size = New System.Drawing.Size(340, 20)
        Me.txtURL.TabIndex = 2
        Me.txtURL.TotalAmount = 0
        '
        'btnInsert
        '
        Me.btnInsert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnInsert.DockInFooter = True
        Me.btnInsert.Enabled = False
        Me.btnInsert.Location = New System.Drawing.Point(227, 70)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(75, 23)
        Me.btnInsert.TabIndex = 5
        Me.btnInsert.Text = "Insert"
        '
        'btnCanCel
        '
        Me.btnCanCel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCanCel.DockInFooter = True
        Me.btnCanCel.Location = New System.Drawing.Point(309, 70)
        Me.btnCanCel.Name = "btnCanCel"
        Me.btnCanCel.Size = New System.Drawing.Size(75, 23)
        Me.btnCanCel.TabIndex = 8
        Me.btnCanCel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "URL"
        '
        'frmInsertLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(395, 108)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCanCel)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.btnInsert)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInsertLink"
        Me.Text = "Insert Link"
        Me.Controls.SetChildIndex(Me.btnInsert, 0)
        Me.Controls.SetChildIndex(Me.txtURL, 0)
        Me.Controls.SetChildIndex(Me.btnCanCel, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtURL As DraroTro.WindowsControls.TextField
    Friend WithEvents btnInsert As DraroTro.WindowsControls.Button
    Friend WithEvents btnCanCel As DraroTro.WindowsControls.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
