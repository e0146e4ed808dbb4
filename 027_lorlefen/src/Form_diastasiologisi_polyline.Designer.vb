<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_diastasiologisi_polyline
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.NUD_Htxt = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NUD_dekadikaPsifia = New System.Windows.Forms.NumericUpDown()
        CType(Me.NUD_Htxt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_dekadikaPsifia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Ύψος Κειμένου (σε mm)"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(44, 89)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(191, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Εκτέλεση"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'NUD_Htxt
        '
        Me.NUD_Htxt.DecimalPlaces = 2
        Me.NUD_Htxt.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_Htxt.Location = New System.Drawing.Point(176, 17)
        Me.NUD_Htxt.Minimum = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUD_Htxt.Name = "NUD_Htxt"
        Me.NUD_Htxt.Size = New System.Drawing.Size(59, 20)
        Me.NUD_Htxt.TabIndex = 0
        Me.NUD_Htxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_Htxt.Value = New Decimal(New Integer() {50, 0, 0, 131072})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(41, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Ύψος Κειμένου (σε mm)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Δεκαδικά Ψηφία (2 ή 3)"
        '
        'NUD_dekadikaPsifia
        '
        Me.NUD_dekadikaPsifia.Location = New System.Drawing.Point(176, 49)
        Me.NUD_dekadikaPsifia.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.NUD_dekadikaPsifia.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUD_dekadikaPsifia.Name = "NUD_dekadikaPsifia"
        Me.NUD_dekadikaPsifia.Size = New System.Drawing.Size(59, 20)
        Me.NUD_dekadikaPsifia.TabIndex = 3
        Me.NUD_dekadikaPsifia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_dekadikaPsifia.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Form_diastasiologisi_polyline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(277, 134)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NUD_dekadikaPsifia)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NUD_Htxt)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_diastasiologisi_polyline"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Επιλογή Παραμέτρων"
        CType(Me.NUD_Htxt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_dekadikaPsifia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents NUD_Htxt As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents NUD_dekadikaPsifia As NumericUpDown
End Class
