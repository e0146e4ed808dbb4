Imports lorlefen
Namespace Global.Dialogs
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NoticeForm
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
        If Not Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(1728) Then
            Me.TextBox1 = New System.Windows.Forms.TextBox()
            Me.CB_dontShowAgain = New System.Windows.Forms.CheckBox()
            Me.Button1 = New System.Windows.Forms.Button()
            Me.SuspendLayout()
            '
            'TextBox1
            '
            Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.TextBox1.Location = New System.Drawing.Point(2, 0)
            Me.TextBox1.Multiline = True
            Me.TextBox1.Name = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(268702)
            Me.TextBox1.ReadOnly = True
            Me.TextBox1.Size = New System.Drawing.Size(365, 67)
            Me.TextBox1.TabIndex = 0
            Me.TextBox1.Text = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(268722)
            '
            'CB_dontShowAgain
            '
            Me.CB_dontShowAgain.AutoSize = True
            Me.CB_dontShowAgain.Location = New System.Drawing.Point(2, 55)
            Me.CB_dontShowAgain.Name = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(269112)
            Me.CB_dontShowAgain.Size = New System.Drawing.Size(205, 17)
            Me.CB_dontShowAgain.TabIndex = 3
            Me.CB_dontShowAgain.Text = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(269148)
            Me.CB_dontShowAgain.UseVisualStyleBackColor = True
            '
            'Button1
            '
            Me.Button1.Location = New System.Drawing.Point(271, 52)
            Me.Button1.Name = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(269216)
            Me.Button1.Size = New System.Drawing.Size(75, 23)
            Me.Button1.TabIndex = 4
            Me.Button1.Text = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(269234)
            Me.Button1.UseVisualStyleBackColor = True
            '
            'NoticeForm
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(376, 93)
            Me.Controls.Add(Me.Button1)
            Me.Controls.Add(Me.CB_dontShowAgain)
            Me.Controls.Add(Me.TextBox1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Me.Name = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(269242)
            Me.Text = Global.e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(269270)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End If
    End Sub

    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents CB_dontShowAgain As CheckBox
    Friend WithEvents Button1 As Button
End Class
End Namespace
