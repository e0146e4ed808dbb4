<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Lorlefen_msg3
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Lorlefen_msg3))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.LB1text = New System.Windows.Forms.Label()
        Me.LB2text = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(310, 66)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(84, 31)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "关闭"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'LB1text
        '
        Me.LB1text.AutoSize = True
        Me.LB1text.Location = New System.Drawing.Point(13, 13)
        Me.LB1text.Name = "LB1text"
        Me.LB1text.Size = New System.Drawing.Size(0, 13)
        Me.LB1text.TabIndex = 2
        '
        'LB2text
        '
        Me.LB2text.AutoSize = True
        Me.LB2text.Location = New System.Drawing.Point(12, 40)
        Me.LB2text.Name = "LB2text"
        Me.LB2text.Size = New System.Drawing.Size(0, 13)
        Me.LB2text.TabIndex = 3
        '
        'Form_Lorlefen_msg3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(404, 111)
        Me.Controls.Add(Me.LB2text)
        Me.Controls.Add(Me.LB1text)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Lorlefen_msg3"
        Me.Text = "消息"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As Button
    Friend WithEvents LB1text As Label
    Friend WithEvents LB2text As Label
End Class
