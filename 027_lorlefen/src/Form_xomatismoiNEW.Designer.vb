<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_xomatismoiNEW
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_xomatismoiNEW))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CB_diatomeStousKomvous = New System.Windows.Forms.CheckBox()
        Me.NudTextHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_PlatosMexriOriodiatomis = New System.Windows.Forms.CheckBox()
        Me.TB_ApostasiDiatomon = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Tb_platosDeksia = New System.Windows.Forms.TextBox()
        Me.Tb_platosAristera = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_SelectAkosna = New System.Windows.Forms.Button()
        Me.Btn_SelectArxikiEpifaneia = New System.Windows.Forms.Button()
        Me.Tb_NameArxikiEpifaneia = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Tb_IpsometroArxikisEpipedisEpifaneias = New System.Windows.Forms.TextBox()
        Me.RB_ArxikiEpifaneiaEpipedo = New System.Windows.Forms.RadioButton()
        Me.RB_SelectArxikiEpifaneia = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Tb_IpsometroTelikisEpipedisEpifaneias = New System.Windows.Forms.TextBox()
        Me.RB_TelikiEpifaneiaEpipedo = New System.Windows.Forms.RadioButton()
        Me.RB_SelectTelikiEpifaneia = New System.Windows.Forms.RadioButton()
        Me.Tb_NameTelikiEpifaneia = New System.Windows.Forms.TextBox()
        Me.Btn_SelectTelikiEpifaneia = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        CType(Me.NudTextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CB_diatomeStousKomvous)
        Me.GroupBox3.Controls.Add(Me.NudTextHeight)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 225)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(359, 86)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Επιλογες Σκαριφησματος Διατομών"
        '
        'CB_diatomeStousKomvous
        '
        Me.CB_diatomeStousKomvous.AutoSize = True
        Me.CB_diatomeStousKomvous.Location = New System.Drawing.Point(9, 61)
        Me.CB_diatomeStousKomvous.Name = "CB_diatomeStousKomvous"
        Me.CB_diatomeStousKomvous.Size = New System.Drawing.Size(309, 17)
        Me.CB_diatomeStousKomvous.TabIndex = 39
        Me.CB_diatomeStousKomvous.Text = "Οι Διατομές να τοποθετηθούν στους κόμβους(ακμές κτλ)"
        Me.CB_diatomeStousKomvous.UseVisualStyleBackColor = True
        '
        'NudTextHeight
        '
        Me.NudTextHeight.DecimalPlaces = 2
        Me.NudTextHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeight.Location = New System.Drawing.Point(98, 23)
        Me.NudTextHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeight.Name = "NudTextHeight"
        Me.NudTextHeight.Size = New System.Drawing.Size(49, 20)
        Me.NudTextHeight.TabIndex = 38
        Me.NudTextHeight.Value = New Decimal(New Integer() {6, 0, 0, 65536})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Ύψος Κειμένου:"
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.Location = New System.Drawing.Point(675, 286)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(120, 25)
        Me.Btn_Cancel.TabIndex = 41
        Me.Btn_Cancel.Text = "Ακυρωση"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Btn_OK
        '
        Me.Btn_OK.Location = New System.Drawing.Point(528, 286)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(120, 25)
        Me.Btn_OK.TabIndex = 40
        Me.Btn_OK.Text = "Ok"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_PlatosMexriOriodiatomis)
        Me.GroupBox1.Controls.Add(Me.TB_ApostasiDiatomon)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Tb_platosDeksia)
        Me.GroupBox1.Controls.Add(Me.Tb_platosAristera)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Btn_SelectAkosna)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 207)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Επιλογες Διατομών"
        '
        'cb_PlatosMexriOriodiatomis
        '
        Me.cb_PlatosMexriOriodiatomis.AutoSize = True
        Me.cb_PlatosMexriOriodiatomis.Location = New System.Drawing.Point(24, 173)
        Me.cb_PlatosMexriOriodiatomis.Name = "cb_PlatosMexriOriodiatomis"
        Me.cb_PlatosMexriOriodiatomis.Size = New System.Drawing.Size(330, 17)
        Me.cb_PlatosMexriOriodiatomis.TabIndex = 34
        Me.cb_PlatosMexriOriodiatomis.Text = "Πλάτος κατά μήκος,μέχρι  όριο από τον υπολογισμό διατομής"
        Me.cb_PlatosMexriOriodiatomis.UseVisualStyleBackColor = True
        '
        'TB_ApostasiDiatomon
        '
        Me.TB_ApostasiDiatomon.BackColor = System.Drawing.Color.White
        Me.TB_ApostasiDiatomon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TB_ApostasiDiatomon.Location = New System.Drawing.Point(180, 137)
        Me.TB_ApostasiDiatomon.Name = "TB_ApostasiDiatomon"
        Me.TB_ApostasiDiatomon.Size = New System.Drawing.Size(100, 20)
        Me.TB_ApostasiDiatomon.TabIndex = 33
        Me.TB_ApostasiDiatomon.Text = "30.00"
        Me.TB_ApostasiDiatomon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(113, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Απόσταση Διατομών:"
        '
        'Tb_platosDeksia
        '
        Me.Tb_platosDeksia.BackColor = System.Drawing.Color.White
        Me.Tb_platosDeksia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tb_platosDeksia.Location = New System.Drawing.Point(180, 98)
        Me.Tb_platosDeksia.Name = "Tb_platosDeksia"
        Me.Tb_platosDeksia.Size = New System.Drawing.Size(100, 20)
        Me.Tb_platosDeksia.TabIndex = 31
        Me.Tb_platosDeksia.Text = "100.00"
        Me.Tb_platosDeksia.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Tb_platosAristera
        '
        Me.Tb_platosAristera.BackColor = System.Drawing.Color.White
        Me.Tb_platosAristera.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tb_platosAristera.Location = New System.Drawing.Point(180, 59)
        Me.Tb_platosAristera.Name = "Tb_platosAristera"
        Me.Tb_platosAristera.Size = New System.Drawing.Size(100, 20)
        Me.Tb_platosAristera.TabIndex = 30
        Me.Tb_platosAristera.Text = "100.00"
        Me.Tb_platosAristera.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 13)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Πλάτος προς τα Δεξιά:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(149, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Πλάτος προς τα Αριστερά:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Επιλογή Άξονα Διατομών:"
        '
        'Btn_SelectAkosna
        '
        Me.Btn_SelectAkosna.Image = My.Resources.Resources.draw_line_3
        Me.Btn_SelectAkosna.Location = New System.Drawing.Point(180, 19)
        Me.Btn_SelectAkosna.Name = "Btn_SelectAkosna"
        Me.Btn_SelectAkosna.Size = New System.Drawing.Size(100, 25)
        Me.Btn_SelectAkosna.TabIndex = 1
        Me.Btn_SelectAkosna.UseVisualStyleBackColor = True
        '
        'Btn_SelectArxikiEpifaneia
        '
        Me.Btn_SelectArxikiEpifaneia.Location = New System.Drawing.Point(26, 30)
        Me.Btn_SelectArxikiEpifaneia.Name = "Btn_SelectArxikiEpifaneia"
        Me.Btn_SelectArxikiEpifaneia.Size = New System.Drawing.Size(177, 25)
        Me.Btn_SelectArxikiEpifaneia.TabIndex = 1
        Me.Btn_SelectArxikiEpifaneia.Text = "Επιλογή Αρχικής Επιφάνειας:"
        Me.Btn_SelectArxikiEpifaneia.UseVisualStyleBackColor = True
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
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Tb_IpsometroArxikisEpipedisEpifaneias)
        Me.GroupBox4.Controls.Add(Me.RB_ArxikiEpifaneiaEpipedo)
        Me.GroupBox4.Controls.Add(Me.RB_SelectArxikiEpifaneia)
        Me.GroupBox4.Controls.Add(Me.Tb_NameArxikiEpifaneia)
        Me.GroupBox4.Controls.Add(Me.Btn_SelectArxikiEpifaneia)
        Me.GroupBox4.Location = New System.Drawing.Point(408, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(417, 115)
        Me.GroupBox4.TabIndex = 43
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ιδιότητες Αρχικής Επιφάνειας "
        '
        'Tb_IpsometroArxikisEpipedisEpifaneias
        '
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.BackColor = System.Drawing.Color.White
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.Location = New System.Drawing.Point(216, 79)
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.Name = "Tb_IpsometroArxikisEpipedisEpifaneias"
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.Size = New System.Drawing.Size(186, 20)
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.TabIndex = 6
        Me.Tb_IpsometroArxikisEpipedisEpifaneias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RB_ArxikiEpifaneiaEpipedo
        '
        Me.RB_ArxikiEpifaneiaEpipedo.AutoSize = True
        Me.RB_ArxikiEpifaneiaEpipedo.Location = New System.Drawing.Point(6, 81)
        Me.RB_ArxikiEpifaneiaEpipedo.Name = "RB_ArxikiEpifaneiaEpipedo"
        Me.RB_ArxikiEpifaneiaEpipedo.Size = New System.Drawing.Size(197, 17)
        Me.RB_ArxikiEpifaneiaEpipedo.TabIndex = 5
        Me.RB_ArxikiEpifaneiaEpipedo.Text = "Οριζόντιο Επίπεδο - Ύψους (m.)"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Tb_IpsometroTelikisEpipedisEpifaneias)
        Me.GroupBox2.Controls.Add(Me.RB_TelikiEpifaneiaEpipedo)
        Me.GroupBox2.Controls.Add(Me.RB_SelectTelikiEpifaneia)
        Me.GroupBox2.Controls.Add(Me.Tb_NameTelikiEpifaneia)
        Me.GroupBox2.Controls.Add(Me.Btn_SelectTelikiEpifaneia)
        Me.GroupBox2.Location = New System.Drawing.Point(408, 153)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(417, 115)
        Me.GroupBox2.TabIndex = 44
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ιδιότητες Τελικής Επιφάνειας"
        '
        'Tb_IpsometroTelikisEpipedisEpifaneias
        '
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.BackColor = System.Drawing.Color.White
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.Location = New System.Drawing.Point(216, 79)
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.Name = "Tb_IpsometroTelikisEpipedisEpifaneias"
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.Size = New System.Drawing.Size(186, 20)
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.TabIndex = 6
        Me.Tb_IpsometroTelikisEpipedisEpifaneias.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RB_TelikiEpifaneiaEpipedo
        '
        Me.RB_TelikiEpifaneiaEpipedo.AutoSize = True
        Me.RB_TelikiEpifaneiaEpipedo.Location = New System.Drawing.Point(6, 81)
        Me.RB_TelikiEpifaneiaEpipedo.Name = "RB_TelikiEpifaneiaEpipedo"
        Me.RB_TelikiEpifaneiaEpipedo.Size = New System.Drawing.Size(197, 17)
        Me.RB_TelikiEpifaneiaEpipedo.TabIndex = 5
        Me.RB_TelikiEpifaneiaEpipedo.Text = "Οριζόντιο Επίπεδο - Ύψους (m.)"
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
        '
        'Btn_SelectTelikiEpifaneia
        '
        Me.Btn_SelectTelikiEpifaneia.Location = New System.Drawing.Point(26, 30)
        Me.Btn_SelectTelikiEpifaneia.Name = "Btn_SelectTelikiEpifaneia"
        Me.Btn_SelectTelikiEpifaneia.Size = New System.Drawing.Size(177, 25)
        Me.Btn_SelectTelikiEpifaneia.TabIndex = 1
        Me.Btn_SelectTelikiEpifaneia.Text = "Επιλογή Τελικής Επιφάνειας:"
        Me.Btn_SelectTelikiEpifaneia.UseVisualStyleBackColor = True
        '
        'Form_xomatismoiNEW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 336)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_xomatismoiNEW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Xomatismoi Versions"
        Me.TopMost = True
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.NudTextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents NudTextHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents Btn_Cancel As Button
    Friend WithEvents Btn_OK As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cb_PlatosMexriOriodiatomis As CheckBox
    Friend WithEvents TB_ApostasiDiatomon As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Tb_platosDeksia As TextBox
    Friend WithEvents Tb_platosAristera As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Btn_SelectAkosna As Button
    Friend WithEvents Btn_SelectArxikiEpifaneia As Button
    Friend WithEvents Tb_NameArxikiEpifaneia As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Tb_IpsometroArxikisEpipedisEpifaneias As TextBox
    Friend WithEvents RB_ArxikiEpifaneiaEpipedo As RadioButton
    Friend WithEvents RB_SelectArxikiEpifaneia As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Tb_IpsometroTelikisEpipedisEpifaneias As TextBox
    Friend WithEvents RB_TelikiEpifaneiaEpipedo As RadioButton
    Friend WithEvents RB_SelectTelikiEpifaneia As RadioButton
    Friend WithEvents Tb_NameTelikiEpifaneia As TextBox
    Friend WithEvents Btn_SelectTelikiEpifaneia As Button
    Friend WithEvents CB_diatomeStousKomvous As CheckBox
End Class
