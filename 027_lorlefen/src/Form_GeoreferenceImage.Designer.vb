<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_GeoreferenceImage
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.LB_XRMS = New System.Windows.Forms.Label()
        Me.LB_YRMS = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Btn_georef_image = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CB_import_image = New System.Windows.Forms.CheckBox()
        Me.CB_create_world_file = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RB_omoitotitas = New System.Windows.Forms.RadioButton()
        Me.RB_afinikos = New System.Windows.Forms.RadioButton()
        Me.Btn_calculate_parameters = New System.Windows.Forms.Button()
        Me.Btn_epilogi_tmimatos_eikonas = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbar = New System.Windows.Forms.ToolStripProgressBar()
        Me.Bt_cancel = New System.Windows.Forms.Button()
        Me.BackgroundWorker_GeorefImage = New System.ComponentModel.BackgroundWorker()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(4, 20)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(663, 120)
        Me.Panel1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Ubuntu", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Ubuntu", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 25
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridView1.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.RowTemplate.ReadOnly = True
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.Size = New System.Drawing.Size(668, 118)
        Me.DataGridView1.TabIndex = 0
        '
        'LB_XRMS
        '
        Me.LB_XRMS.AutoSize = True
        Me.LB_XRMS.Location = New System.Drawing.Point(12, 22)
        Me.LB_XRMS.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LB_XRMS.Name = "LB_XRMS"
        Me.LB_XRMS.Size = New System.Drawing.Size(39, 13)
        Me.LB_XRMS.TabIndex = 1
        Me.LB_XRMS.Text = "X-rms:"
        '
        'LB_YRMS
        '
        Me.LB_YRMS.AutoSize = True
        Me.LB_YRMS.Location = New System.Drawing.Point(12, 46)
        Me.LB_YRMS.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LB_YRMS.Name = "LB_YRMS"
        Me.LB_YRMS.Size = New System.Drawing.Size(39, 13)
        Me.LB_YRMS.TabIndex = 2
        Me.LB_YRMS.Text = "Y-rms:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LB_YRMS)
        Me.GroupBox1.Controls.Add(Me.LB_XRMS)
        Me.GroupBox1.Location = New System.Drawing.Point(241, 223)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(193, 69)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Μέσο Σφάλμα (rms)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(672, 145)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ζεύγη Σημείων"
        '
        'Btn_georef_image
        '
        Me.Btn_georef_image.Enabled = False
        Me.Btn_georef_image.Location = New System.Drawing.Point(441, 261)
        Me.Btn_georef_image.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Btn_georef_image.Name = "Btn_georef_image"
        Me.Btn_georef_image.Size = New System.Drawing.Size(236, 28)
        Me.Btn_georef_image.TabIndex = 5
        Me.Btn_georef_image.Text = "Γεωαναφορά Εικόνας..."
        Me.Btn_georef_image.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CB_import_image)
        Me.GroupBox3.Controls.Add(Me.CB_create_world_file)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 167)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox3.Size = New System.Drawing.Size(223, 126)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Επιλογές Εισαγωγής"
        '
        'CB_import_image
        '
        Me.CB_import_image.AutoSize = True
        Me.CB_import_image.Checked = True
        Me.CB_import_image.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_import_image.Location = New System.Drawing.Point(8, 54)
        Me.CB_import_image.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CB_import_image.Name = "CB_import_image"
        Me.CB_import_image.Size = New System.Drawing.Size(210, 17)
        Me.CB_import_image.TabIndex = 5
        Me.CB_import_image.Text = "Εισαγωγή Γεωαναφερμένης Εικόνας"
        Me.CB_import_image.UseVisualStyleBackColor = True
        '
        'CB_create_world_file
        '
        Me.CB_create_world_file.AutoSize = True
        Me.CB_create_world_file.Checked = True
        Me.CB_create_world_file.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_create_world_file.Location = New System.Drawing.Point(8, 26)
        Me.CB_create_world_file.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.CB_create_world_file.Name = "CB_create_world_file"
        Me.CB_create_world_file.Size = New System.Drawing.Size(175, 17)
        Me.CB_create_world_file.TabIndex = 3
        Me.CB_create_world_file.Text = "Δημιουργία αρχείου γεωαναφοράς"
        Me.CB_create_world_file.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RB_omoitotitas)
        Me.GroupBox4.Controls.Add(Me.RB_afinikos)
        Me.GroupBox4.Location = New System.Drawing.Point(241, 167)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox4.Size = New System.Drawing.Size(193, 46)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Τύπος Μετασχηματισμού"
        '
        'RB_omoitotitas
        '
        Me.RB_omoitotitas.AutoSize = True
        Me.RB_omoitotitas.Location = New System.Drawing.Point(92, 20)
        Me.RB_omoitotitas.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.RB_omoitotitas.Name = "RB_omoitotitas"
        Me.RB_omoitotitas.Size = New System.Drawing.Size(84, 17)
        Me.RB_omoitotitas.TabIndex = 1
        Me.RB_omoitotitas.Text = "Ομοιότητας"
        Me.RB_omoitotitas.UseVisualStyleBackColor = True
        '
        'RB_afinikos
        '
        Me.RB_afinikos.AutoSize = True
        Me.RB_afinikos.Checked = True
        Me.RB_afinikos.Location = New System.Drawing.Point(13, 20)
        Me.RB_afinikos.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.RB_afinikos.Name = "RB_afinikos"
        Me.RB_afinikos.Size = New System.Drawing.Size(72, 17)
        Me.RB_afinikos.TabIndex = 0
        Me.RB_afinikos.TabStop = True
        Me.RB_afinikos.Text = "Αφινικός"
        Me.RB_afinikos.UseVisualStyleBackColor = True
        '
        'Btn_calculate_parameters
        '
        Me.Btn_calculate_parameters.Location = New System.Drawing.Point(441, 167)
        Me.Btn_calculate_parameters.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Btn_calculate_parameters.Name = "Btn_calculate_parameters"
        Me.Btn_calculate_parameters.Size = New System.Drawing.Size(236, 28)
        Me.Btn_calculate_parameters.TabIndex = 9
        Me.Btn_calculate_parameters.Text = "Υπολογισμός παραμέτρων Μετασχηματισμού..."
        Me.Btn_calculate_parameters.UseVisualStyleBackColor = True
        '
        'Btn_epilogi_tmimatos_eikonas
        '
        Me.Btn_epilogi_tmimatos_eikonas.Enabled = False
        Me.Btn_epilogi_tmimatos_eikonas.Location = New System.Drawing.Point(441, 214)
        Me.Btn_epilogi_tmimatos_eikonas.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Btn_epilogi_tmimatos_eikonas.Name = "Btn_epilogi_tmimatos_eikonas"
        Me.Btn_epilogi_tmimatos_eikonas.Size = New System.Drawing.Size(236, 28)
        Me.Btn_epilogi_tmimatos_eikonas.TabIndex = 10
        Me.Btn_epilogi_tmimatos_eikonas.Text = "Προεπισκόπηση Εισαγωγής Τμήματος (Crop) στο Autocad"
        Me.Btn_epilogi_tmimatos_eikonas.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.pbar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 344)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(697, 22)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(173, 17)
        Me.ToolStripStatusLabel1.Text = "Γεωαναφορά Εικόνας σε εξέλιξη"
        '
        'pbar
        '
        Me.pbar.Name = "pbar"
        Me.pbar.Size = New System.Drawing.Size(112, 16)
        '
        'Bt_cancel
        '
        Me.Bt_cancel.Enabled = False
        Me.Bt_cancel.Location = New System.Drawing.Point(441, 308)
        Me.Bt_cancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Bt_cancel.Name = "Bt_cancel"
        Me.Bt_cancel.Size = New System.Drawing.Size(236, 28)
        Me.Bt_cancel.TabIndex = 12
        Me.Bt_cancel.Text = "Ακύρωση/Κλείσιμο"
        Me.Bt_cancel.UseVisualStyleBackColor = True
        '
        'BackgroundWorker_GeorefImage
        '
        '
        'Form_GeoreferenceImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(697, 366)
        Me.Controls.Add(Me.Bt_cancel)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Btn_epilogi_tmimatos_eikonas)
        Me.Controls.Add(Me.Btn_calculate_parameters)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Btn_georef_image)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "Form_GeoreferenceImage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Γεωαναφορά Εικόνας"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents LB_XRMS As Label
    Friend WithEvents LB_YRMS As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Btn_georef_image As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CB_create_world_file As CheckBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents RB_afinikos As RadioButton
    Friend WithEvents RB_omoitotitas As RadioButton
    Friend WithEvents Btn_calculate_parameters As Button
    Friend WithEvents CB_import_image As CheckBox
    Friend WithEvents Btn_epilogi_tmimatos_eikonas As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents pbar As ToolStripProgressBar
    Friend WithEvents Bt_cancel As Button
    Friend WithEvents BackgroundWorker_GeorefImage As System.ComponentModel.BackgroundWorker
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
End Class
