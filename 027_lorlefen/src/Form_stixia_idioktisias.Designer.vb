<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_stixia_idioktisias
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_stixia_idioktisias))
        Me.CB_scale = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Btn_resetChangesKlimaka = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.NUD_diastaseis = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NUD_syntetagmenes = New System.Windows.Forms.NumericUpDown()
        Me.label4444 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.label4334 = New System.Windows.Forms.Label()
        Me.NUD_Htxt = New System.Windows.Forms.NumericUpDown()
        Me.NUD_dekadika_psifia = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NUD_aktina = New System.Windows.Forms.NumericUpDown()
        Me.Btn_saveChangesKlimaka = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CbEpilogiPolaplonIdioktision = New System.Windows.Forms.CheckBox()
        Me.CB_export_pinaka_synt_to_txt = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato = New System.Windows.Forms.CheckBox()
        Me.CB_pinaka_synt_anagrafi_synt_kentro = New System.Windows.Forms.CheckBox()
        Me.PB_RB_morfi_pinaka = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RB_morfi_pinaka_3 = New System.Windows.Forms.RadioButton()
        Me.RB_morfi_pinaka_2 = New System.Windows.Forms.RadioButton()
        Me.RB_morfi_pinaka_1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TB_pinaka_synt_epikefalida = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NUD_diastaseis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_syntetagmenes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_Htxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_dekadika_psifia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_aktina, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.PB_RB_morfi_pinaka, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'CB_scale
        '
        Me.CB_scale.FormattingEnabled = True
        Me.CB_scale.Location = New System.Drawing.Point(82, 31)
        Me.CB_scale.Name = "CB_scale"
        Me.CB_scale.Size = New System.Drawing.Size(60, 21)
        Me.CB_scale.TabIndex = 0
        Me.CB_scale.Text = "1:200"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Κλίμακα"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(294, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 142)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αρίθμηση"
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Enabled = False
        Me.CheckBox6.Location = New System.Drawing.Point(7, 119)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(139, 17)
        Me.CheckBox6.TabIndex = 6
        Me.CheckBox6.Text = "Συνεχόμενη Αρίθμηση"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(72, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Σημειακής Αριθ."
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(27, 77)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(39, 20)
        Me.NumericUpDown1.TabIndex = 4
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(70, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Δισδιάστατη"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(27, 41)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(39, 20)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = "-"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(7, 44)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(7, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(62, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Καμία"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Controls.Add(Me.CheckBox3)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(491, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(247, 142)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Στοιχεία"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Enabled = False
        Me.CheckBox4.Location = New System.Drawing.Point(6, 97)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(196, 17)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Ηλικία και άλλα σημαντικά στοιχεία"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Enabled = False
        Me.CheckBox3.Location = New System.Drawing.Point(6, 72)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(214, 17)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Διαστάσεις (Δ και Η ή άλλες σημαντικές)"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(6, 47)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(207, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Συντεταγμένες (Χ,Υ και Ζ αν υπάρχει)"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(6, 22)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(183, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Αριθμός-όνομα μορφολογικού"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(491, 262)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(118, 30)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Εξαγωγή Dxf"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton3)
        Me.GroupBox3.Controls.Add(Me.RadioButton4)
        Me.GroupBox3.Location = New System.Drawing.Point(491, 180)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(247, 76)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Φορά Πινάκων Συντεταγμένων"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(7, 43)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(112, 17)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.Text = "Θετική σειρά (CCW)"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(7, 20)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton4.TabIndex = 0
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Όπως υπάρχει"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(620, 262)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(118, 30)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Ακύρωση"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Checked = True
        Me.CheckBox5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox5.Location = New System.Drawing.Point(294, 180)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(163, 17)
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "Εντοπισμός σημείου έναρξης"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Btn_resetChangesKlimaka
        '
        Me.Btn_resetChangesKlimaka.Location = New System.Drawing.Point(17, 251)
        Me.Btn_resetChangesKlimaka.Name = "Btn_resetChangesKlimaka"
        Me.Btn_resetChangesKlimaka.Size = New System.Drawing.Size(236, 23)
        Me.Btn_resetChangesKlimaka.TabIndex = 6
        Me.Btn_resetChangesKlimaka.Text = "Επαναφορά προκαθορισμένων ρυθμίσεων"
        Me.Btn_resetChangesKlimaka.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.NUD_diastaseis)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.NUD_syntetagmenes)
        Me.GroupBox4.Controls.Add(Me.label4444)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.label4334)
        Me.GroupBox4.Controls.Add(Me.NUD_Htxt)
        Me.GroupBox4.Controls.Add(Me.NUD_dekadika_psifia)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.NUD_aktina)
        Me.GroupBox4.Controls.Add(Me.Btn_saveChangesKlimaka)
        Me.GroupBox4.Controls.Add(Me.Btn_resetChangesKlimaka)
        Me.GroupBox4.Controls.Add(Me.CB_scale)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 15)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(267, 289)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ρυθμίσεις Κλίμακας"
        '
        'NUD_diastaseis
        '
        Me.NUD_diastaseis.DecimalPlaces = 2
        Me.NUD_diastaseis.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_diastaseis.Location = New System.Drawing.Point(210, 151)
        Me.NUD_diastaseis.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_diastaseis.Name = "NUD_diastaseis"
        Me.NUD_diastaseis.Size = New System.Drawing.Size(43, 20)
        Me.NUD_diastaseis.TabIndex = 17
        Me.NUD_diastaseis.Value = New Decimal(New Integer() {50, 0, 0, 131072})
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 155)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(172, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Ύψος κειμένου Διαστάσεων Σημείων"
        '
        'NUD_syntetagmenes
        '
        Me.NUD_syntetagmenes.DecimalPlaces = 2
        Me.NUD_syntetagmenes.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_syntetagmenes.Location = New System.Drawing.Point(210, 185)
        Me.NUD_syntetagmenes.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_syntetagmenes.Name = "NUD_syntetagmenes"
        Me.NUD_syntetagmenes.Size = New System.Drawing.Size(43, 20)
        Me.NUD_syntetagmenes.TabIndex = 15
        Me.NUD_syntetagmenes.Value = New Decimal(New Integer() {50, 0, 0, 131072})
        '
        'label4444
        '
        Me.label4444.AutoSize = True
        Me.label4444.Location = New System.Drawing.Point(14, 189)
        Me.label4444.Name = "label4444"
        Me.label4444.Size = New System.Drawing.Size(192, 13)
        Me.label4444.TabIndex = 14
        Me.label4444.Text = "Ύψος κειμένου Συντεταγμένων Σημείων"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Ψήφια δεκαδικών διαστάσεων Hxt"
        '
        'label4334
        '
        Me.label4334.AutoSize = True
        Me.label4334.Location = New System.Drawing.Point(14, 93)
        Me.label4334.Name = "label4334"
        Me.label4334.Size = New System.Drawing.Size(153, 13)
        Me.label4334.TabIndex = 8
        Me.label4334.Text = "Ακτίνα Περιγράμματος Hxt"
        '
        'NUD_Htxt
        '
        Me.NUD_Htxt.DecimalPlaces = 2
        Me.NUD_Htxt.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_Htxt.Location = New System.Drawing.Point(210, 118)
        Me.NUD_Htxt.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_Htxt.Name = "NUD_Htxt"
        Me.NUD_Htxt.Size = New System.Drawing.Size(43, 20)
        Me.NUD_Htxt.TabIndex = 13
        Me.NUD_Htxt.Value = New Decimal(New Integer() {50, 0, 0, 131072})
        '
        'NUD_dekadika_psifia
        '
        Me.NUD_dekadika_psifia.Location = New System.Drawing.Point(210, 60)
        Me.NUD_dekadika_psifia.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NUD_dekadika_psifia.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUD_dekadika_psifia.Name = "NUD_dekadika_psifia"
        Me.NUD_dekadika_psifia.Size = New System.Drawing.Size(43, 20)
        Me.NUD_dekadika_psifia.TabIndex = 9
        Me.NUD_dekadika_psifia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_dekadika_psifia.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(195, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Ύψος κειμένου αύξων αριθμού Hxt"
        '
        'NUD_aktina
        '
        Me.NUD_aktina.DecimalPlaces = 2
        Me.NUD_aktina.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_aktina.Location = New System.Drawing.Point(210, 89)
        Me.NUD_aktina.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.NUD_aktina.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NUD_aktina.Name = "NUD_aktina"
        Me.NUD_aktina.Size = New System.Drawing.Size(43, 20)
        Me.NUD_aktina.TabIndex = 11
        Me.NUD_aktina.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Btn_saveChangesKlimaka
        '
        Me.Btn_saveChangesKlimaka.Location = New System.Drawing.Point(17, 218)
        Me.Btn_saveChangesKlimaka.Name = "Btn_saveChangesKlimaka"
        Me.Btn_saveChangesKlimaka.Size = New System.Drawing.Size(236, 23)
        Me.Btn_saveChangesKlimaka.TabIndex = 7
        Me.Btn_saveChangesKlimaka.Text = "Αποθήκευση αλλαγών"
        Me.Btn_saveChangesKlimaka.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(761, 341)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CbEpilogiPolaplonIdioktision)
        Me.TabPage1.Controls.Add(Me.CB_export_pinaka_synt_to_txt)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.CheckBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(753, 315)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Κατασκευή Συνόρου"
        '
        'CbEpilogiPolaplonIdioktision
        '
        Me.CbEpilogiPolaplonIdioktision.AutoSize = True
        Me.CbEpilogiPolaplonIdioktision.Location = New System.Drawing.Point(294, 232)
        Me.CbEpilogiPolaplonIdioktision.Name = "CbEpilogiPolaplonIdioktision"
        Me.CbEpilogiPolaplonIdioktision.Size = New System.Drawing.Size(186, 17)
        Me.CbEpilogiPolaplonIdioktision.TabIndex = 18
        Me.CbEpilogiPolaplonIdioktision.Text = "Επιλογή 2-3-4-5.. Ιδιοκτήσεων"
        Me.ToolTip1.SetToolTip(Me.CbEpilogiPolaplonIdioktision, "Επιλέξτε πολλές ιδιοκτησίες φορτώνοντας όρια και κατασκευάζοντας πινάκες συντεταγ" &
        "μένων στο φόντο")
        Me.CbEpilogiPolaplonIdioktision.UseVisualStyleBackColor = True
        '
        'CB_export_pinaka_synt_to_txt
        '
        Me.CB_export_pinaka_synt_to_txt.AutoSize = True
        Me.CB_export_pinaka_synt_to_txt.Location = New System.Drawing.Point(294, 206)
        Me.CB_export_pinaka_synt_to_txt.Name = "CB_export_pinaka_synt_to_txt"
        Me.CB_export_pinaka_synt_to_txt.Size = New System.Drawing.Size(192, 17)
        Me.CB_export_pinaka_synt_to_txt.TabIndex = 17
        Me.CB_export_pinaka_synt_to_txt.Text = "Εξαγωγή Πίνακα Συντεταγμένων"
        Me.ToolTip1.SetToolTip(Me.CB_export_pinaka_synt_to_txt, "Επιλέξτε πολλές ιδιοκτησίες φορτώνοντας όρια και κατασκευάζοντας πινάκες συντεταγ" &
        "μένων στο φόντο")
        Me.CB_export_pinaka_synt_to_txt.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato)
        Me.TabPage2.Controls.Add(Me.CB_pinaka_synt_anagrafi_synt_kentro)
        Me.TabPage2.Controls.Add(Me.PB_RB_morfi_pinaka)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(753, 315)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Πινάκας Συντεταγμένων"
        '
        'CB_pinaka_synt_anagrafi_synt_pinakas_kato
        '
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.AutoSize = True
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.Checked = True
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.Location = New System.Drawing.Point(20, 262)
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.Name = "CB_pinaka_synt_anagrafi_synt_pinakas_kato"
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.Size = New System.Drawing.Size(319, 17)
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.TabIndex = 12
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.Text = "Αναγραφή συντεταγμένων του πίνακα στο κάτω μέρος του πίνακα"
        Me.CB_pinaka_synt_anagrafi_synt_pinakas_kato.UseVisualStyleBackColor = True
        '
        'CB_pinaka_synt_anagrafi_synt_kentro
        '
        Me.CB_pinaka_synt_anagrafi_synt_kentro.AutoSize = True
        Me.CB_pinaka_synt_anagrafi_synt_kentro.Location = New System.Drawing.Point(20, 285)
        Me.CB_pinaka_synt_anagrafi_synt_kentro.Name = "CB_pinaka_synt_anagrafi_synt_kentro"
        Me.CB_pinaka_synt_anagrafi_synt_kentro.Size = New System.Drawing.Size(267, 17)
        Me.CB_pinaka_synt_anagrafi_synt_kentro.TabIndex = 11
        Me.CB_pinaka_synt_anagrafi_synt_kentro.Text = "Αναγραφή συντεταγμένων του πίνακα στο κέντρο του πίνακα"
        Me.CB_pinaka_synt_anagrafi_synt_kentro.UseVisualStyleBackColor = True
        '
        'PB_RB_morfi_pinaka
        '
        Me.PB_RB_morfi_pinaka.BackColor = System.Drawing.Color.White
        Me.PB_RB_morfi_pinaka.Image = My.Resources.Resources.pin1
        Me.PB_RB_morfi_pinaka.Location = New System.Drawing.Point(237, 85)
        Me.PB_RB_morfi_pinaka.Name = "PB_RB_morfi_pinaka"
        Me.PB_RB_morfi_pinaka.Size = New System.Drawing.Size(498, 167)
        Me.PB_RB_morfi_pinaka.TabIndex = 10
        Me.PB_RB_morfi_pinaka.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RB_morfi_pinaka_3)
        Me.GroupBox5.Controls.Add(Me.RB_morfi_pinaka_2)
        Me.GroupBox5.Controls.Add(Me.RB_morfi_pinaka_1)
        Me.GroupBox5.Location = New System.Drawing.Point(20, 85)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(197, 167)
        Me.GroupBox5.TabIndex = 9
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Μορφή Πίνακα Συνταταγμένων"
        '
        'RB_morfi_pinaka_3
        '
        Me.RB_morfi_pinaka_3.AutoSize = True
        Me.RB_morfi_pinaka_3.Location = New System.Drawing.Point(9, 66)
        Me.RB_morfi_pinaka_3.Name = "RB_morfi_pinaka_3"
        Me.RB_morfi_pinaka_3.Size = New System.Drawing.Size(68, 17)
        Me.RB_morfi_pinaka_3.TabIndex = 2
        Me.RB_morfi_pinaka_3.Text = "Ονομασία"
        Me.RB_morfi_pinaka_3.UseVisualStyleBackColor = True
        '
        'RB_morfi_pinaka_2
        '
        Me.RB_morfi_pinaka_2.AutoSize = True
        Me.RB_morfi_pinaka_2.Location = New System.Drawing.Point(9, 43)
        Me.RB_morfi_pinaka_2.Name = "RB_morfi_pinaka_2"
        Me.RB_morfi_pinaka_2.Size = New System.Drawing.Size(68, 17)
        Me.RB_morfi_pinaka_2.TabIndex = 1
        Me.RB_morfi_pinaka_2.Text = "Ονομασία"
        Me.RB_morfi_pinaka_2.UseVisualStyleBackColor = True
        '
        'RB_morfi_pinaka_1
        '
        Me.RB_morfi_pinaka_1.AutoSize = True
        Me.RB_morfi_pinaka_1.Checked = True
        Me.RB_morfi_pinaka_1.Location = New System.Drawing.Point(9, 20)
        Me.RB_morfi_pinaka_1.Name = "RB_morfi_pinaka_1"
        Me.RB_morfi_pinaka_1.Size = New System.Drawing.Size(68, 17)
        Me.RB_morfi_pinaka_1.TabIndex = 0
        Me.RB_morfi_pinaka_1.TabStop = True
        Me.RB_morfi_pinaka_1.Text = "Ονομασία"
        Me.RB_morfi_pinaka_1.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TB_pinaka_synt_epikefalida)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Location = New System.Drawing.Point(20, 7)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(715, 65)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Επικεφαλίδα του Πίνακα Συντεταγμένων"
        '
        'TB_pinaka_synt_epikefalida
        '
        Me.TB_pinaka_synt_epikefalida.Location = New System.Drawing.Point(237, 28)
        Me.TB_pinaka_synt_epikefalida.Name = "TB_pinaka_synt_epikefalida"
        Me.TB_pinaka_synt_epikefalida.Size = New System.Drawing.Size(455, 20)
        Me.TB_pinaka_synt_epikefalida.TabIndex = 3
        Me.TB_pinaka_synt_epikefalida.Text = "ΠΙΝΑΚΑΣ ΣΥΝΤΕΤΑΓΜΕΝΩΝ ΟΡΩΝ ΙΔΙΟΚΤΗΣΙΑΣ"
        Me.TB_pinaka_synt_epikefalida.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(103, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Γράψτε την Επικεφαλίδα:"
        '
        'Form_stixia_idioktisias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 341)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_stixia_idioktisias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ρυθμίσεις πινάκα συντεταγμένων Ακινήτου απο ΚΣ 2000 ΕΓΣΑ 87"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NUD_diastaseis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_syntetagmenes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_Htxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_dekadika_psifia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_aktina, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PB_RB_morfi_pinaka, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CB_scale As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents RadioButton4 As RadioButton
    Friend WithEvents Label3 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents RadioButton3 As RadioButton
    Friend WithEvents Button2 As Button
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents CheckBox6 As CheckBox
    Friend WithEvents Btn_resetChangesKlimaka As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Btn_saveChangesKlimaka As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents label4334 As Label
    Friend WithEvents NUD_Htxt As NumericUpDown
    Friend WithEvents NUD_dekadika_psifia As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents NUD_aktina As NumericUpDown
    Friend WithEvents NUD_diastaseis As NumericUpDown
    Friend WithEvents Label7 As Label
    Friend WithEvents NUD_syntetagmenes As NumericUpDown
    Friend WithEvents label4444 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents CB_pinaka_synt_anagrafi_synt_pinakas_kato As CheckBox
    Friend WithEvents CB_pinaka_synt_anagrafi_synt_kentro As CheckBox
    Friend WithEvents PB_RB_morfi_pinaka As PictureBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents RB_morfi_pinaka_3 As RadioButton
    Friend WithEvents RB_morfi_pinaka_2 As RadioButton
    Friend WithEvents RB_morfi_pinaka_1 As RadioButton
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents TB_pinaka_synt_epikefalida As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CB_export_pinaka_synt_to_txt As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents CbEpilogiPolaplonIdioktision As CheckBox
End Class
