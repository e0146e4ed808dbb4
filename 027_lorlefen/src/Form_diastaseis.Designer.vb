<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_diastaseis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_diastaseis))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CB_anagrafi_mikous_stous_kombous = New System.Windows.Forms.CheckBox()
        Me.CB_anagrfi_diastaseon = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CB_xiliometrisi_grammis = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUD_xiliometrisi = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NUD_ipsos_text = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NUD_dekadikaPsifia = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NUD_xiliometrisi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_ipsos_text, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_dekadikaPsifia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CB_anagrafi_mikous_stous_kombous)
        Me.GroupBox1.Controls.Add(Me.CB_anagrfi_diastaseon)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 11)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(319, 75)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Επιλογες διαστασιολογησης"
        '
        'CB_anagrafi_mikous_stous_kombous
        '
        Me.CB_anagrafi_mikous_stous_kombous.AutoSize = True
        Me.CB_anagrafi_mikous_stous_kombous.Location = New System.Drawing.Point(4, 46)
        Me.CB_anagrafi_mikous_stous_kombous.Margin = New System.Windows.Forms.Padding(2)
        Me.CB_anagrafi_mikous_stous_kombous.Name = "CB_anagrafi_mikous_stous_kombous"
        Me.CB_anagrafi_mikous_stous_kombous.Size = New System.Drawing.Size(195, 17)
        Me.CB_anagrafi_mikous_stous_kombous.TabIndex = 1
        Me.CB_anagrafi_mikous_stous_kombous.Text = "Αναγραφή μηκών στους κόμβους"
        Me.CB_anagrafi_mikous_stous_kombous.UseVisualStyleBackColor = True
        '
        'CB_anagrfi_diastaseon
        '
        Me.CB_anagrfi_diastaseon.AutoSize = True
        Me.CB_anagrfi_diastaseon.Location = New System.Drawing.Point(4, 20)
        Me.CB_anagrfi_diastaseon.Margin = New System.Windows.Forms.Padding(2)
        Me.CB_anagrfi_diastaseon.Name = "CB_anagrfi_diastaseon"
        Me.CB_anagrfi_diastaseon.Size = New System.Drawing.Size(145, 17)
        Me.CB_anagrfi_diastaseon.TabIndex = 0
        Me.CB_anagrfi_diastaseon.Text = "Αναγραφή διαστάσεων"
        Me.CB_anagrfi_diastaseon.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CB_xiliometrisi_grammis)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.NUD_xiliometrisi)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 100)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(329, 82)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Επιλογες πολλαλπλασιαστικου ξιλωματος "
        '
        'CB_xiliometrisi_grammis
        '
        Me.CB_xiliometrisi_grammis.AutoSize = True
        Me.CB_xiliometrisi_grammis.Location = New System.Drawing.Point(4, 21)
        Me.CB_xiliometrisi_grammis.Margin = New System.Windows.Forms.Padding(2)
        Me.CB_xiliometrisi_grammis.Name = "CB_xiliometrisi_grammis"
        Me.CB_xiliometrisi_grammis.Size = New System.Drawing.Size(139, 17)
        Me.CB_xiliometrisi_grammis.TabIndex = 2
        Me.CB_xiliometrisi_grammis.Text = "Ξιλωση των γραμμων"
        Me.CB_xiliometrisi_grammis.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 49)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "(M,2M)"
        '
        'NUD_xiliometrisi
        '
        Me.NUD_xiliometrisi.Location = New System.Drawing.Point(98, 47)
        Me.NUD_xiliometrisi.Margin = New System.Windows.Forms.Padding(2)
        Me.NUD_xiliometrisi.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUD_xiliometrisi.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_xiliometrisi.Name = "NUD_xiliometrisi"
        Me.NUD_xiliometrisi.Size = New System.Drawing.Size(56, 20)
        Me.NUD_xiliometrisi.TabIndex = 1
        Me.NUD_xiliometrisi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_xiliometrisi.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 49)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Πολ/τικο ξιλωματος"
        '
        'Btn_OK
        '
        Me.Btn_OK.Enabled = False
        Me.Btn_OK.Location = New System.Drawing.Point(8, 294)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(330, 32)
        Me.Btn_OK.TabIndex = 6
        Me.Btn_OK.Text = "ΕΝΤΑΞΕΙ ... ΠΑΤΑ ΕΔΩ  !!!"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(62, 17)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Υψος κειμ."
        '
        'NUD_ipsos_text
        '
        Me.NUD_ipsos_text.DecimalPlaces = 1
        Me.NUD_ipsos_text.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_ipsos_text.Location = New System.Drawing.Point(130, 15)
        Me.NUD_ipsos_text.Margin = New System.Windows.Forms.Padding(2)
        Me.NUD_ipsos_text.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_ipsos_text.Name = "NUD_ipsos_text"
        Me.NUD_ipsos_text.Size = New System.Drawing.Size(56, 20)
        Me.NUD_ipsos_text.TabIndex = 4
        Me.NUD_ipsos_text.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_ipsos_text.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Δεκαδικα ψηφεια/μονες"
        '
        'NUD_dekadikaPsifia
        '
        Me.NUD_dekadikaPsifia.Location = New System.Drawing.Point(130, 50)
        Me.NUD_dekadikaPsifia.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NUD_dekadikaPsifia.Name = "NUD_dekadikaPsifia"
        Me.NUD_dekadikaPsifia.Size = New System.Drawing.Size(56, 20)
        Me.NUD_dekadikaPsifia.TabIndex = 9
        Me.NUD_dekadikaPsifia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_dekadikaPsifia.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.NUD_ipsos_text)
        Me.GroupBox3.Controls.Add(Me.NUD_dekadikaPsifia)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 196)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(329, 84)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ρυθμισεις μεγεθους / μορφης"
        '
        'Form_diastaseis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(348, 335)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Btn_OK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_diastaseis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Διαστασιολογησεις"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NUD_xiliometrisi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_ipsos_text, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_dekadikaPsifia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CB_anagrafi_mikous_stous_kombous As CheckBox
    Friend WithEvents CB_anagrfi_diastaseon As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents NUD_xiliometrisi As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents CB_xiliometrisi_grammis As CheckBox
    Friend WithEvents Btn_OK As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NUD_ipsos_text As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents NUD_dekadikaPsifia As NumericUpDown
    Friend WithEvents GroupBox3 As GroupBox
End Class
