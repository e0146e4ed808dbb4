<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_AnixiKtimatologioy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_AnixiKtimatologioy))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cb_perioxi = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tb_anoxi = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tb_embadon_me_anoxi = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.tb_embadon_xoris_anoxi = New System.Windows.Forms.TextBox()
        Me.nup_perimetros = New System.Windows.Forms.NumericUpDown()
        Me.nup_embadon = New System.Windows.Forms.NumericUpDown()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.nup_perimetros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nup_embadon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(43, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Εμβαδό Πολυγ.:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Περίμετρος Πολ.:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(89, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Περιοχή:"
        '
        'cb_perioxi
        '
        Me.cb_perioxi.FormattingEnabled = True
        Me.cb_perioxi.Items.AddRange(New Object() {"Αστική", "Μη Αστική"})
        Me.cb_perioxi.Location = New System.Drawing.Point(136, 84)
        Me.cb_perioxi.Name = "cb_perioxi"
        Me.cb_perioxi.Size = New System.Drawing.Size(112, 21)
        Me.cb_perioxi.TabIndex = 3
        Me.cb_perioxi.Text = "Μη Αστική"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(136, 121)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Υπολογισμός"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tb_anoxi
        '
        Me.tb_anoxi.Location = New System.Drawing.Point(136, 159)
        Me.tb_anoxi.Name = "tb_anoxi"
        Me.tb_anoxi.ReadOnly = True
        Me.tb_anoxi.Size = New System.Drawing.Size(112, 20)
        Me.tb_anoxi.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(58, 162)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Τιμή Ανοχής:"
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(265, 157)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 25)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "?"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 256)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(319, 22)
        Me.StatusStrip1.TabIndex = 12
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(33, 196)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Εμβαδό με Ανοχή:"
        '
        'tb_embadon_me_anoxi
        '
        Me.tb_embadon_me_anoxi.Location = New System.Drawing.Point(136, 193)
        Me.tb_embadon_me_anoxi.Name = "tb_embadon_me_anoxi"
        Me.tb_embadon_me_anoxi.ReadOnly = True
        Me.tb_embadon_me_anoxi.Size = New System.Drawing.Size(112, 20)
        Me.tb_embadon_me_anoxi.TabIndex = 13
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(36, 231)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(93, 13)
        Me.label6.TabIndex = 16
        Me.label6.Text = "Εμβαδό χωρίς Ανοχή:"
        '
        'tb_embadon_xoris_anoxi
        '
        Me.tb_embadon_xoris_anoxi.Location = New System.Drawing.Point(136, 228)
        Me.tb_embadon_xoris_anoxi.Name = "tb_embadon_xoris_anoxi"
        Me.tb_embadon_xoris_anoxi.ReadOnly = True
        Me.tb_embadon_xoris_anoxi.Size = New System.Drawing.Size(112, 20)
        Me.tb_embadon_xoris_anoxi.TabIndex = 15
        '
        'nup_perimetros
        '
        Me.nup_perimetros.DecimalPlaces = 2
        Me.nup_perimetros.Location = New System.Drawing.Point(136, 51)
        Me.nup_perimetros.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.nup_perimetros.Name = "nup_perimetros"
        Me.nup_perimetros.Size = New System.Drawing.Size(112, 20)
        Me.nup_perimetros.TabIndex = 2
        Me.nup_perimetros.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'nup_embadon
        '
        Me.nup_embadon.DecimalPlaces = 2
        Me.nup_embadon.Location = New System.Drawing.Point(136, 16)
        Me.nup_embadon.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.nup_embadon.Name = "nup_embadon"
        Me.nup_embadon.Size = New System.Drawing.Size(112, 20)
        Me.nup_embadon.TabIndex = 1
        Me.nup_embadon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Form_AnixiKtimatologioy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(319, 278)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.tb_embadon_xoris_anoxi)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.tb_embadon_me_anoxi)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tb_anoxi)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cb_perioxi)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nup_perimetros)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nup_embadon)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_AnixiKtimatologioy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ανοχή Κτηματολογίου"
        Me.TopMost = True
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.nup_perimetros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nup_embadon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cb_perioxi As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tb_anoxi As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tb_embadon_me_anoxi As System.Windows.Forms.TextBox
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents tb_embadon_xoris_anoxi As System.Windows.Forms.TextBox
    Friend WithEvents nup_perimetros As System.Windows.Forms.NumericUpDown
    Friend WithEvents nup_embadon As System.Windows.Forms.NumericUpDown

End Class
