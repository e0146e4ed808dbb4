<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Layers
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Layers))
        Me.LB_layers = New System.Windows.Forms.ListBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MetaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TBDrawingName = New System.Windows.Forms.TextBox()
        Me.LayerONOFFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LB_layers
        '
        Me.LB_layers.ContextMenuStrip = Me.ContextMenuStrip1
        Me.LB_layers.FormattingEnabled = True
        Me.LB_layers.Location = New System.Drawing.Point(4, 32)
        Me.LB_layers.Name = "LB_layers"
        Me.LB_layers.Size = New System.Drawing.Size(142, 303)
        Me.LB_layers.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MetaToolStripMenuItem, Me.LayerONOFFToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(182, 48)
        '
        'MetaToolStripMenuItem
        '
        Me.MetaToolStripMenuItem.Name = "MetaToolStripMenuItem"
        Me.MetaToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.MetaToolStripMenuItem.Text = "Metni Başa Al"
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(4, 342)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(142, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Yenile"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TBDrawingName
        '
        Me.TBDrawingName.Location = New System.Drawing.Point(4, 6)
        Me.TBDrawingName.Name = "TBDrawingName"
        Me.TBDrawingName.ReadOnly = True
        Me.TBDrawingName.Size = New System.Drawing.Size(115, 20)
        Me.TBDrawingName.TabIndex = 5
        '
        'LayerONOFFToolStripMenuItem
        '
        Me.LayerONOFFToolStripMenuItem.Name = "LayerONOFFToolStripMenuItem"
        Me.LayerONOFFToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.LayerONOFFToolStripMenuItem.Text = "ON / OFF"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(129, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "?"
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        Me.ToolTip1.AutomaticDelay = 250
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 250
        Me.ToolTip1.ReshowDelay = 50
        '
        'Layers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(153, 369)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TBDrawingName)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LB_layers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Layers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Katmanlar "
        Me.TopMost = True
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LB_layers As ListBox
    Friend WithEvents Button1 As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents MetaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TBDrawingName As TextBox
    Friend WithEvents LayerONOFFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolTip1 As ToolTip
End Class
