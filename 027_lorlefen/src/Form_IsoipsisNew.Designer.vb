<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_IsoipsisNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_IsoipsisNew))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TbIsoipsisK = New System.Windows.Forms.TextBox()
        Me.NUDeksomalinsiGrammis = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NUD_isodiastasi = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TB_arithmos_simion = New System.Windows.Forms.TextBox()
        Me.TBepifaneiaName = New System.Windows.Forms.TextBox()
        Me.TB_zmax = New System.Windows.Forms.TextBox()
        Me.TB_zmin = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NUDeksomalinsiGrammis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_isodiastasi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 314)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(278, 30)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "ΕΠΙΛΟΓΗ"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TbIsoipsisK)
        Me.GroupBox2.Controls.Add(Me.NUDeksomalinsiGrammis)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.NUD_isodiastasi)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 183)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(278, 117)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ΕΓΓΡΑΦΗ ΙΣΟΫΨΩΝ"
        '
        'TbIsoipsisK
        '
        Me.TbIsoipsisK.Location = New System.Drawing.Point(220, 20)
        Me.TbIsoipsisK.Name = "TbIsoipsisK"
        Me.TbIsoipsisK.ReadOnly = True
        Me.TbIsoipsisK.Size = New System.Drawing.Size(43, 20)
        Me.TbIsoipsisK.TabIndex = 15
        Me.TbIsoipsisK.Text = "1"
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
        Me.Label8.Text = "ΕΞΟΜΑΛΥΝΣΗ ΓΡΑΜΜΗΣ   ="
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "ΙΣΟΔΙΑΣΤΑΣΗ (Πάχος ισοϋψούς)   ="
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(159, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "ΑΝΑ            ΣΤΑΣΗ   ΙΣΟΫΨΩΝ   ="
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
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(278, 157)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Επιλεγμένη Επιφάνεια"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Αριθμός Μετρήσεων:"
        '
        'TB_arithmos_simion
        '
        Me.TB_arithmos_simion.BackColor = System.Drawing.Color.White
        Me.TB_arithmos_simion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TB_arithmos_simion.Location = New System.Drawing.Point(169, 50)
        Me.TB_arithmos_simion.Name = "TB_arithmos_simion"
        Me.TB_arithmos_simion.ReadOnly = True
        Me.TB_arithmos_simion.Size = New System.Drawing.Size(90, 20)
        Me.TB_arithmos_simion.TabIndex = 9
        Me.TB_arithmos_simion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TBepifaneiaName
        '
        Me.TBepifaneiaName.BackColor = System.Drawing.Color.White
        Me.TBepifaneiaName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBepifaneiaName.Location = New System.Drawing.Point(169, 19)
        Me.TBepifaneiaName.Name = "TBepifaneiaName"
        Me.TBepifaneiaName.ReadOnly = True
        Me.TBepifaneiaName.Size = New System.Drawing.Size(90, 20)
        Me.TBepifaneiaName.TabIndex = 7
        Me.TBepifaneiaName.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_zmax
        '
        Me.TB_zmax.BackColor = System.Drawing.Color.White
        Me.TB_zmax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TB_zmax.Location = New System.Drawing.Point(169, 117)
        Me.TB_zmax.Name = "TB_zmax"
        Me.TB_zmax.ReadOnly = True
        Me.TB_zmax.Size = New System.Drawing.Size(90, 20)
        Me.TB_zmax.TabIndex = 3
        Me.TB_zmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_zmin
        '
        Me.TB_zmin.BackColor = System.Drawing.Color.White
        Me.TB_zmin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TB_zmin.Location = New System.Drawing.Point(169, 86)
        Me.TB_zmin.Name = "TB_zmin"
        Me.TB_zmin.ReadOnly = True
        Me.TB_zmin.Size = New System.Drawing.Size(90, 20)
        Me.TB_zmin.TabIndex = 2
        Me.TB_zmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Επιφάνεια:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Zmax:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Zmin:"
        '
        'Form_IsoipsisNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 364)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_IsoipsisNew"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ΙΣΟΫΨΕΙΣ"
        Me.TopMost = True
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NUDeksomalinsiGrammis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_isodiastasi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TbIsoipsisK As TextBox
    Friend WithEvents NUDeksomalinsiGrammis As NumericUpDown
    Friend WithEvents Label8 As Label
    Friend WithEvents NUD_isodiastasi As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TB_arithmos_simion As TextBox
    Friend WithEvents TBepifaneiaName As TextBox
    Friend WithEvents TB_zmax As TextBox
    Friend WithEvents TB_zmin As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
