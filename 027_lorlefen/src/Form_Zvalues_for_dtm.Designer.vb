<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Zvalues_for_dtm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Zvalues_for_dtm))
        Me.Label_Zmin = New System.Windows.Forms.Label()
        Me.Label_Zmax = New System.Windows.Forms.Label()
        Me.NumericUpDown_Zmin = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LB_pointsCount = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_Zmax = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown_Zmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDown_Zmax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label_Zmin
        '
        Me.Label_Zmin.AutoSize = True
        Me.Label_Zmin.Location = New System.Drawing.Point(6, 49)
        Me.Label_Zmin.Name = "Label_Zmin"
        Me.Label_Zmin.Size = New System.Drawing.Size(33, 13)
        Me.Label_Zmin.TabIndex = 0
        Me.Label_Zmin.Text = "Zmin:"
        '
        'Label_Zmax
        '
        Me.Label_Zmax.AutoSize = True
        Me.Label_Zmax.Location = New System.Drawing.Point(6, 74)
        Me.Label_Zmax.Name = "Label_Zmax"
        Me.Label_Zmax.Size = New System.Drawing.Size(36, 13)
        Me.Label_Zmax.TabIndex = 1
        Me.Label_Zmax.Text = "Zmax:"
        '
        'NumericUpDown_Zmin
        '
        Me.NumericUpDown_Zmin.DecimalPlaces = 3
        Me.NumericUpDown_Zmin.Location = New System.Drawing.Point(47, 24)
        Me.NumericUpDown_Zmin.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.NumericUpDown_Zmin.Minimum = New Decimal(New Integer() {276447231, 23283, 0, -2147483648})
        Me.NumericUpDown_Zmin.Name = "NumericUpDown_Zmin"
        Me.NumericUpDown_Zmin.Size = New System.Drawing.Size(106, 20)
        Me.NumericUpDown_Zmin.TabIndex = 2
        Me.NumericUpDown_Zmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LB_pointsCount)
        Me.GroupBox1.Controls.Add(Me.Label_Zmin)
        Me.GroupBox1.Controls.Add(Me.Label_Zmax)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(194, 96)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Υψόμετρα GPS"
        '
        'LB_pointsCount
        '
        Me.LB_pointsCount.AutoSize = True
        Me.LB_pointsCount.Location = New System.Drawing.Point(6, 24)
        Me.LB_pointsCount.Name = "LB_pointsCount"
        Me.LB_pointsCount.Size = New System.Drawing.Size(105, 13)
        Me.LB_pointsCount.TabIndex = 2
        Me.LB_pointsCount.Text = "Σύνολο σημείων: "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.NumericUpDown_Zmax)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown_Zmin)
        Me.GroupBox2.Location = New System.Drawing.Point(211, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(164, 96)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Υψόμετρα ακέραια"
        '
        'NumericUpDown_Zmax
        '
        Me.NumericUpDown_Zmax.DecimalPlaces = 3
        Me.NumericUpDown_Zmax.Location = New System.Drawing.Point(47, 48)
        Me.NumericUpDown_Zmax.Maximum = New Decimal(New Integer() {1316134912, 2328, 0, 0})
        Me.NumericUpDown_Zmax.Minimum = New Decimal(New Integer() {276447231, 23283, 0, -2147483648})
        Me.NumericUpDown_Zmax.Name = "NumericUpDown_Zmax"
        Me.NumericUpDown_Zmax.Size = New System.Drawing.Size(106, 20)
        Me.NumericUpDown_Zmax.TabIndex = 4
        Me.NumericUpDown_Zmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Zmin:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Zmax:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(258, 114)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "ΟΚ"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Form_Zvalues_for_dtm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 147)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Zvalues_for_dtm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LORLEFEN - Τιμές Z"
        Me.TopMost = True
        CType(Me.NumericUpDown_Zmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDown_Zmax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_Zmin As Label
    Friend WithEvents Label_Zmax As Label
    Friend WithEvents NumericUpDown_Zmin As NumericUpDown
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents NumericUpDown_Zmax As NumericUpDown
    Friend WithEvents Button1 As Button
    Friend WithEvents LB_pointsCount As Label
End Class
