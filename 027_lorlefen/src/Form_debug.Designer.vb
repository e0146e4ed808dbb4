<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_debug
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
        Me.TB_debug = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TB_debug
        '
        Me.TB_debug.Location = New System.Drawing.Point(13, 26)
        Me.TB_debug.Multiline = True
        Me.TB_debug.Name = "TB_debug"
        Me.TB_debug.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TB_debug.Size = New System.Drawing.Size(259, 223)
        Me.TB_debug.TabIndex = 0
        '
        'Form_debug
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 261)
        Me.Controls.Add(Me.TB_debug)
        Me.Name = "Form_debug"
        Me.Text = "Form_debug"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TB_debug As TextBox
End Class
