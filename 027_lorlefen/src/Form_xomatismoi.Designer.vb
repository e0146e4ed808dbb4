<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_xomatismoi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_xomatismoi))
        Me.GroupBox2 = New GroupBox()
        Me.Button1 = New Button()
        Me.TextBox1 = New TextBox()
        Me.Button3 = New Button()
        Me.TextBox2 = New TextBox()
        Me.GroupBox1 = New GroupBox()
        Me.TextBox5 = New TextBox()
        Me.Label4 = New Label()
        Me.TextBox4 = New TextBox()
        Me.TextBox3 = New TextBox()
        Me.Label3 = New Label()
        Me.Label2 = New Label()
        Me.Label1 = New Label()
        Me.Button4 = New Button()
        Me.Button2 = New Button()
        Me.Button5 = New Button()
        Me.Label5 = New Label()
        Me.OpenFileDialog1 = New OpenFileDialog()
        Me.GroupBox3 = New GroupBox()
        Me.NudTextHeight = New NumericUpDown()
        Me.CheckBox2 = New CheckBox()
        Me.SaveFileDialog1 = New SaveFileDialog()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NudTextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.TextBox2)
        Me.GroupBox2.Location = New Point(285, 107)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New Size(274, 95)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Επιφάνεια Υο"
        '
        'Button1
        '
        Me.Button1.Location = New Point(6, 61)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New Size(60, 20)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "Άνοιγμα"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = SystemColors.Control
        Me.TextBox1.Location = New Point(73, 61)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New Size(186, 20)
        Me.TextBox1.TabIndex = 26
        '
        'Button3
        '
        Me.Button3.Location = New Point(6, 22)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New Size(60, 20)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Άνοιγμα"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = SystemColors.Control
        Me.TextBox2.Location = New Point(73, 22)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New Size(186, 20)
        Me.TextBox2.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Location = New Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New Size(260, 190)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Προδιαγραφές"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New Point(180, 137)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New Size(60, 20)
        Me.TextBox5.TabIndex = 33
        Me.TextBox5.Text = "5.00"
        Me.TextBox5.TextAlign = HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New Point(21, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New Size(113, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Διαγώνιο ασφαλείας"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New Point(180, 98)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New Size(60, 20)
        Me.TextBox4.TabIndex = 31
        Me.TextBox4.Text = "2.00"
        Me.TextBox4.TextAlign = HorizontalAlignment.Right
        '
        'TextBox3
        '
        Me.TextBox3.Location = New Point(180, 59)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New Size(60, 20)
        Me.TextBox3.TabIndex = 30
        Me.TextBox3.Text = "2.00"
        Me.TextBox3.TextAlign = HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New Point(21, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New Size(128, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Πλάτος Απόθεσης (μ.)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(21, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New Size(149, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Απόσταση Τομής (Μέτρα)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(21, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New Size(133, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Διάμετρος Κύκλου (μ.)"
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.draw_line_3
        Me.Button4.Location = New Point(180, 19)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New Size(60, 20)
        Me.Button4.TabIndex = 1
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New Point(444, 211)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New Size(100, 25)
        Me.Button2.TabIndex = 27
        Me.Button2.Text = "ΕΞΟΔΟΣ"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New Point(321, 211)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New Size(100, 25)
        Me.Button5.TabIndex = 26
        Me.Button5.Text = "Εκκίνηση"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New Point(6, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New Size(86, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Ύψος Κειμένου"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NudTextHeight)
        Me.GroupBox3.Controls.Add(Me.CheckBox2)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New Point(285, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New Size(274, 86)
        Me.GroupBox3.TabIndex = 37
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Generate output file"
        '
        'NudTextHeight
        '
        Me.NudTextHeight.DecimalPlaces = 2
        Me.NudTextHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeight.Location = New Point(98, 23)
        Me.NudTextHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeight.Name = "NudTextHeight"
        Me.NudTextHeight.Size = New Size(49, 20)
        Me.NudTextHeight.TabIndex = 38
        Me.NudTextHeight.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = CheckState.Checked
        Me.CheckBox2.Location = New Point(9, 58)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New Size(250, 17)
        Me.CheckBox2.TabIndex = 37
        Me.CheckBox2.Text = "Εμφάνιση σελίδας Επεξεργασμένου αποτελέσματος"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Form_xomatismoi
        '
        Me.AutoScaleDimensions = New SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(571, 245)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_xomatismoi"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "ΠΡΟΘΗΚΕΥΣΗ ΧΩΜΑΤΙΣΜΟΥ ΑΠΟ ΒΑΘΙΑ ΣΕ ΥΠΑΡΧΟΥΣΑ ΕΠΙΦΑΝΕΙΑ"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NudTextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button3 As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Button4 As Button
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents NudTextHeight As NumericUpDown
End Class
