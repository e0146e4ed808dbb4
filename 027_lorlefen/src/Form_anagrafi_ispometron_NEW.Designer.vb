<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_anagrafi_ispometron_NEW
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificare nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_anagrafi_ispometron_NEW))
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.NudTextHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.NudTextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(8, 90)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(268, 55)
        Me.Button2.TabIndex = 26
        Me.Button2.Text = "3- rilevazione coordinate + angolo di rotazione su isoipsi selezionata + abbinam" &
    "ento testo isoipsi"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 52)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(268, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "2- rilevazione coordinate + angolo di rotazione su isoipsi non selezionata"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'NudTextHeight
        '
        Me.NudTextHeight.DecimalPlaces = 1
        Me.NudTextHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeight.Location = New System.Drawing.Point(224, 20)
        Me.NudTextHeight.Maximum = New Decimal(New Integer() {-727379968, 232, 0, 0})
        Me.NudTextHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NudTextHeight.Name = "NudTextHeight"
        Me.NudTextHeight.Size = New System.Drawing.Size(52, 20)
        Me.NudTextHeight.TabIndex = 24
        Me.NudTextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NudTextHeight.Value = New Decimal(New Integer() {6, 0, 0, 65536})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(120, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "testo altezza :"
        '
        'Form_anagrafi_ispometron_NEW
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(286, 158)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.NudTextHeight)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_anagrafi_ispometron_NEW"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "rilevazione quote isoipsi con testo abbinato"
        Me.TopMost = True
        CType(Me.NudTextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents NudTextHeight As NumericUpDown
    Friend WithEvents Label1 As Label
End Class
