<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_GmapTip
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
        Me.CB_dontShowAgain = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(381, 39)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Tip: if Google maps is not shown on up/down 30% part of cad view," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "you can maximize your browser win" &
    "dow size in layer " & Global.Microsoft.VisualBasic.ChrW(39) & "Google" & Global.Microsoft.VisualBasic.ChrW(39) & ". It will better for you to view the google map."
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(159, 101)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CB_dontShowAgain
        '
        Me.CB_dontShowAgain.AutoSize = True
        Me.CB_dontShowAgain.Location = New System.Drawing.Point(12, 66)
        Me.CB_dontShowAgain.Name = "CB_dontShowAgain"
        Me.CB_dontShowAgain.Size = New System.Drawing.Size(205, 17)
        Me.CB_dontShowAgain.TabIndex = 2
        Me.CB_dontShowAgain.Text = "Don't show this prompt in future edit"
        Me.CB_dontShowAgain.UseVisualStyleBackColor = True
        '
        'Form_GmapTip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 139)
        Me.Controls.Add(Me.CB_dontShowAgain)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_GmapTip"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Program tip"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents CB_dontShowAgain As CheckBox
End Class
