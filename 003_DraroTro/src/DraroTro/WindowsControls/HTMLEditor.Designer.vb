Namespace DraroTro.WindowsControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HTMLEditor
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HTMLEditor))
        Me.SplitH = New System.Windows.Forms.SplitContainer()
        Me.txtSource = New System.Windows.Forms.RichTextBox()
        Me.Web1 = New AxDHTMLEDLib.AxDHTMLEdit()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertFieldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AbsolutePositioningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TablePropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StyleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CToolStrip1 = New DraroTro.WindowsControls.HtmlToolStrip()
        Me.SplitH.Panel1.SuspendLayout()
        Me.SplitH.Panel2.SuspendLayout()
        Me.SplitH.SuspendLayout()
        CType(Me.Web1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitH
        '
        Me.SplitH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitH.Location = New System.Drawing.Point(0, 25)
        Me.SplitH.Name = "SplitH"
        '
        'SplitH.Panel1
        '
        Me.SplitH.Panel1.Controls.Add(Me.txtSource)
        Me.SplitH.Panel1Collapsed = True
        '
        'SplitH.Panel2
        '
        Me.SplitH.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitH.Panel2.Controls.Add(Me.Web1)
        Me.SplitH.Size = New System.Drawing.Size(765, 564)
        Me.SplitH.SplitterDistance = 255
        Me.SplitH.TabIndex = 1
        '
        'txtSource
        '
        Me.txtSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtSource.Location = New System.Drawing.Point(0, 0)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.Size = New System.Drawing.Size(255, 100)
        Me.txtSource.TabIndex = 0
        Me.txtSource.Text = ""
        '
        'Web1
        '
        Me.Web1.AllowDrop = True
        Me.Web1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Web1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Web1.Enabled = True
        Me.Web1.Location = New System.Drawing.Point(0, 0)
        Me.Web1.Name = "Web1"
        Me.Web1.OcxState = CType(resources.GetObject("Web1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Web1.Size = New System.Drawing.Size(765, 564)
        Me.Web1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripMenuItem1, Me.InsertFieldToolStripMenuItem, Me.AddImageToolStripMenuItem, Me.ToolStripMenuItem2, Me.AbsolutePositioningToolStripMenuItem, Me.TablePropertiesToolStripMenuItem, Me.StyleToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(182, 214)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.CutToolStripMenuItem.Text = "Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.PasteToolStripMenuItem.Text = "Paste"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(178, 6)
        '
        'InsertFieldToolStripMenuItem
        '
        Me.InsertFieldToolStripMenuItem.Name = "InsertFieldToolStripMenuItem"
        Me.InsertFieldToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.InsertFieldToolStripMenuItem.Text = "Insert Field"
        Me.InsertFieldToolStripMenuItem.Visible = False
        '
        'AddImageToolStripMenuItem
        '
        Me.AddImageToolStripMenuItem.Name = "AddImageToolStripMenuItem"
        Me.AddImageToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.AddImageToolStripMenuItem.Text = "Insert Image"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(178, 6)
        '
        'AbsolutePositioningToolStripMenuItem
        '
        Me.AbsolutePositioningToolStripMenuItem.Name = "AbsolutePositioningToolStripMenuItem"
        Me.AbsolutePositioningToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.AbsolutePositioningToolStripMenuItem.Text = "Absolute Positioning"
        '
        'TablePropertiesToolStripMenuItem
        '
        Me.TablePropertiesToolStripMenuItem.Name = "TablePropertiesToolStripMenuItem"
        Me.TablePropertiesToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.TablePropertiesToolStripMenuItem.Text = "Table Properties"
        '
        'StyleToolStripMenuItem1
        '
        Me.StyleToolStripMenuItem1.Name = "StyleToolStripMenuItem1"
        Me.StyleToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.StyleToolStripMenuItem1.Text = "Style..."
        '
        'CToolStrip1
        '
        Me.CToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.CToolStrip1.Name = "CToolStrip1"
        Me.CToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.CToolStrip1.Size = New System.Drawing.Size(765, 25)
        Me.CToolStrip1.TabIndex = 0
        Me.CToolStrip1.Text = "CToolStrip1"
        '
        'HTMLEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitH)
        Me.Controls.Add(Me.CToolStrip1)
        Me.Name = "HTMLEditor"
        Me.Size = New System.Drawing.Size(765, 589)
        Me.SplitH.Panel1.ResumeLayout(False)
        Me.SplitH.Panel2.ResumeLayout(False)
        Me.SplitH.ResumeLayout(False)
        CType(Me.Web1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CToolStrip1 As HtmlToolStrip
    Friend WithEvents SplitH As System.Windows.Forms.SplitContainer
    Friend WithEvents Web1 As AxDHTMLEDLib.AxDHTMLEdit
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AbsolutePositioningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtSource As System.Windows.Forms.RichTextBox
    Friend WithEvents TablePropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StyleToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertFieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
