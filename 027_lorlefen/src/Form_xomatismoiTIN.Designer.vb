<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_xomatismoiTIN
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form_xomatismoiTIN))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.NUD_IpsometroTelikisEpipedisEpifaneias = New System.Windows.Forms.NumericUpDown()
        Me.RB_TelikiEpifaneiaEpipedo = New System.Windows.Forms.RadioButton()
        Me.RB_SelectTelikiEpifaneia = New System.Windows.Forms.RadioButton()
        Me.Tb_NameTelikiEpifaneia = New System.Windows.Forms.TextBox()
        Me.Btn_SelectTelikiEpifaneia = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.NUD__IpsometroArxikisEpipedisEpifaneias = New System.Windows.Forms.NumericUpDown()
        Me.RB_ArxikiEpifaneiaEpipedo = New System.Windows.Forms.RadioButton()
        Me.RB_SelectArxikiEpifaneia = New System.Windows.Forms.RadioButton()
        Me.Tb_NameArxikiEpifaneia = New System.Windows.Forms.TextBox()
        Me.Btn_SelectArxikiEpifaneia = New System.Windows.Forms.Button()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NUD_IpsometroTelikisEpipedisEpifaneias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NUD__IpsometroArxikisEpipedisEpifaneias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NUD_IpsometroTelikisEpipedisEpifaneias)
        Me.GroupBox2.Controls.Add(Me.RB_TelikiEpifaneiaEpipedo)
        Me.GroupBox2.Controls.Add(Me.RB_SelectTelikiEpifaneia)
        Me.GroupBox2.Controls.Add(Me.Tb_NameTelikiEpifaneia)
        Me.GroupBox2.Controls.Add(Me.Btn_SelectTelikiEpifaneia)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 153)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(417, 115)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Τελική Επιφάνεια"
        '
        'NUD_IpsometroTelikisEpipedisEpifaneias
        '
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.DecimalPlaces = 2
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.Location = New System.Drawing.Point(216, 78)
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.Name = "NUD_IpsometroTelikisEpipedisEpifaneias"
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.Size = New System.Drawing.Size(186, 20)
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.TabIndex = 7
        Me.NUD_IpsometroTelikisEpipedisEpifaneias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RB_TelikiEpifaneiaEpipedo
        '
        Me.RB_TelikiEpifaneiaEpipedo.AutoSize = True
        Me.RB_TelikiEpifaneiaEpipedo.Location = New System.Drawing.Point(6, 81)
        Me.RB_TelikiEpifaneiaEpipedo.Name = "RB_TelikiEpifaneiaEpipedo"
        Me.RB_TelikiEpifaneiaEpipedo.Size = New System.Drawing.Size(197, 17)
        Me.RB_TelikiEpifaneiaEpipedo.TabIndex = 5
        Me.RB_TelikiEpifaneiaEpipedo.Text = "Τελική Επιφάνεια Επίπεδο Ύψος (z)"
        Me.RB_TelikiEpifaneiaEpipedo.UseVisualStyleBackColor = True
        '
        'RB_SelectTelikiEpifaneia
        '
        Me.RB_SelectTelikiEpifaneia.AutoSize = True
        Me.RB_SelectTelikiEpifaneia.Checked = True
        Me.RB_SelectTelikiEpifaneia.Location = New System.Drawing.Point(6, 36)
        Me.RB_SelectTelikiEpifaneia.Name = "RB_SelectTelikiEpifaneia"
        Me.RB_SelectTelikiEpifaneia.Size = New System.Drawing.Size(14, 13)
        Me.RB_SelectTelikiEpifaneia.TabIndex = 4
        Me.RB_SelectTelikiEpifaneia.TabStop = True
        Me.RB_SelectTelikiEpifaneia.UseVisualStyleBackColor = True
        '
        'Tb_NameTelikiEpifaneia
        '
        Me.Tb_NameTelikiEpifaneia.BackColor = System.Drawing.Color.White
        Me.Tb_NameTelikiEpifaneia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tb_NameTelikiEpifaneia.Location = New System.Drawing.Point(216, 32)
        Me.Tb_NameTelikiEpifaneia.Name = "Tb_NameTelikiEpifaneia"
        Me.Tb_NameTelikiEpifaneia.ReadOnly = True
        Me.Tb_NameTelikiEpifaneia.Size = New System.Drawing.Size(186, 20)
        Me.Tb_NameTelikiEpifaneia.TabIndex = 3
        Me.Tb_NameTelikiEpifaneia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_SelectTelikiEpifaneia
        '
        Me.Btn_SelectTelikiEpifaneia.Location = New System.Drawing.Point(26, 30)
        Me.Btn_SelectTelikiEpifaneia.Name = "Btn_SelectTelikiEpifaneia"
        Me.Btn_SelectTelikiEpifaneia.Size = New System.Drawing.Size(177, 25)
        Me.Btn_SelectTelikiEpifaneia.TabIndex = 1
        Me.Btn_SelectTelikiEpifaneia.Text = "Επιφάνεια Εδάφους"
        Me.Btn_SelectTelikiEpifaneia.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.NUD__IpsometroArxikisEpipedisEpifaneias)
        Me.GroupBox4.Controls.Add(Me.RB_ArxikiEpifaneiaEpipedo)
        Me.GroupBox4.Controls.Add(Me.RB_SelectArxikiEpifaneia)
        Me.GroupBox4.Controls.Add(Me.Tb_NameArxikiEpifaneia)
        Me.GroupBox4.Controls.Add(Me.Btn_SelectArxikiEpifaneia)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(417, 115)
        Me.GroupBox4.TabIndex = 47
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Αρχική Επιφάνεια"
        '
        'NUD__IpsometroArxikisEpipedisEpifaneias
        '
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.DecimalPlaces = 2
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.Location = New System.Drawing.Point(216, 81)
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.Name = "NUD__IpsometroArxikisEpipedisEpifaneias"
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.Size = New System.Drawing.Size(186, 20)
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.TabIndex = 6
        Me.NUD__IpsometroArxikisEpipedisEpifaneias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RB_ArxikiEpifaneiaEpipedo
        '
        Me.RB_ArxikiEpifaneiaEpipedo.AutoSize = True
        Me.RB_ArxikiEpifaneiaEpipedo.Location = New System.Drawing.Point(6, 81)
        Me.RB_ArxikiEpifaneiaEpipedo.Name = "RB_ArxikiEpifaneiaEpipedo"
        Me.RB_ArxikiEpifaneiaEpipedo.Size = New System.Drawing.Size(197, 17)
        Me.RB_ArxikiEpifaneiaEpipedo.TabIndex = 5
        Me.RB_ArxikiEpifaneiaEpipedo.Text = "Αρχική Επιφάνεια Επίπεδο Ύψος (z)"
        Me.RB_ArxikiEpifaneiaEpipedo.UseVisualStyleBackColor = True
        '
        'RB_SelectArxikiEpifaneia
        '
        Me.RB_SelectArxikiEpifaneia.AutoSize = True
        Me.RB_SelectArxikiEpifaneia.Checked = True
        Me.RB_SelectArxikiEpifaneia.Location = New System.Drawing.Point(6, 36)
        Me.RB_SelectArxikiEpifaneia.Name = "RB_SelectArxikiEpifaneia"
        Me.RB_SelectArxikiEpifaneia.Size = New System.Drawing.Size(14, 13)
        Me.RB_SelectArxikiEpifaneia.TabIndex = 4
        Me.RB_SelectArxikiEpifaneia.TabStop = True
        Me.RB_SelectArxikiEpifaneia.UseVisualStyleBackColor = True
        '
        'Tb_NameArxikiEpifaneia
        '
        Me.Tb_NameArxikiEpifaneia.BackColor = System.Drawing.Color.White
        Me.Tb_NameArxikiEpifaneia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tb_NameArxikiEpifaneia.Location = New System.Drawing.Point(216, 32)
        Me.Tb_NameArxikiEpifaneia.Name = "Tb_NameArxikiEpifaneia"
        Me.Tb_NameArxikiEpifaneia.ReadOnly = True
        Me.Tb_NameArxikiEpifaneia.Size = New System.Drawing.Size(186, 20)
        Me.Tb_NameArxikiEpifaneia.TabIndex = 3
        Me.Tb_NameArxikiEpifaneia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Btn_SelectArxikiEpifaneia
        '
        Me.Btn_SelectArxikiEpifaneia.Location = New System.Drawing.Point(26, 30)
        Me.Btn_SelectArxikiEpifaneia.Name = "Btn_SelectArxikiEpifaneia"
        Me.Btn_SelectArxikiEpifaneia.Size = New System.Drawing.Size(177, 25)
        Me.Btn_SelectArxikiEpifaneia.TabIndex = 1
        Me.Btn_SelectArxikiEpifaneia.Text = "Επιφάνεια Εδάφους"
        Me.Btn_SelectArxikiEpifaneia.UseVisualStyleBackColor = True
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Location = New System.Drawing.Point(294, 286)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(120, 25)
        Me.Btn_Cancel.TabIndex = 46
        Me.Btn_Cancel.Text = "Ακυρο"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Btn_OK
        '
        Me.Btn_OK.Location = New System.Drawing.Point(147, 286)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(120, 25)
        Me.Btn_OK.TabIndex = 45
        Me.Btn_OK.Text = "OK"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.WebView21)
        Me.Panel1.Location = New System.Drawing.Point(435, 14)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(0, 296)
        Me.Panel1.TabIndex = 49
        '
        'WebView21
        '
        Me.WebView21.AllowExternalDrop = True
        Me.WebView21.CreationProperties = Nothing
        Me.WebView21.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView21.Location = New System.Drawing.Point(0, 0)
        Me.WebView21.Name = "WebView21"
        Me.WebView21.Size = New System.Drawing.Size(0, 294)
        Me.WebView21.TabIndex = 0
        Me.WebView21.ZoomFactor = 1.0R
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(58, 325)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 50
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(38, 355)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(366, 98)
        Me.TextBox1.TabIndex = 51
        '
        'Form_xomatismoiTIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(441, 322)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_xomatismoiTIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Υπολόγισμοι ΤΙΝ"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NUD_IpsometroTelikisEpipedisEpifaneias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NUD__IpsometroArxikisEpipedisEpifaneias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RB_TelikiEpifaneiaEpipedo As RadioButton
    Friend WithEvents RB_SelectTelikiEpifaneia As RadioButton
    Friend WithEvents Tb_NameTelikiEpifaneia As TextBox
    Friend WithEvents Btn_SelectTelikiEpifaneia As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents RB_ArxikiEpifaneiaEpipedo As RadioButton
    Friend WithEvents RB_SelectArxikiEpifaneia As RadioButton
    Friend WithEvents Tb_NameArxikiEpifaneia As TextBox
    Friend WithEvents Btn_SelectArxikiEpifaneia As Button
    Friend WithEvents Btn_Cancel As Button
    Friend WithEvents Btn_OK As Button
    Friend WithEvents NUD_IpsometroTelikisEpipedisEpifaneias As NumericUpDown
    Friend WithEvents NUD__IpsometroArxikisEpipedisEpifaneias As NumericUpDown
    Friend WithEvents Panel1 As Panel
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents Button1 As Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
