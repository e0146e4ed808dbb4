<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ListTexts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ListTexts))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DTGVtetxs = New System.Windows.Forms.DataGridView()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        CType(Me.DTGVtetxs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(422, 433)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(165, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Xuất ra file Text (.txt)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DTGVtetxs
        '
        Me.DTGVtetxs.AllowUserToAddRows = False
        Me.DTGVtetxs.AllowUserToDeleteRows = False
        Me.DTGVtetxs.BackgroundColor = System.Drawing.Color.White
        Me.DTGVtetxs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DTGVtetxs.Location = New System.Drawing.Point(12, 12)
        Me.DTGVtetxs.Name = "DTGVtetxs"
        Me.DTGVtetxs.RowHeadersWidth = 55
        Me.DTGVtetxs.Size = New System.Drawing.Size(591, 415)
        Me.DTGVtetxs.TabIndex = 2
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(239, 433)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(165, 23)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Yêu cầu phóng tới Text"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Form_ListTexts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 461)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.DTGVtetxs)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_ListTexts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Liệt kê Text trong bản vẽ"
        Me.TopMost = True
        CType(Me.DTGVtetxs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents DTGVtetxs As DataGridView
    Friend WithEvents Button2 As Button
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
End Class
