<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_registration_2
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
        Me.TB_REGISTRATION_CODE = New System.Windows.Forms.TextBox()
        Me.BT_REGISTER = New System.Windows.Forms.Button()
        Me.Label_register = New System.Windows.Forms.Label()
        Me.LinkLabel_buy = New System.Windows.Forms.LinkLabel()
        Me.LB_trialDaysLeft = New System.Windows.Forms.Label()
        Me.LB_registerStatus = New System.Windows.Forms.Label()
        Me.BT_UNREGISTER = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB_pccode = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TB_REGISTRATION_CODE
        '
        Me.TB_REGISTRATION_CODE.Location = New System.Drawing.Point(57, 76)
        Me.TB_REGISTRATION_CODE.MaxLength = 25
        Me.TB_REGISTRATION_CODE.Name = "TB_REGISTRATION_CODE"
        Me.TB_REGISTRATION_CODE.Size = New System.Drawing.Size(193, 20)
        Me.TB_REGISTRATION_CODE.TabIndex = 0
        Me.TB_REGISTRATION_CODE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TB_REGISTRATION_CODE.WordWrap = False
        '
        'BT_REGISTER
        '
        Me.BT_REGISTER.BackColor = System.Drawing.Color.White
        Me.BT_REGISTER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BT_REGISTER.Location = New System.Drawing.Point(57, 107)
        Me.BT_REGISTER.Name = "BT_REGISTER"
        Me.BT_REGISTER.Size = New System.Drawing.Size(193, 23)
        Me.BT_REGISTER.TabIndex = 1
        Me.BT_REGISTER.Text = "ACTIVATE"
        Me.BT_REGISTER.UseVisualStyleBackColor = False
        '
        'Label_register
        '
        Me.Label_register.AutoSize = True
        Me.Label_register.Location = New System.Drawing.Point(89, 60)
        Me.Label_register.Name = "Label_register"
        Me.Label_register.Size = New System.Drawing.Size(129, 13)
        Me.Label_register.TabIndex = 2
        Me.Label_register.Text = "Please input LORLEFEN code "
        '
        'LinkLabel_buy
        '
        Me.LinkLabel_buy.AutoSize = True
        Me.LinkLabel_buy.Location = New System.Drawing.Point(37, 165)
        Me.LinkLabel_buy.Name = "LinkLabel_buy"
        Me.LinkLabel_buy.Size = New System.Drawing.Size(232, 13)
        Me.LinkLabel_buy.TabIndex = 3
        Me.LinkLabel_buy.TabStop = True
        Me.LinkLabel_buy.Text = "Please click here to buy the LORLEFEN code"
        '
        'LB_trialDaysLeft
        '
        Me.LB_trialDaysLeft.AutoSize = True
        Me.LB_trialDaysLeft.Location = New System.Drawing.Point(42, 189)
        Me.LB_trialDaysLeft.Name = "LB_trialDaysLeft"
        Me.LB_trialDaysLeft.Size = New System.Drawing.Size(215, 13)
        Me.LB_trialDaysLeft.TabIndex = 4
        Me.LB_trialDaysLeft.Text = "30 days left in trial version (if you don't buy)"
        '
        'LB_registerStatus
        '
        Me.LB_registerStatus.AutoSize = True
        Me.LB_registerStatus.Location = New System.Drawing.Point(50, 141)
        Me.LB_registerStatus.Name = "LB_registerStatus"
        Me.LB_registerStatus.Size = New System.Drawing.Size(211, 13)
        Me.LB_registerStatus.TabIndex = 5
        Me.LB_registerStatus.Text = "Register status:  to be registered or unregistered"
        Me.LB_registerStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BT_UNREGISTER
        '
        Me.BT_UNREGISTER.BackColor = System.Drawing.Color.White
        Me.BT_UNREGISTER.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.BT_UNREGISTER.Enabled = False
        Me.BT_UNREGISTER.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BT_UNREGISTER.Location = New System.Drawing.Point(57, 211)
        Me.BT_UNREGISTER.Name = "BT_UNREGISTER"
        Me.BT_UNREGISTER.Size = New System.Drawing.Size(193, 23)
        Me.BT_UNREGISTER.TabIndex = 7
        Me.BT_UNREGISTER.Text = "UN-ACTIVATE"
        Me.BT_UNREGISTER.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(108, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Please send this:"
        '
        'TB_pccode
        '
        Me.TB_pccode.Location = New System.Drawing.Point(57, 29)
        Me.TB_pccode.MaxLength = 25
        Me.TB_pccode.Name = "TB_pccode"
        Me.TB_pccode.ReadOnly = True
        Me.TB_pccode.Size = New System.Drawing.Size(193, 20)
        Me.TB_pccode.TabIndex = 8
        Me.TB_pccode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TB_pccode.WordWrap = False
        '
        'Form_registration_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(312, 259)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TB_pccode)
        Me.Controls.Add(Me.BT_UNREGISTER)
        Me.Controls.Add(Me.LB_registerStatus)
        Me.Controls.Add(Me.LB_trialDaysLeft)
        Me.Controls.Add(Me.LinkLabel_buy)
        Me.Controls.Add(Me.Label_register)
        Me.Controls.Add(Me.BT_REGISTER)
        Me.Controls.Add(Me.TB_REGISTRATION_CODE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_registration_2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "REGISTRATION"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TB_REGISTRATION_CODE As System.Windows.Forms.TextBox
    Friend WithEvents BT_REGISTER As System.Windows.Forms.Button
    Friend WithEvents Label_register As Label
    Friend WithEvents LinkLabel_buy As LinkLabel
    Friend WithEvents LB_trialDaysLeft As Label
    Friend WithEvents LB_registerStatus As Label
    Friend WithEvents BT_UNREGISTER As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents TB_pccode As TextBox
End Class
