<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_KtimaWeb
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tby4 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbx4 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tby3 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbx3 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tby2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbx2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tby1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbx1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.PictureBoxKtimaWeb2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxKtimaWeb = New System.Windows.Forms.PictureBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.ToolStrip2.SuspendLayout
        CType(Me.PictureBoxKtimaWeb2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBoxKtimaWeb,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxKtimaWeb2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxKtimaWeb)
        Me.SplitContainer1.Size = New System.Drawing.Size(971, 573)
        Me.SplitContainer1.SplitterDistance = 208
        Me.SplitContainer1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tby4)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.tbx4)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.tby3)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.tbx3)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.tby2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.tbx2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.tby1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.tbx1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 284)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Συντεταγμένες ορθογωνίου"
        '
        'tby4
        '
        Me.tby4.BackColor = System.Drawing.Color.White
        Me.tby4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tby4.Location = New System.Drawing.Point(36, 248)
        Me.tby4.Name = "tby4"
        Me.tby4.ReadOnly = true
        Me.tby4.Size = New System.Drawing.Size(141, 20)
        Me.tby4.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(7, 250)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "y4:"
        '
        'tbx4
        '
        Me.tbx4.BackColor = System.Drawing.Color.White
        Me.tbx4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbx4.Location = New System.Drawing.Point(36, 215)
        Me.tbx4.Name = "tbx4"
        Me.tbx4.ReadOnly = true
        Me.tbx4.Size = New System.Drawing.Size(141, 20)
        Me.tbx4.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(7, 217)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "X4:"
        '
        'tby3
        '
        Me.tby3.BackColor = System.Drawing.Color.White
        Me.tby3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tby3.Location = New System.Drawing.Point(36, 182)
        Me.tby3.Name = "tby3"
        Me.tby3.ReadOnly = true
        Me.tby3.Size = New System.Drawing.Size(141, 20)
        Me.tby3.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(7, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "y3:"
        '
        'tbx3
        '
        Me.tbx3.BackColor = System.Drawing.Color.White
        Me.tbx3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbx3.Location = New System.Drawing.Point(36, 149)
        Me.tbx3.Name = "tbx3"
        Me.tbx3.ReadOnly = true
        Me.tbx3.Size = New System.Drawing.Size(141, 20)
        Me.tbx3.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(7, 151)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "X3:"
        '
        'tby2
        '
        Me.tby2.BackColor = System.Drawing.Color.White
        Me.tby2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tby2.Location = New System.Drawing.Point(36, 116)
        Me.tby2.Name = "tby2"
        Me.tby2.ReadOnly = true
        Me.tby2.Size = New System.Drawing.Size(141, 20)
        Me.tby2.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(7, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "y2:"
        '
        'tbx2
        '
        Me.tbx2.BackColor = System.Drawing.Color.White
        Me.tbx2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbx2.Location = New System.Drawing.Point(36, 83)
        Me.tbx2.Name = "tbx2"
        Me.tbx2.ReadOnly = true
        Me.tbx2.Size = New System.Drawing.Size(141, 20)
        Me.tbx2.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(7, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "X2:"
        '
        'tby1
        '
        Me.tby1.BackColor = System.Drawing.Color.White
        Me.tby1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tby1.Location = New System.Drawing.Point(36, 50)
        Me.tby1.Name = "tby1"
        Me.tby1.ReadOnly = true
        Me.tby1.Size = New System.Drawing.Size(141, 20)
        Me.tby1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(7, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "y1:"
        '
        'tbx1
        '
        Me.tbx1.BackColor = System.Drawing.Color.White
        Me.tbx1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbx1.Location = New System.Drawing.Point(36, 17)
        Me.tbx1.Name = "tbx1"
        Me.tbx1.ReadOnly = true
        Me.tbx1.Size = New System.Drawing.Size(141, 20)
        Me.tbx1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(7, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "X1:"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(5, 68)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = true
        Me.TextBox1.Size = New System.Drawing.Size(183, 20)
        Me.TextBox1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(3, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Όνομα αρχείου:"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.White
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton5, Me.ToolStripButton6, Me.ToolStripButton1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(208, 43)
        Me.ToolStrip2.TabIndex = 4
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.AutoSize = false
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = My.Resources.Resources._select
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Margin = New System.Windows.Forms.Padding(9, 1, 9, 2)
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(40, 40)
        Me.ToolStripButton5.Text = "&Καθαρισμός ενεργειών"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.AutoSize = false
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton6.Image = My.Resources.Resources.download_3
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Margin = New System.Windows.Forms.Padding(9, 1, 9, 2)
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(40, 40)
        Me.ToolStripButton6.Text = "Αποθήκευση Εικόνας"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = false
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.selectArea7
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(40, 40)
        Me.ToolStripButton1.Text = "Επιλογή περιοχής διαμόρφωσης"
        '
        'PictureBoxKtimaWeb2
        '
        Me.PictureBoxKtimaWeb2.BackColor = System.Drawing.Color.Black
        Me.PictureBoxKtimaWeb2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxKtimaWeb2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxKtimaWeb2.Name = "PictureBoxKtimaWeb2"
        Me.PictureBoxKtimaWeb2.Size = New System.Drawing.Size(759, 573)
        Me.PictureBoxKtimaWeb2.TabIndex = 2
        Me.PictureBoxKtimaWeb2.TabStop = false
        '
        'PictureBoxKtimaWeb
        '
        Me.PictureBoxKtimaWeb.BackColor = System.Drawing.Color.White
        Me.PictureBoxKtimaWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxKtimaWeb.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxKtimaWeb.Name = "PictureBoxKtimaWeb"
        Me.PictureBoxKtimaWeb.Size = New System.Drawing.Size(759, 573)
        Me.PictureBoxKtimaWeb.TabIndex = 1
        Me.PictureBoxKtimaWeb.TabStop = false
        '
        'Form_KtimaWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(971, 573)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "Form_KtimaWeb"
        Me.ShowIcon = false
        Me.Text = "Κτηματολόγιο"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel1.PerformLayout
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.ToolStrip2.ResumeLayout(false)
        Me.ToolStrip2.PerformLayout
        CType(Me.PictureBoxKtimaWeb2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBoxKtimaWeb,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxKtimaWeb As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tby4 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbx4 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tby3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbx3 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tby2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbx2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tby1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbx1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxKtimaWeb2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
