<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_dimiourgia_Dxf_Gia_Ktimatologio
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
        Me.TB_Cordinates = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ΤΒ_TOPO_PROP = New System.Windows.Forms.TextBox()
        Me.TB_BOUND_IMPL = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TB_BOUND_UNIMPL = New System.Windows.Forms.TextBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'TB_Cordinates
        '
        Me.TB_Cordinates.Location = New System.Drawing.Point(320, 12)
        Me.TB_Cordinates.Multiline = True
        Me.TB_Cordinates.Name = "TB_Cordinates"
        Me.TB_Cordinates.Size = New System.Drawing.Size(297, 103)
        Me.TB_Cordinates.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 133)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(290, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "ΔΗΜΙΟΥΡΓΙΑ DXF ΑΡΧΕΙΟΥ"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(12, 12)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(111, 23)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "ΚΑΤΟΨΗ"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ΤΒ_TOPO_PROP
        '
        Me.ΤΒ_TOPO_PROP.Location = New System.Drawing.Point(129, 13)
        Me.ΤΒ_TOPO_PROP.Name = "ΤΒ_TOPO_PROP"
        Me.ΤΒ_TOPO_PROP.Size = New System.Drawing.Size(173, 20)
        Me.ΤΒ_TOPO_PROP.TabIndex = 9
        Me.ΤΒ_TOPO_PROP.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
        Me.ΤΒ_TOPO_PROP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_BOUND_IMPL
        '
        Me.TB_BOUND_IMPL.Location = New System.Drawing.Point(129, 53)
        Me.TB_BOUND_IMPL.Name = "TB_BOUND_IMPL"
        Me.TB_BOUND_IMPL.Size = New System.Drawing.Size(173, 20)
        Me.TB_BOUND_IMPL.TabIndex = 11
        Me.TB_BOUND_IMPL.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
        Me.TB_BOUND_IMPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(12, 52)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(111, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "ΕΠΕΚΤΑΣΗ"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TB_BOUND_UNIMPL
        '
        Me.TB_BOUND_UNIMPL.Location = New System.Drawing.Point(129, 93)
        Me.TB_BOUND_UNIMPL.Name = "TB_BOUND_UNIMPL"
        Me.TB_BOUND_UNIMPL.Size = New System.Drawing.Size(173, 20)
        Me.TB_BOUND_UNIMPL.TabIndex = 13
        Me.TB_BOUND_UNIMPL.Text = "ΕΠΙΛΕΞΕ ΓΡΑΜΜΗ"
        Me.TB_BOUND_UNIMPL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(12, 92)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(111, 23)
        Me.Button5.TabIndex = 12
        Me.Button5.Text = "ΑΠΕΣΤΑΤΑ"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Form_dimiourgia_Dxf_Gia_Ktimatologio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(623, 169)
        Me.Controls.Add(Me.TB_BOUND_UNIMPL)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.TB_BOUND_IMPL)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.ΤΒ_TOPO_PROP)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TB_Cordinates)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_dimiourgia_Dxf_Gia_Ktimatologio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ΚΤΗΜΑΤΟΛΟΓΙΟ"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_Cordinates As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ΤΒ_TOPO_PROP As System.Windows.Forms.TextBox
    Friend WithEvents TB_BOUND_IMPL As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TB_BOUND_UNIMPL As System.Windows.Forms.TextBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
