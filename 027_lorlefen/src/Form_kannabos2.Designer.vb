<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_kannabos2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_kannabos2))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cb_deksia_line_eso = New System.Windows.Forms.CheckBox()
        Me.cb_deksia_line_ekso = New System.Windows.Forms.CheckBox()
        Me.cb_deksia_synt_eso = New System.Windows.Forms.CheckBox()
        Me.cb_deksia_synt_ekso = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cb_aristera_line_eso = New System.Windows.Forms.CheckBox()
        Me.cb_aristera_line_ekso = New System.Windows.Forms.CheckBox()
        Me.cb_aristera_synt_eso = New System.Windows.Forms.CheckBox()
        Me.cb_aristera_synt_ekso = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cb_kato_line_eso = New System.Windows.Forms.CheckBox()
        Me.cb_kato_line_ekso = New System.Windows.Forms.CheckBox()
        Me.cb_kato_synt_eso = New System.Windows.Forms.CheckBox()
        Me.cb_kato_synt_ekso = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cb_pano_line_eso = New System.Windows.Forms.CheckBox()
        Me.cb_pano_line_ekso = New System.Windows.Forms.CheckBox()
        Me.cb_pano_synt_eso = New System.Windows.Forms.CheckBox()
        Me.cb_pano_synt_ekso = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CB_plaisio = New System.Windows.Forms.CheckBox()
        Me.CB_stauronima = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.PB_Canvas = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PB_Canvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cb_deksia_line_eso)
        Me.GroupBox4.Controls.Add(Me.cb_deksia_line_ekso)
        Me.GroupBox4.Controls.Add(Me.cb_deksia_synt_eso)
        Me.GroupBox4.Controls.Add(Me.cb_deksia_synt_ekso)
        Me.GroupBox4.Location = New System.Drawing.Point(13, 425)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(243, 112)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "ΔΕΞΙΑ"
        '
        'cb_deksia_line_eso
        '
        Me.cb_deksia_line_eso.AutoSize = True
        Me.cb_deksia_line_eso.Checked = True
        Me.cb_deksia_line_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_deksia_line_eso.Location = New System.Drawing.Point(7, 86)
        Me.cb_deksia_line_eso.Name = "cb_deksia_line_eso"
        Me.cb_deksia_line_eso.Size = New System.Drawing.Size(177, 17)
        Me.cb_deksia_line_eso.TabIndex = 3
        Me.cb_deksia_line_eso.Text = "Γραμμές εσωτερικού πλαισίου"
        Me.cb_deksia_line_eso.UseVisualStyleBackColor = True
        '
        'cb_deksia_line_ekso
        '
        Me.cb_deksia_line_ekso.AutoSize = True
        Me.cb_deksia_line_ekso.Location = New System.Drawing.Point(7, 42)
        Me.cb_deksia_line_ekso.Name = "cb_deksia_line_ekso"
        Me.cb_deksia_line_ekso.Size = New System.Drawing.Size(175, 17)
        Me.cb_deksia_line_ekso.TabIndex = 2
        Me.cb_deksia_line_ekso.Text = "Γραμμές εξωτερικού πλαισίου"
        Me.cb_deksia_line_ekso.UseVisualStyleBackColor = True
        '
        'cb_deksia_synt_eso
        '
        Me.cb_deksia_synt_eso.AutoSize = True
        Me.cb_deksia_synt_eso.Checked = True
        Me.cb_deksia_synt_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_deksia_synt_eso.Location = New System.Drawing.Point(7, 64)
        Me.cb_deksia_synt_eso.Name = "cb_deksia_synt_eso"
        Me.cb_deksia_synt_eso.Size = New System.Drawing.Size(221, 17)
        Me.cb_deksia_synt_eso.TabIndex = 1
        Me.cb_deksia_synt_eso.Text = "Συντεταγμένες εσωτερικού πλαισίου"
        Me.cb_deksia_synt_eso.UseVisualStyleBackColor = True
        '
        'cb_deksia_synt_ekso
        '
        Me.cb_deksia_synt_ekso.AutoSize = True
        Me.cb_deksia_synt_ekso.Location = New System.Drawing.Point(7, 20)
        Me.cb_deksia_synt_ekso.Name = "cb_deksia_synt_ekso"
        Me.cb_deksia_synt_ekso.Size = New System.Drawing.Size(219, 17)
        Me.cb_deksia_synt_ekso.TabIndex = 0
        Me.cb_deksia_synt_ekso.Text = "Συντεταγμένες εξωτερικού πλαισίου"
        Me.cb_deksia_synt_ekso.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cb_aristera_line_eso)
        Me.GroupBox3.Controls.Add(Me.cb_aristera_line_ekso)
        Me.GroupBox3.Controls.Add(Me.cb_aristera_synt_eso)
        Me.GroupBox3.Controls.Add(Me.cb_aristera_synt_ekso)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 288)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(243, 112)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ΑΡΙΣΤΕΡΑ"
        '
        'cb_aristera_line_eso
        '
        Me.cb_aristera_line_eso.AutoSize = True
        Me.cb_aristera_line_eso.Checked = True
        Me.cb_aristera_line_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_aristera_line_eso.Location = New System.Drawing.Point(7, 86)
        Me.cb_aristera_line_eso.Name = "cb_aristera_line_eso"
        Me.cb_aristera_line_eso.Size = New System.Drawing.Size(177, 17)
        Me.cb_aristera_line_eso.TabIndex = 3
        Me.cb_aristera_line_eso.Text = "Γραμμές εσωτερικού πλαισίου"
        Me.cb_aristera_line_eso.UseVisualStyleBackColor = True
        '
        'cb_aristera_line_ekso
        '
        Me.cb_aristera_line_ekso.AutoSize = True
        Me.cb_aristera_line_ekso.Location = New System.Drawing.Point(7, 42)
        Me.cb_aristera_line_ekso.Name = "cb_aristera_line_ekso"
        Me.cb_aristera_line_ekso.Size = New System.Drawing.Size(175, 17)
        Me.cb_aristera_line_ekso.TabIndex = 2
        Me.cb_aristera_line_ekso.Text = "Γραμμές εξωτερικού πλαισίου"
        Me.cb_aristera_line_ekso.UseVisualStyleBackColor = True
        '
        'cb_aristera_synt_eso
        '
        Me.cb_aristera_synt_eso.AutoSize = True
        Me.cb_aristera_synt_eso.Checked = True
        Me.cb_aristera_synt_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_aristera_synt_eso.Location = New System.Drawing.Point(7, 64)
        Me.cb_aristera_synt_eso.Name = "cb_aristera_synt_eso"
        Me.cb_aristera_synt_eso.Size = New System.Drawing.Size(221, 17)
        Me.cb_aristera_synt_eso.TabIndex = 1
        Me.cb_aristera_synt_eso.Text = "Συντεταγμένες εσωτερικού πλαισίου"
        Me.cb_aristera_synt_eso.UseVisualStyleBackColor = True
        '
        'cb_aristera_synt_ekso
        '
        Me.cb_aristera_synt_ekso.AutoSize = True
        Me.cb_aristera_synt_ekso.Location = New System.Drawing.Point(7, 20)
        Me.cb_aristera_synt_ekso.Name = "cb_aristera_synt_ekso"
        Me.cb_aristera_synt_ekso.Size = New System.Drawing.Size(219, 17)
        Me.cb_aristera_synt_ekso.TabIndex = 0
        Me.cb_aristera_synt_ekso.Text = "Συντεταγμένες εξωτερικού πλαισίου"
        Me.cb_aristera_synt_ekso.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cb_kato_line_eso)
        Me.GroupBox1.Controls.Add(Me.cb_kato_line_ekso)
        Me.GroupBox1.Controls.Add(Me.cb_kato_synt_eso)
        Me.GroupBox1.Controls.Add(Me.cb_kato_synt_ekso)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 151)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(243, 112)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ΚΑΤΩ"
        '
        'cb_kato_line_eso
        '
        Me.cb_kato_line_eso.AutoSize = True
        Me.cb_kato_line_eso.Checked = True
        Me.cb_kato_line_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_kato_line_eso.Location = New System.Drawing.Point(7, 86)
        Me.cb_kato_line_eso.Name = "cb_kato_line_eso"
        Me.cb_kato_line_eso.Size = New System.Drawing.Size(177, 17)
        Me.cb_kato_line_eso.TabIndex = 3
        Me.cb_kato_line_eso.Text = "Γραμμές εσωτερικού πλαισίου"
        Me.cb_kato_line_eso.UseVisualStyleBackColor = True
        '
        'cb_kato_line_ekso
        '
        Me.cb_kato_line_ekso.AutoSize = True
        Me.cb_kato_line_ekso.Location = New System.Drawing.Point(7, 42)
        Me.cb_kato_line_ekso.Name = "cb_kato_line_ekso"
        Me.cb_kato_line_ekso.Size = New System.Drawing.Size(175, 17)
        Me.cb_kato_line_ekso.TabIndex = 2
        Me.cb_kato_line_ekso.Text = "Γραμμές εξωτερικού πλαισίου"
        Me.cb_kato_line_ekso.UseVisualStyleBackColor = True
        '
        'cb_kato_synt_eso
        '
        Me.cb_kato_synt_eso.AutoSize = True
        Me.cb_kato_synt_eso.Checked = True
        Me.cb_kato_synt_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_kato_synt_eso.Location = New System.Drawing.Point(7, 64)
        Me.cb_kato_synt_eso.Name = "cb_kato_synt_eso"
        Me.cb_kato_synt_eso.Size = New System.Drawing.Size(221, 17)
        Me.cb_kato_synt_eso.TabIndex = 1
        Me.cb_kato_synt_eso.Text = "Συντεταγμένες εσωτερικού πλαισίου"
        Me.cb_kato_synt_eso.UseVisualStyleBackColor = True
        '
        'cb_kato_synt_ekso
        '
        Me.cb_kato_synt_ekso.AutoSize = True
        Me.cb_kato_synt_ekso.Location = New System.Drawing.Point(7, 20)
        Me.cb_kato_synt_ekso.Name = "cb_kato_synt_ekso"
        Me.cb_kato_synt_ekso.Size = New System.Drawing.Size(219, 17)
        Me.cb_kato_synt_ekso.TabIndex = 0
        Me.cb_kato_synt_ekso.Text = "Συντεταγμένες εξωτερικού πλαισίου"
        Me.cb_kato_synt_ekso.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cb_pano_line_eso)
        Me.GroupBox7.Controls.Add(Me.cb_pano_line_ekso)
        Me.GroupBox7.Controls.Add(Me.cb_pano_synt_eso)
        Me.GroupBox7.Controls.Add(Me.cb_pano_synt_ekso)
        Me.GroupBox7.Location = New System.Drawing.Point(13, 14)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(243, 112)
        Me.GroupBox7.TabIndex = 17
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "ΠΑΝΩ"
        '
        'cb_pano_line_eso
        '
        Me.cb_pano_line_eso.AutoSize = True
        Me.cb_pano_line_eso.Checked = True
        Me.cb_pano_line_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_pano_line_eso.Location = New System.Drawing.Point(7, 86)
        Me.cb_pano_line_eso.Name = "cb_pano_line_eso"
        Me.cb_pano_line_eso.Size = New System.Drawing.Size(177, 17)
        Me.cb_pano_line_eso.TabIndex = 3
        Me.cb_pano_line_eso.Text = "Γραμμές εσωτερικού πλαισίου"
        Me.cb_pano_line_eso.UseVisualStyleBackColor = True
        '
        'cb_pano_line_ekso
        '
        Me.cb_pano_line_ekso.AutoSize = True
        Me.cb_pano_line_ekso.Location = New System.Drawing.Point(7, 42)
        Me.cb_pano_line_ekso.Name = "cb_pano_line_ekso"
        Me.cb_pano_line_ekso.Size = New System.Drawing.Size(175, 17)
        Me.cb_pano_line_ekso.TabIndex = 2
        Me.cb_pano_line_ekso.Text = "Γραμμές εξωτερικού πλαισίου"
        Me.cb_pano_line_ekso.UseVisualStyleBackColor = True
        '
        'cb_pano_synt_eso
        '
        Me.cb_pano_synt_eso.AutoSize = True
        Me.cb_pano_synt_eso.Checked = True
        Me.cb_pano_synt_eso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_pano_synt_eso.Location = New System.Drawing.Point(7, 64)
        Me.cb_pano_synt_eso.Name = "cb_pano_synt_eso"
        Me.cb_pano_synt_eso.Size = New System.Drawing.Size(221, 17)
        Me.cb_pano_synt_eso.TabIndex = 1
        Me.cb_pano_synt_eso.Text = "Συντεταγμένες εσωτερικού πλαισίου"
        Me.cb_pano_synt_eso.UseVisualStyleBackColor = True
        '
        'cb_pano_synt_ekso
        '
        Me.cb_pano_synt_ekso.AutoSize = True
        Me.cb_pano_synt_ekso.Location = New System.Drawing.Point(7, 20)
        Me.cb_pano_synt_ekso.Name = "cb_pano_synt_ekso"
        Me.cb_pano_synt_ekso.Size = New System.Drawing.Size(219, 17)
        Me.cb_pano_synt_ekso.TabIndex = 0
        Me.cb_pano_synt_ekso.Text = "Συντεταγμένες εξωτερικού πλαισίου"
        Me.cb_pano_synt_ekso.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CB_plaisio)
        Me.GroupBox6.Controls.Add(Me.CB_stauronima)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.ComboBox1)
        Me.GroupBox6.Location = New System.Drawing.Point(283, 425)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(243, 112)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "ΦΥΛΛΟ"
        '
        'CB_plaisio
        '
        Me.CB_plaisio.AutoSize = True
        Me.CB_plaisio.Checked = True
        Me.CB_plaisio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_plaisio.Location = New System.Drawing.Point(10, 78)
        Me.CB_plaisio.Name = "CB_plaisio"
        Me.CB_plaisio.Size = New System.Drawing.Size(180, 17)
        Me.CB_plaisio.TabIndex = 4
        Me.CB_plaisio.Text = "Εμφάνιση πλαισίου φύλλου"
        Me.CB_plaisio.UseVisualStyleBackColor = True
        '
        'CB_stauronima
        '
        Me.CB_stauronima.AutoSize = True
        Me.CB_stauronima.Checked = True
        Me.CB_stauronima.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_stauronima.Location = New System.Drawing.Point(10, 55)
        Me.CB_stauronima.Name = "CB_stauronima"
        Me.CB_stauronima.Size = New System.Drawing.Size(160, 17)
        Me.CB_stauronima.TabIndex = 2
        Me.CB_stauronima.Text = "Στυλίσκοι προς σχεδίαση"
        Me.CB_stauronima.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Επιλογή Κ/Βάθμισης"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(122, 23)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.Text = "1/1000"
        '
        'PB_Canvas
        '
        Me.PB_Canvas.BackColor = System.Drawing.Color.White
        Me.PB_Canvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_Canvas.Location = New System.Drawing.Point(283, 14)
        Me.PB_Canvas.Name = "PB_Canvas"
        Me.PB_Canvas.Size = New System.Drawing.Size(500, 400)
        Me.PB_Canvas.TabIndex = 15
        Me.PB_Canvas.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(555, 464)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(213, 33)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Δημιουργία DXF"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Form_kannabos2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(796, 551)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.PB_Canvas)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_kannabos2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Κάνναβος"
        Me.TopMost = True
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.PB_Canvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents cb_deksia_line_eso As CheckBox
    Friend WithEvents cb_deksia_line_ekso As CheckBox
    Friend WithEvents cb_deksia_synt_eso As CheckBox
    Friend WithEvents cb_deksia_synt_ekso As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents cb_aristera_line_eso As CheckBox
    Friend WithEvents cb_aristera_line_ekso As CheckBox
    Friend WithEvents cb_aristera_synt_eso As CheckBox
    Friend WithEvents cb_aristera_synt_ekso As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cb_kato_line_eso As CheckBox
    Friend WithEvents cb_kato_line_ekso As CheckBox
    Friend WithEvents cb_kato_synt_eso As CheckBox
    Friend WithEvents cb_kato_synt_ekso As CheckBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents cb_pano_line_eso As CheckBox
    Friend WithEvents cb_pano_line_ekso As CheckBox
    Friend WithEvents cb_pano_synt_eso As CheckBox
    Friend WithEvents cb_pano_synt_ekso As CheckBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents CB_plaisio As CheckBox
    Friend WithEvents CB_stauronima As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents PB_Canvas As PictureBox
    Friend WithEvents Button1 As Button
End Class
