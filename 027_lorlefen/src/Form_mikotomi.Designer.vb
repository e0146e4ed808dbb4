<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_mikotomi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_mikotomi))
        Me.GbEpilogiEpifaneias = New System.Windows.Forms.GroupBox()
        Me.TBepifaneia = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.NudTextHeightMikotomi = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NudApostasiDiatomon = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NudTextHeightAkosnas = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NudOrizon = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CbAnagrafiIpsometrou = New System.Windows.Forms.CheckBox()
        Me.CbAnagrafiArithmisis = New System.Windows.Forms.CheckBox()
        Me.GbDiatomes = New System.Windows.Forms.GroupBox()
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona = New System.Windows.Forms.RadioButton()
        Me.RbSimiaTomisMeEpifaneia = New System.Windows.Forms.RadioButton()
        Me.Rb_EpilegmenoMikos_KorifesAksona = New System.Windows.Forms.RadioButton()
        Me.RbKorifesAksona = New System.Windows.Forms.RadioButton()
        Me.RbEpilegmenoMikos = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CB_klimaka = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnSxediasiMikotomis = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_selectMikotomiLine = New System.Windows.Forms.Button()
        Me.GbAksonasMikotomis = New System.Windows.Forms.GroupBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CbDrawLineBetweenPoints = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TbPointsForMikotomi = New System.Windows.Forms.TextBox()
        Me.CbMikotomiFromPoints = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TBOnomasiaDiatomon = New System.Windows.Forms.TextBox()
        Me.NudArithmosEkinisDiatomon = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RbAnagrafiArithmisisText = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbAnagrafiArithmisisLorlefenPoint = New System.Windows.Forms.RadioButton()
        Me.GbAnagrfi = New System.Windows.Forms.GroupBox()
        Me.GbEpilogiEpifaneias.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NudTextHeightMikotomi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudApostasiDiatomon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudTextHeightAkosnas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudOrizon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GbDiatomes.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GbAksonasMikotomis.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NudArithmosEkinisDiatomon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GbAnagrfi.SuspendLayout()
        Me.SuspendLayout()
        '
        'GbEpilogiEpifaneias
        '
        Me.GbEpilogiEpifaneias.Controls.Add(Me.TBepifaneia)
        Me.GbEpilogiEpifaneias.Controls.Add(Me.Button1)
        Me.GbEpilogiEpifaneias.Location = New System.Drawing.Point(9, 57)
        Me.GbEpilogiEpifaneias.Name = "GbEpilogiEpifaneias"
        Me.GbEpilogiEpifaneias.Size = New System.Drawing.Size(403, 52)
        Me.GbEpilogiEpifaneias.TabIndex = 0
        Me.GbEpilogiEpifaneias.TabStop = False
        Me.GbEpilogiEpifaneias.Text = "Επιλογή Επιφάνειας Τριγώνων"
        '
        'TBepifaneia
        '
        Me.TBepifaneia.Location = New System.Drawing.Point(124, 20)
        Me.TBepifaneia.Name = "TBepifaneia"
        Me.TBepifaneia.ReadOnly = True
        Me.TBepifaneia.Size = New System.Drawing.Size(271, 20)
        Me.TBepifaneia.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(6, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Εισαγωγή"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NudTextHeightMikotomi)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.NudApostasiDiatomon)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.NudTextHeightAkosnas)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.NudOrizon)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(425, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(283, 144)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Παράμετροι"
        '
        'NudTextHeightMikotomi
        '
        Me.NudTextHeightMikotomi.DecimalPlaces = 1
        Me.NudTextHeightMikotomi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeightMikotomi.Location = New System.Drawing.Point(193, 79)
        Me.NudTextHeightMikotomi.Margin = New System.Windows.Forms.Padding(2)
        Me.NudTextHeightMikotomi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeightMikotomi.Name = "NudTextHeightMikotomi"
        Me.NudTextHeightMikotomi.Size = New System.Drawing.Size(55, 20)
        Me.NudTextHeightMikotomi.TabIndex = 17
        Me.NudTextHeightMikotomi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudTextHeightMikotomi.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(5, 83)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(158, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Μέγεθος Κειμένου Μικοτομής"
        '
        'NudApostasiDiatomon
        '
        Me.NudApostasiDiatomon.DecimalPlaces = 1
        Me.NudApostasiDiatomon.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudApostasiDiatomon.Location = New System.Drawing.Point(193, 109)
        Me.NudApostasiDiatomon.Margin = New System.Windows.Forms.Padding(2)
        Me.NudApostasiDiatomon.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NudApostasiDiatomon.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudApostasiDiatomon.Name = "NudApostasiDiatomon"
        Me.NudApostasiDiatomon.Size = New System.Drawing.Size(55, 20)
        Me.NudApostasiDiatomon.TabIndex = 15
        Me.NudApostasiDiatomon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudApostasiDiatomon.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 113)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(175, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Απόσταση Διατομών (0 για κενό)"
        '
        'NudTextHeightAkosnas
        '
        Me.NudTextHeightAkosnas.DecimalPlaces = 1
        Me.NudTextHeightAkosnas.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeightAkosnas.Location = New System.Drawing.Point(193, 49)
        Me.NudTextHeightAkosnas.Margin = New System.Windows.Forms.Padding(2)
        Me.NudTextHeightAkosnas.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeightAkosnas.Name = "NudTextHeightAkosnas"
        Me.NudTextHeightAkosnas.Size = New System.Drawing.Size(55, 20)
        Me.NudTextHeightAkosnas.TabIndex = 12
        Me.NudTextHeightAkosnas.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudTextHeightAkosnas.Value = New Decimal(New Integer() {2, 0, 0, 65536})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 53)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(148, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Μέγεθος Κειμένου Άκρων"
        '
        'NudOrizon
        '
        Me.NudOrizon.Location = New System.Drawing.Point(193, 19)
        Me.NudOrizon.Margin = New System.Windows.Forms.Padding(2)
        Me.NudOrizon.Name = "NudOrizon"
        Me.NudOrizon.Size = New System.Drawing.Size(55, 20)
        Me.NudOrizon.TabIndex = 10
        Me.NudOrizon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NudOrizon.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 23)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Ορίζοντας"
        '
        'CbAnagrafiIpsometrou
        '
        Me.CbAnagrafiIpsometrou.AutoSize = True
        Me.CbAnagrafiIpsometrou.Checked = True
        Me.CbAnagrafiIpsometrou.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbAnagrafiIpsometrou.Location = New System.Drawing.Point(7, 42)
        Me.CbAnagrafiIpsometrou.Margin = New System.Windows.Forms.Padding(2)
        Me.CbAnagrafiIpsometrou.Name = "CbAnagrafiIpsometrou"
        Me.CbAnagrafiIpsometrou.Size = New System.Drawing.Size(256, 17)
        Me.CbAnagrafiIpsometrou.TabIndex = 16
        Me.CbAnagrafiIpsometrou.Text = "Σχεδίαση Υψομέτρου στα Άκρα + στοιχείο πόνου"
        Me.CbAnagrafiIpsometrou.UseVisualStyleBackColor = True
        '
        'CbAnagrafiArithmisis
        '
        Me.CbAnagrafiArithmisis.AutoSize = True
        Me.CbAnagrafiArithmisis.Checked = True
        Me.CbAnagrafiArithmisis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbAnagrafiArithmisis.Location = New System.Drawing.Point(7, 18)
        Me.CbAnagrafiArithmisis.Margin = New System.Windows.Forms.Padding(2)
        Me.CbAnagrafiArithmisis.Name = "CbAnagrafiArithmisis"
        Me.CbAnagrafiArithmisis.Size = New System.Drawing.Size(253, 17)
        Me.CbAnagrafiArithmisis.TabIndex = 13
        Me.CbAnagrafiArithmisis.Text = "Ανάγραφή Αρίθμησης Διατομών και Αποστάσεων"
        Me.CbAnagrafiArithmisis.UseVisualStyleBackColor = True
        '
        'GbDiatomes
        '
        Me.GbDiatomes.Controls.Add(Me.RbSimiaTomisMeEpifaneia_KorifesAksona)
        Me.GbDiatomes.Controls.Add(Me.RbSimiaTomisMeEpifaneia)
        Me.GbDiatomes.Controls.Add(Me.Rb_EpilegmenoMikos_KorifesAksona)
        Me.GbDiatomes.Controls.Add(Me.RbKorifesAksona)
        Me.GbDiatomes.Controls.Add(Me.RbEpilegmenoMikos)
        Me.GbDiatomes.Location = New System.Drawing.Point(8, 122)
        Me.GbDiatomes.Margin = New System.Windows.Forms.Padding(2)
        Me.GbDiatomes.Name = "GbDiatomes"
        Me.GbDiatomes.Padding = New System.Windows.Forms.Padding(2)
        Me.GbDiatomes.Size = New System.Drawing.Size(404, 135)
        Me.GbDiatomes.TabIndex = 36
        Me.GbDiatomes.TabStop = False
        Me.GbDiatomes.Text = "Διατομές"
        '
        'RbSimiaTomisMeEpifaneia_KorifesAksona
        '
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.AutoSize = True
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.Location = New System.Drawing.Point(5, 109)
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.Margin = New System.Windows.Forms.Padding(2)
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.Name = "RbSimiaTomisMeEpifaneia_KorifesAksona"
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.Size = New System.Drawing.Size(395, 17)
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.TabIndex = 5
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.Text = "Ότι & Στα Σημεία Τομής με Επιφάνεια & Στις Κορυφές του Άξονα Μικοτομής"
        Me.RbSimiaTomisMeEpifaneia_KorifesAksona.UseVisualStyleBackColor = True
        '
        'RbSimiaTomisMeEpifaneia
        '
        Me.RbSimiaTomisMeEpifaneia.AutoSize = True
        Me.RbSimiaTomisMeEpifaneia.Location = New System.Drawing.Point(5, 86)
        Me.RbSimiaTomisMeEpifaneia.Margin = New System.Windows.Forms.Padding(2)
        Me.RbSimiaTomisMeEpifaneia.Name = "RbSimiaTomisMeEpifaneia"
        Me.RbSimiaTomisMeEpifaneia.Size = New System.Drawing.Size(207, 17)
        Me.RbSimiaTomisMeEpifaneia.TabIndex = 4
        Me.RbSimiaTomisMeEpifaneia.Text = "Ότι & Στα Σημεία Τομής με Επιφάνεια"
        Me.RbSimiaTomisMeEpifaneia.UseVisualStyleBackColor = True
        '
        'Rb_EpilegmenoMikos_KorifesAksona
        '
        Me.Rb_EpilegmenoMikos_KorifesAksona.AutoSize = True
        Me.Rb_EpilegmenoMikos_KorifesAksona.Location = New System.Drawing.Point(5, 63)
        Me.Rb_EpilegmenoMikos_KorifesAksona.Margin = New System.Windows.Forms.Padding(2)
        Me.Rb_EpilegmenoMikos_KorifesAksona.Name = "Rb_EpilegmenoMikos_KorifesAksona"
        Me.Rb_EpilegmenoMikos_KorifesAksona.Size = New System.Drawing.Size(327, 17)
        Me.Rb_EpilegmenoMikos_KorifesAksona.TabIndex = 3
        Me.Rb_EpilegmenoMikos_KorifesAksona.Text = "Ανά Επιλεγμένο Βήμα Μικοτομής & Στις Κορυφές του Άξονα Μικοτομής"
        Me.Rb_EpilegmenoMikos_KorifesAksona.UseVisualStyleBackColor = True
        '
        'RbKorifesAksona
        '
        Me.RbKorifesAksona.AutoSize = True
        Me.RbKorifesAksona.Location = New System.Drawing.Point(5, 40)
        Me.RbKorifesAksona.Margin = New System.Windows.Forms.Padding(2)
        Me.RbKorifesAksona.Name = "RbKorifesAksona"
        Me.RbKorifesAksona.Size = New System.Drawing.Size(204, 17)
        Me.RbKorifesAksona.TabIndex = 2
        Me.RbKorifesAksona.Text = "Στις Κορυφές του Άξονα Μικοτομής"
        Me.RbKorifesAksona.UseVisualStyleBackColor = True
        '
        'RbEpilegmenoMikos
        '
        Me.RbEpilegmenoMikos.AutoSize = True
        Me.RbEpilegmenoMikos.Checked = True
        Me.RbEpilegmenoMikos.Location = New System.Drawing.Point(5, 17)
        Me.RbEpilegmenoMikos.Margin = New System.Windows.Forms.Padding(2)
        Me.RbEpilegmenoMikos.Name = "RbEpilegmenoMikos"
        Me.RbEpilegmenoMikos.Size = New System.Drawing.Size(136, 17)
        Me.RbEpilegmenoMikos.TabIndex = 0
        Me.RbEpilegmenoMikos.TabStop = True
        Me.RbEpilegmenoMikos.Text = "Ανά Επιλεγμένο Βήμα"
        Me.RbEpilegmenoMikos.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.CB_klimaka)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Location = New System.Drawing.Point(425, 383)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(283, 73)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ετικέτα Μικοτομής"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(179, 42)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(10, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "1"
        '
        'CB_klimaka
        '
        Me.CB_klimaka.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_klimaka.FormattingEnabled = True
        Me.CB_klimaka.Items.AddRange(New Object() {"1", "2"})
        Me.CB_klimaka.Location = New System.Drawing.Point(197, 39)
        Me.CB_klimaka.Margin = New System.Windows.Forms.Padding(2)
        Me.CB_klimaka.Name = "CB_klimaka"
        Me.CB_klimaka.Size = New System.Drawing.Size(42, 21)
        Me.CB_klimaka.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(156, 42)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(13, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "5"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 42)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Εγγραφή Υψομέτρου Μέχρι"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(143, 20)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "00.05"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(201, 20)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "+1,35"
        '
        'BtnSxediasiMikotomis
        '
        Me.BtnSxediasiMikotomis.Location = New System.Drawing.Point(451, 472)
        Me.BtnSxediasiMikotomis.Name = "BtnSxediasiMikotomis"
        Me.BtnSxediasiMikotomis.Size = New System.Drawing.Size(222, 23)
        Me.BtnSxediasiMikotomis.TabIndex = 38
        Me.BtnSxediasiMikotomis.Text = "Σχεδίαση Μικοτομής"
        Me.BtnSxediasiMikotomis.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Επιλογή Βήματος Μικοτομής"
        '
        'Btn_selectMikotomiLine
        '
        Me.Btn_selectMikotomiLine.Image = My.Resources.Resources.draw_line_3
        Me.Btn_selectMikotomiLine.Location = New System.Drawing.Point(155, 12)
        Me.Btn_selectMikotomiLine.Name = "Btn_selectMikotomiLine"
        Me.Btn_selectMikotomiLine.Size = New System.Drawing.Size(104, 23)
        Me.Btn_selectMikotomiLine.TabIndex = 39
        Me.Btn_selectMikotomiLine.UseVisualStyleBackColor = True
        '
        'GbAksonasMikotomis
        '
        Me.GbAksonasMikotomis.Controls.Add(Me.Label1)
        Me.GbAksonasMikotomis.Controls.Add(Me.Btn_selectMikotomiLine)
        Me.GbAksonasMikotomis.Location = New System.Drawing.Point(9, 12)
        Me.GbAksonasMikotomis.Name = "GbAksonasMikotomis"
        Me.GbAksonasMikotomis.Size = New System.Drawing.Size(403, 41)
        Me.GbAksonasMikotomis.TabIndex = 41
        Me.GbAksonasMikotomis.TabStop = False
        Me.GbAksonasMikotomis.Text = "Άξονας Μικοτομής"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CbDrawLineBetweenPoints)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.TbPointsForMikotomi)
        Me.GroupBox6.Controls.Add(Me.CbMikotomiFromPoints)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 263)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(404, 107)
        Me.GroupBox6.TabIndex = 42
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Μικοτομή Βάσει Εισαγωγής Σημείων "
        '
        'CbDrawLineBetweenPoints
        '
        Me.CbDrawLineBetweenPoints.AutoSize = True
        Me.CbDrawLineBetweenPoints.Checked = True
        Me.CbDrawLineBetweenPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbDrawLineBetweenPoints.Enabled = False
        Me.CbDrawLineBetweenPoints.Location = New System.Drawing.Point(7, 81)
        Me.CbDrawLineBetweenPoints.Margin = New System.Windows.Forms.Padding(2)
        Me.CbDrawLineBetweenPoints.Name = "CbDrawLineBetweenPoints"
        Me.CbDrawLineBetweenPoints.Size = New System.Drawing.Size(227, 17)
        Me.CbDrawLineBetweenPoints.TabIndex = 20
        Me.CbDrawLineBetweenPoints.Text = "Σχεδίαση Γραμμής Μεταξύ Εισαχθέντων Σημείων"
        Me.CbDrawLineBetweenPoints.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(7, 52)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Σημεία :"
        '
        'TbPointsForMikotomi
        '
        Me.TbPointsForMikotomi.Location = New System.Drawing.Point(54, 48)
        Me.TbPointsForMikotomi.Name = "TbPointsForMikotomi"
        Me.TbPointsForMikotomi.ReadOnly = True
        Me.TbPointsForMikotomi.Size = New System.Drawing.Size(326, 20)
        Me.TbPointsForMikotomi.TabIndex = 18
        '
        'CbMikotomiFromPoints
        '
        Me.CbMikotomiFromPoints.AutoSize = True
        Me.CbMikotomiFromPoints.Location = New System.Drawing.Point(7, 23)
        Me.CbMikotomiFromPoints.Margin = New System.Windows.Forms.Padding(2)
        Me.CbMikotomiFromPoints.Name = "CbMikotomiFromPoints"
        Me.CbMikotomiFromPoints.Size = New System.Drawing.Size(261, 17)
        Me.CbMikotomiFromPoints.TabIndex = 17
        Me.CbMikotomiFromPoints.Text = "Διενέργεια Μικοτομής από Εισαχθέντα Σημεία"
        Me.CbMikotomiFromPoints.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TBOnomasiaDiatomon)
        Me.GroupBox1.Controls.Add(Me.NudArithmosEkinisDiatomon)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(425, 263)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(283, 107)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ονομασία Διατομών"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(67, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Αρίθμηση από "
        '
        'TBOnomasiaDiatomon
        '
        Me.TBOnomasiaDiatomon.Location = New System.Drawing.Point(22, 37)
        Me.TBOnomasiaDiatomon.Name = "TBOnomasiaDiatomon"
        Me.TBOnomasiaDiatomon.Size = New System.Drawing.Size(39, 20)
        Me.TBOnomasiaDiatomon.TabIndex = 45
        Me.TBOnomasiaDiatomon.Text = "A"
        Me.TBOnomasiaDiatomon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NudArithmosEkinisDiatomon
        '
        Me.NudArithmosEkinisDiatomon.Location = New System.Drawing.Point(22, 67)
        Me.NudArithmosEkinisDiatomon.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NudArithmosEkinisDiatomon.Name = "NudArithmosEkinisDiatomon"
        Me.NudArithmosEkinisDiatomon.Size = New System.Drawing.Size(39, 20)
        Me.NudArithmosEkinisDiatomon.TabIndex = 47
        Me.NudArithmosEkinisDiatomon.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudArithmosEkinisDiatomon.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(65, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Διατομή &"
        '
        'RbAnagrafiArithmisisText
        '
        Me.RbAnagrafiArithmisisText.AutoSize = True
        Me.RbAnagrafiArithmisisText.Location = New System.Drawing.Point(8, 41)
        Me.RbAnagrafiArithmisisText.Name = "RbAnagrafiArithmisisText"
        Me.RbAnagrafiArithmisisText.Size = New System.Drawing.Size(233, 17)
        Me.RbAnagrafiArithmisisText.TabIndex = 17
        Me.RbAnagrafiArithmisisText.Text = "Σαν Κείμενο Σημειωμένο στο Αριστερό Άκρο"
        Me.RbAnagrafiArithmisisText.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbAnagrafiArithmisisLorlefenPoint)
        Me.GroupBox3.Controls.Add(Me.RbAnagrafiArithmisisText)
        Me.GroupBox3.Location = New System.Drawing.Point(425, 167)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(283, 90)
        Me.GroupBox3.TabIndex = 44
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ανάγραφή Αρίθμησης Διατομών"
        '
        'RbAnagrafiArithmisisLorlefenPoint
        '
        Me.RbAnagrafiArithmisisLorlefenPoint.AutoSize = True
        Me.RbAnagrafiArithmisisLorlefenPoint.Checked = True
        Me.RbAnagrafiArithmisisLorlefenPoint.Location = New System.Drawing.Point(8, 17)
        Me.RbAnagrafiArithmisisLorlefenPoint.Name = "RbAnagrafiArithmisisLorlefenPoint"
        Me.RbAnagrafiArithmisisLorlefenPoint.Size = New System.Drawing.Size(266, 17)
        Me.RbAnagrafiArithmisisLorlefenPoint.TabIndex = 18
        Me.RbAnagrafiArithmisisLorlefenPoint.TabStop = True
        Me.RbAnagrafiArithmisisLorlefenPoint.Text = "Ως Σημείο LORLEFEN με Τυποποιημένο στυλ αρίθμησης"
        Me.RbAnagrafiArithmisisLorlefenPoint.UseVisualStyleBackColor = True
        '
        'GbAnagrfi
        '
        Me.GbAnagrfi.Controls.Add(Me.CbAnagrafiIpsometrou)
        Me.GbAnagrfi.Controls.Add(Me.CbAnagrafiArithmisis)
        Me.GbAnagrfi.Location = New System.Drawing.Point(8, 383)
        Me.GbAnagrfi.Name = "GbAnagrfi"
        Me.GbAnagrfi.Size = New System.Drawing.Size(404, 73)
        Me.GbAnagrfi.TabIndex = 45
        Me.GbAnagrfi.TabStop = False
        Me.GbAnagrfi.Text = "Αναγραφή"
        '
        'Form_mikotomi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 506)
        Me.Controls.Add(Me.GbAnagrfi)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GbAksonasMikotomis)
        Me.Controls.Add(Me.BtnSxediasiMikotomis)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GbDiatomes)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GbEpilogiEpifaneias)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_mikotomi"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LORLEFEN Mikotomis"
        Me.TopMost = True
        Me.GbEpilogiEpifaneias.ResumeLayout(False)
        Me.GbEpilogiEpifaneias.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NudTextHeightMikotomi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudApostasiDiatomon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudTextHeightAkosnas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudOrizon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GbDiatomes.ResumeLayout(False)
        Me.GbDiatomes.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GbAksonasMikotomis.ResumeLayout(False)
        Me.GbAksonasMikotomis.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NudArithmosEkinisDiatomon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GbAnagrfi.ResumeLayout(False)
        Me.GbAnagrfi.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GbEpilogiEpifaneias As GroupBox
    Friend WithEvents TBepifaneia As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents NudApostasiDiatomon As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents CbAnagrafiArithmisis As CheckBox
    Friend WithEvents NudTextHeightAkosnas As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents NudOrizon As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents GbDiatomes As GroupBox
    Friend WithEvents Rb_EpilegmenoMikos_KorifesAksona As RadioButton
    Friend WithEvents RbKorifesAksona As RadioButton
    Friend WithEvents RbEpilegmenoMikos As RadioButton
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label11 As Label
    Friend WithEvents CB_klimaka As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents BtnSxediasiMikotomis As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Btn_selectMikotomiLine As Button
    Friend WithEvents GbAksonasMikotomis As GroupBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents CbAnagrafiIpsometrou As CheckBox
    Friend WithEvents RbSimiaTomisMeEpifaneia_KorifesAksona As RadioButton
    Friend WithEvents RbSimiaTomisMeEpifaneia As RadioButton
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CbMikotomiFromPoints As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TBOnomasiaDiatomon As TextBox
    Friend WithEvents NudArithmosEkinisDiatomon As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents RbAnagrafiArithmisisText As RadioButton
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents RbAnagrafiArithmisisLorlefenPoint As RadioButton
    Friend WithEvents NudTextHeightMikotomi As NumericUpDown
    Friend WithEvents Label12 As Label
    Friend WithEvents GbAnagrfi As GroupBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TbPointsForMikotomi As TextBox
    Friend WithEvents CbDrawLineBetweenPoints As CheckBox
End Class
