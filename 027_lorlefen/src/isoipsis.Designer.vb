<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isoipsis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isoipsis))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_zmin = New System.Windows.Forms.TextBox()
        Me.TB_zmax = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NUD_isodiastasi = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TB_arithmos_simion = New System.Windows.Forms.TextBox()
        Me.TBepifaneiaName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.NUDeksomalinsiGrammis = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.NUD_isodiastasi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NUDeksomalinsiGrammis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "zMin"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "zMax"
        '
        'TB_zmin
        '
        Me.TB_zmin.Location = New System.Drawing.Point(119, 86)
        Me.TB_zmin.Name = "TB_zmin"
        Me.TB_zmin.ReadOnly = True
        Me.TB_zmin.Size = New System.Drawing.Size(90, 20)
        Me.TB_zmin.TabIndex = 2
        Me.TB_zmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_zmax
        '
        Me.TB_zmax.Location = New System.Drawing.Point(119, 117)
        Me.TB_zmax.Name = "TB_zmax"
        Me.TB_zmax.ReadOnly = True
        Me.TB_zmax.Size = New System.Drawing.Size(90, 20)
        Me.TB_zmax.TabIndex = 3
        Me.TB_zmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(159, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Διάστημα Ισοϋψών Καμπύλων"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Πάχος στο 1/5 Αριθμ. Σημείων (m)"
        '
        'NUD_isodiastasi
        '
        Me.NUD_isodiastasi.DecimalPlaces = 1
        Me.NUD_isodiastasi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_isodiastasi.Location = New System.Drawing.Point(220, 51)
        Me.NUD_isodiastasi.Maximum = New Decimal(New Integer() {-159383552, 46653770, 5421, 0})
        Me.NUD_isodiastasi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_isodiastasi.Name = "NUD_isodiastasi"
        Me.NUD_isodiastasi.Size = New System.Drawing.Size(43, 20)
        Me.NUD_isodiastasi.TabIndex = 7
        Me.NUD_isodiastasi.Value = New Decimal(New Integer() {2, 0, 0, 65536})
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TB_arithmos_simion)
        Me.GroupBox1.Controls.Add(Me.TBepifaneiaName)
        Me.GroupBox1.Controls.Add(Me.TB_zmax)
        Me.GroupBox1.Controls.Add(Me.TB_zmin)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(278, 157)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ιδιότητες Επιφάνειας"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Αριθμός Σημείων"
        '
        'TB_arithmos_simion
        '
        Me.TB_arithmos_simion.Location = New System.Drawing.Point(119, 50)
        Me.TB_arithmos_simion.Name = "TB_arithmos_simion"
        Me.TB_arithmos_simion.ReadOnly = True
        Me.TB_arithmos_simion.Size = New System.Drawing.Size(90, 20)
        Me.TB_arithmos_simion.TabIndex = 9
        Me.TB_arithmos_simion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBepifaneiaName
        '
        Me.TBepifaneiaName.Location = New System.Drawing.Point(119, 19)
        Me.TBepifaneiaName.Name = "TBepifaneiaName"
        Me.TBepifaneiaName.ReadOnly = True
        Me.TBepifaneiaName.Size = New System.Drawing.Size(90, 20)
        Me.TBepifaneiaName.TabIndex = 7
        Me.TBepifaneiaName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Επιφάνεια"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox4)
        Me.GroupBox2.Controls.Add(Me.NUDeksomalinsiGrammis)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.NUD_isodiastasi)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 180)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(278, 117)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Χαρακτηριστικά Ισοϋψών Καμπύλων"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(220, 20)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(43, 20)
        Me.TextBox4.TabIndex = 15
        Me.TextBox4.Text = "m"
        '
        'NUDeksomalinsiGrammis
        '
        Me.NUDeksomalinsiGrammis.Location = New System.Drawing.Point(220, 82)
        Me.NUDeksomalinsiGrammis.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUDeksomalinsiGrammis.Name = "NUDeksomalinsiGrammis"
        Me.NUDeksomalinsiGrammis.Size = New System.Drawing.Size(43, 20)
        Me.NUDeksomalinsiGrammis.TabIndex = 14
        Me.NUDeksomalinsiGrammis.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 86)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(163, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Εξομάλυνση Καμπύλων Γραμμών"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 311)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(278, 30)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Προσθήκη Ισοϋψών Καμπύλων"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'isoipsis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(305, 355)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "isoipsis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Δημιουργία Ισοϋψών Καμπύλων"
        Me.TopMost = True
        CType(Me.NUD_isodiastasi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NUDeksomalinsiGrammis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TB_zmin As TextBox
    Friend WithEvents TB_zmax As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents NUD_isodiastasi As NumericUpDown
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button1 As Button
    Friend WithEvents NUDeksomalinsiGrammis As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TBepifaneiaName As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TB_arithmos_simion As TextBox
End Class
