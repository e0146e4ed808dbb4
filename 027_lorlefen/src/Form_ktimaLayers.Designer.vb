<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_ktimaLayers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        If Not Protector.eWVHxdvdya(1068) Then
            Return
        End If
        Me.components = New System.ComponentModel.Container()
        Me.ListBox_Arxika = New System.Windows.Forms.ListBox()
        Me.ListBox_Telika = New System.Windows.Forms.ListBox()
        Me.Btn_one = New System.Windows.Forms.Button()
        Me.Btn_all = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBox_Arxika
        '
        Me.ListBox_Arxika.FormattingEnabled = True
        Me.ListBox_Arxika.Location = New System.Drawing.Point(12, 30)
        Me.ListBox_Arxika.Name = Protector.ekyHrWWdEQ(191188)
        Me.ListBox_Arxika.Size = New System.Drawing.Size(215, 355)
        Me.ListBox_Arxika.TabIndex = 0
        '
        'ListBox_Telika
        '
        Me.ListBox_Telika.FormattingEnabled = True
        Me.ListBox_Telika.Location = New System.Drawing.Point(320, 30)
        Me.ListBox_Telika.Name = Protector.ekyHrWWdEQ(191220)
        Me.ListBox_Telika.Size = New System.Drawing.Size(215, 355)
        Me.ListBox_Telika.TabIndex = 1
        '
        'Btn_one
        '
        Me.Btn_one.Location = New System.Drawing.Point(235, 45)
        Me.Btn_one.Name = Protector.ekyHrWWdEQ(191252)
        Me.Btn_one.Size = New System.Drawing.Size(75, 23)
        Me.Btn_one.TabIndex = 2
        Me.Btn_one.Text = Protector.ekyHrWWdEQ(191270)
        Me.ToolTip1.SetToolTip(Me.Btn_one, Protector.ekyHrWWdEQ(191276))
        Me.Btn_one.UseVisualStyleBackColor = True
        '
        'Btn_all
        '
        Me.Btn_all.Location = New System.Drawing.Point(235, 74)
        Me.Btn_all.Name = Protector.ekyHrWWdEQ(191360)
        Me.Btn_all.Size = New System.Drawing.Size(75, 23)
        Me.Btn_all.TabIndex = 3
        Me.Btn_all.Text = Protector.ekyHrWWdEQ(191378)
        Me.ToolTip1.SetToolTip(Me.Btn_all, Protector.ekyHrWWdEQ(191386))
        Me.Btn_all.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(320, 397)
        Me.Button1.Name = Protector.ekyHrWWdEQ(191456)
        Me.Button1.Size = New System.Drawing.Size(215, 33)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = Protector.ekyHrWWdEQ(191474)
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(319, 14)
        Me.Label1.Name = Protector.ekyHrWWdEQ(191528)
        Me.Label1.Size = New System.Drawing.Size(218, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = Protector.ekyHrWWdEQ(191544)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 14)
        Me.Label2.Name = Protector.ekyHrWWdEQ(191626)
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = Protector.ekyHrWWdEQ(191642)
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(235, 103)
        Me.Button3.Name = Protector.ekyHrWWdEQ(191684)
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 17
        Me.Button3.Text = Protector.ekyHrWWdEQ(191702)
        Me.ToolTip1.SetToolTip(Me.Button3, Protector.ekyHrWWdEQ(191708))
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(235, 132)
        Me.Button4.Name = Protector.ekyHrWWdEQ(191792)
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 18
        Me.Button4.Text = Protector.ekyHrWWdEQ(191810)
        Me.ToolTip1.SetToolTip(Me.Button4, Protector.ekyHrWWdEQ(191818))
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Form_ktimaLayers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 442)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Btn_all)
        Me.Controls.Add(Me.Btn_one)
        Me.Controls.Add(Me.ListBox_Telika)
        Me.Controls.Add(Me.ListBox_Arxika)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = Protector.ekyHrWWdEQ(191894)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = Protector.ekyHrWWdEQ(191930)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListBox_Arxika As ListBox
    Friend WithEvents ListBox_Telika As ListBox
    Friend WithEvents Btn_one As Button
    Friend WithEvents Btn_all As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
End Class
