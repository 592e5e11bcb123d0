Namespace DraroTro.WindowsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertImage
    Inherits DraroTro.WindowsControls.DraroTroForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInsertImage))
        Me.txtSrc = New DraroTro.WindowsControls.TextField()
        Me.txtAlternateText = New DraroTro.WindowsControls.TextField()
        Me.btnBrowse = New DraroTro.WindowsControls.Button()
        Me.txtWidth = New DraroTro.WindowsControls.TextField()
        Me.grpSize = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkConstrain = New DraroTro.WindowsControls.CheckBox()
        Me.txtHeight = New DraroTro.WindowsControls.TextField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnClose = New DraroTro.WindowsControls.Button()
        Me.btnInsert = New DraroTro.WindowsControls.Button()
        Me.grpSize.SuspendLayout
        Me.SuspendLayout
        '
        'txtSrc
        '
        Me.txtSrc.BackColor = System.Drawing.Color.White
        Me.txtSrc.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.txtSrc.Case = DraroTro.WindowsControls.TextField.eCase.None
        Me.txtSrc.CurrencySymbol = Global.Microsoft.VisualBasic.ChrW(163)
        Me.txtSrc.Date = New Date(0L)
        Me.txtSrc.Dock = System.Windows.Forms.DockStyle.None
        Me.txtSrc.FieldType = DraroTro.WindowsControls.TextField.eFieldType.None
        Me.txtSrc.Location = New System.Drawing.Point(94, 36)
        Me.txtSrc.MaxLength = CType(0,Short)
        Me.txtSrc.MaxValue = 0
        Me.txtSrc.MinLength = CType(0,Short)
        Me.txtSrc.MinValue = 0
        Me.txtSrc.Name = "txtSrc"
        Me.txtSrc.Readonly = false
        Me.txtSrc.Size = New System.Drawing.Size(288, 20)
        Me.txtSrc.TabIndex = 1
        Me.txtSrc.TotalAmount = 0
        '
        'txtAlternateText
        '
        Me.txtAlternateText.BackColor = System.Drawing.Color.White
        Me.txtAlternateText.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.txtAlternateText.Case = DraroTro.WindowsControls.TextField.eCase.None
        Me.txtAlternateText.CurrencySymbol = Global.Microsoft.VisualBasic.ChrW(163)
        Me.txtAlternateText.Date = New Date(0L)
        Me.txtAlternateText.Dock = System.Windows.Forms.DockStyle.None
        Me.txtAlternateText.FieldType = DraroTro.WindowsControls.TextField.eFieldType.None
        Me.txtAlternateText.Location = New System.Drawing.Point(94, 63)
        Me.txtAlternateText.MaxLength = CType(0,Short)
        Me.txtAlternateText.MaxValue = 0
        Me.txtAlternateText.MinLength = CType(0,Short)
        Me.txtAlternateText.MinValue = 0
        Me.txtAlternateText.Name = "txtAlternateText"
        Me.txtAlternateText.Readonly = false
        Me.txtAlternateText.Size = New System.Drawing.Size(372, 20)
        Me.txtAlternateText.TabIndex = 3
        Me.txtAlternateText.TotalAmount = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBrowse.Dock = System.Windows.Forms.DockStyle.None
        Me.btnBrowse.Location = New System.Drawing.Point(391, 34)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        '
        'txtWidth
        '
        Me.txtWidth.BackColor = System.Drawing.Color.White
        Me.txtWidth.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.txtWidth.Case = DraroTro.WindowsControls.TextField.eCase.None
        Me.txtWidth.CurrencySymbol = Global.Microsoft.VisualBasic.ChrW(163)
        Me.txtWidth.Date = New Date(0L)
        Me.txtWidth.Dock = System.Windows.Forms.DockStyle.None
        Me.txtWidth.Enabled = false
        Me.txtWidth.FieldType = DraroTro.WindowsControls.TextField.eFieldType.Numeric
        Me.txtWidth.Location = New System.Drawing.Point(80, 21)
        Me.txtWidth.MaxLength = CType(0,Short)
        Me.txtWidth.MaxValue = 0
        Me.txtWidth.MinLength = CType(0,Short)
        Me.txtWidth.MinValue = 0
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Readonly = false
        Me.txtWidth.Size = New System.Drawing.Size(121, 20)
        Me.txtWidth.TabIndex = 6
        Me.txtWidth.TotalAmount = 0
        '
        'grpSize
        '
        Me.grpSize.Controls.Add(Me.Label4)
        Me.grpSize.Controls.Add(Me.Label3)
        Me.grpSize.Controls.Add(Me.chkConstrain)
        Me.grpSize.Controls.Add(Me.txtHeight)
        Me.grpSize.Controls.Add(Me.txtWidth)
        Me.grpSize.Location = New System.Drawing.Point(13, 92)
        Me.grpSize.Name = "grpSize"
        Me.grpSize.Size = New System.Drawing.Size(453, 82)
        Me.grpSize.TabIndex = 4
        Me.grpSize.TabStop = false
        Me.grpSize.Text = "Dimensions"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(36, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Height"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(39, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Width"
        '
        'chkConstrain
        '
        Me.chkConstrain.AutoSize = true
        Me.chkConstrain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkConstrain.Dock = System.Windows.Forms.DockStyle.None
        Me.chkConstrain.Enabled = false
        Me.chkConstrain.Location = New System.Drawing.Point(216, 21)
        Me.chkConstrain.Name = "chkConstrain"
        Me.chkConstrain.Size = New System.Drawing.Size(130, 17)
        Me.chkConstrain.TabIndex = 8
        Me.chkConstrain.Text = "Constrain Proportions"
        '
        'txtHeight
        '
        Me.txtHeight.BackColor = System.Drawing.Color.White
        Me.txtHeight.BorderStyle = System.Windows.Forms.ButtonBorderStyle.Solid
        Me.txtHeight.Case = DraroTro.WindowsControls.TextField.eCase.None
        Me.txtHeight.CurrencySymbol = Global.Microsoft.VisualBasic.ChrW(163)
        Me.txtHeight.Date = New Date(0L)
        Me.txtHeight.Dock = System.Windows.Forms.DockStyle.None
        Me.txtHeight.Enabled = false
        Me.txtHeight.FieldType = DraroTro.WindowsControls.TextField.eFieldType.Numeric
        Me.txtHeight.Location = New System.Drawing.Point(80, 47)
        Me.txtHeight.MaxLength = CType(0,Short)
        Me.txtHeight.MaxValue = 0
        Me.txtHeight.MinLength = CType(0,Short)
        Me.txtHeight.MinValue = 0
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Readonly = false
        Me.txtHeight.Size = New System.Drawing.Size(121, 20)
        Me.txtHeight.TabIndex = 7
        Me.txtHeight.TotalAmount = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(12, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Image Source"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(11, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Alternate Text"
        '
        'BtnClose
        '
        Me.BtnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnClose.DockInFooter = true
        Me.BtnClose.Location = New System.Drawing.Point(329, 158)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 11
        Me.BtnClose.Text = "Cancel"
        '
        'btnInsert
        '
        Me.btnInsert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnInsert.DockInFooter = true
        Me.btnInsert.Enabled = false
        Me.btnInsert.Location = New System.Drawing.Point(403, 158)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(75, 23)
        Me.btnInsert.TabIndex = 12
        Me.btnInsert.Text = "Insert"
        '
        'frmInsertImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 225)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.grpSize)
        Me.Controls.Add(Me.txtSrc)
        Me.Controls.Add(Me.txtAlternateText)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.IsDialog = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmInsertImage"
        Me.Text = "Insert Image"
        Me.Controls.SetChildIndex(Me.txtAlternateText, 0)
        Me.Controls.SetChildIndex(Me.txtSrc, 0)
        Me.Controls.SetChildIndex(Me.grpSize, 0)
        Me.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.Controls.SetChildIndex(Me.btnInsert, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.BtnClose, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.grpSize.ResumeLayout(false)
        Me.grpSize.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents txtSrc As TextField
    Friend WithEvents txtAlternateText As TextField
    Friend WithEvents btnBrowse As Button
    Friend WithEvents txtWidth As TextField
    Friend WithEvents grpSize As System.Windows.Forms.GroupBox
    Friend WithEvents chkConstrain As CheckBox
    Friend WithEvents txtHeight As TextField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnClose As Button
    Friend WithEvents btnInsert As Button
End Class
End Namespace
