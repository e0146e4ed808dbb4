<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_CreatePointsFromPolyline
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_CreatePointsFromPolyline))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_AA_NUMBER = New System.Windows.Forms.RadioButton()
        Me.NUDStartNumber = New System.Windows.Forms.NumericUpDown()
        Me.NUDTextHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NUDStartNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDTextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(18, 140)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(235, 28)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "Costruisci"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_AA_NUMBER)
        Me.GroupBox1.Controls.Add(Me.NUDStartNumber)
        Me.GroupBox1.Controls.Add(Me.NUDTextHeight)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 115)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Specifica:"
        '
        'RB_AA_NUMBER
        '
        Me.RB_AA_NUMBER.AutoSize = True
        Me.RB_AA_NUMBER.Checked = True
        Me.RB_AA_NUMBER.Location = New System.Drawing.Point(6, 57)
        Me.RB_AA_NUMBER.Name = "RB_AA_NUMBER"
        Me.RB_AA_NUMBER.Size = New System.Drawing.Size(101, 17)
        Me.RB_AA_NUMBER.TabIndex = 6
        Me.RB_AA_NUMBER.TabStop = True
        Me.RB_AA_NUMBER.Text = "Primo attributo"
        Me.RB_AA_NUMBER.UseVisualStyleBackColor = True
        '
        'NUDStartNumber
        '
        Me.NUDStartNumber.Location = New System.Drawing.Point(136, 78)
        Me.NUDStartNumber.Maximum = New Decimal(New Integer() {100000000, 0, 0, 0})
        Me.NUDStartNumber.Minimum = New Decimal(New Integer() {100000000, 0, 0, -2147483648})
        Me.NUDStartNumber.Name = "NUDStartNumber"
        Me.NUDStartNumber.Size = New System.Drawing.Size(59, 20)
        Me.NUDStartNumber.TabIndex = 5
        Me.NUDStartNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUDStartNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUDTextHeight
        '
        Me.NUDTextHeight.DecimalPlaces = 2
        Me.NUDTextHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUDTextHeight.Location = New System.Drawing.Point(136, 26)
        Me.NUDTextHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUDTextHeight.Name = "NUDTextHeight"
        Me.NUDTextHeight.Size = New System.Drawing.Size(60, 20)
        Me.NUDTextHeight.TabIndex = 4
        Me.NUDTextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUDTextHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "inzia da (default = 1)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "altezza del testo:"
        '
        'Form_CreatePointsFromPolyline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(270, 183)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_CreatePointsFromPolyline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crea punti su Polilinea"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NUDStartNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDTextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RB_AA_NUMBER As RadioButton
    Friend WithEvents NUDStartNumber As NumericUpDown
    Friend WithEvents NUDTextHeight As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
End Class
