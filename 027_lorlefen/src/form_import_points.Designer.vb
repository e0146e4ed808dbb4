<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_import_points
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
        Dim DataGridViewCellStyle3 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_import_points))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_AAXY = New System.Windows.Forms.RadioButton()
        Me.RB_AAXYZ = New System.Windows.Forms.RadioButton()
        Me.RB_AAXYZCODE = New System.Windows.Forms.RadioButton()
        Me.CB_importPointsZeroHeight = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CB_zommToPoints = New System.Windows.Forms.CheckBox()
        Me.CB_ignoreErros = New System.Windows.Forms.CheckBox()
        Me.NUD_textHeight = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RB_tab = New System.Windows.Forms.RadioButton()
        Me.TextBoxCoordsSpliter = New System.Windows.Forms.TextBox()
        Me.RB_other = New System.Windows.Forms.RadioButton()
        Me.RB_komma = New System.Windows.Forms.RadioButton()
        Me.RB_space = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.BtnCreateDxfFileWithPoints = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RB_cadPoint = New System.Windows.Forms.RadioButton()
        Me.RB_lorlefenPointBlock = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NUD_textHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.Button3)
        Me.GroupBox3.Location = New System.Drawing.Point(27, 194)
        Me.GroupBox3.Name = StringTable.ekyHrWWdEQ(258928)
        Me.GroupBox3.Size = New System.Drawing.Size(633, 72)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = StringTable.ekyHrWWdEQ(258950)
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(146, 19)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = StringTable.ekyHrWWdEQ(258996)
        Me.TextBox2.Size = New System.Drawing.Size(478, 33)
        Me.TextBox2.TabIndex = 8
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(18, 19)
        Me.Button3.Name = StringTable.ekyHrWWdEQ(259016)
        Me.Button3.Size = New System.Drawing.Size(112, 33)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = StringTable.ekyHrWWdEQ(259034)
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(542, 512)
        Me.Button2.Name = StringTable.ekyHrWWdEQ(259068)
        Me.Button2.Size = New System.Drawing.Size(118, 33)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = StringTable.ekyHrWWdEQ(259086)
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(417, 512)
        Me.Button1.Name = StringTable.ekyHrWWdEQ(259104)
        Me.Button1.Size = New System.Drawing.Size(118, 33)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = StringTable.ekyHrWWdEQ(259122)
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(95, 20)
        Me.Label5.Name = StringTable.ekyHrWWdEQ(259158)
        Me.Label5.Size = New System.Drawing.Size(105, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = StringTable.ekyHrWWdEQ(259174)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_AAXY)
        Me.GroupBox1.Controls.Add(Me.RB_AAXYZ)
        Me.GroupBox1.Controls.Add(Me.RB_AAXYZCODE)
        Me.GroupBox1.Location = New System.Drawing.Point(27, 86)
        Me.GroupBox1.Name = StringTable.ekyHrWWdEQ(259210)
        Me.GroupBox1.Size = New System.Drawing.Size(310, 95)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = StringTable.ekyHrWWdEQ(259232)
        '
        'RB_AAXY
        '
        Me.RB_AAXY.AutoSize = True
        Me.RB_AAXY.Location = New System.Drawing.Point(6, 72)
        Me.RB_AAXY.Name = StringTable.ekyHrWWdEQ(259292)
        Me.RB_AAXY.Size = New System.Drawing.Size(65, 17)
        Me.RB_AAXY.TabIndex = 2
        Me.RB_AAXY.Text = StringTable.ekyHrWWdEQ(259310)
        Me.RB_AAXY.UseVisualStyleBackColor = True
        '
        'RB_AAXYZ
        '
        Me.RB_AAXYZ.AutoSize = True
        Me.RB_AAXYZ.Location = New System.Drawing.Point(6, 47)
        Me.RB_AAXYZ.Name = StringTable.ekyHrWWdEQ(259328)
        Me.RB_AAXYZ.Size = New System.Drawing.Size(74, 17)
        Me.RB_AAXYZ.TabIndex = 1
        Me.RB_AAXYZ.Text = StringTable.ekyHrWWdEQ(259348)
        Me.RB_AAXYZ.UseVisualStyleBackColor = True
        '
        'RB_AAXYZCODE
        '
        Me.RB_AAXYZCODE.AutoSize = True
        Me.RB_AAXYZCODE.Checked = True
        Me.RB_AAXYZCODE.Location = New System.Drawing.Point(6, 22)
        Me.RB_AAXYZCODE.Name = StringTable.ekyHrWWdEQ(259370)
        Me.RB_AAXYZCODE.Size = New System.Drawing.Size(101, 17)
        Me.RB_AAXYZCODE.TabIndex = 0
        Me.RB_AAXYZCODE.TabStop = True
        Me.RB_AAXYZCODE.Text = StringTable.ekyHrWWdEQ(259398)
        Me.RB_AAXYZCODE.UseVisualStyleBackColor = True
        '
        'CB_importPointsZeroHeight
        '
        Me.CB_importPointsZeroHeight.AutoSize = True
        Me.CB_importPointsZeroHeight.Checked = True
        Me.CB_importPointsZeroHeight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_importPointsZeroHeight.Location = New System.Drawing.Point(10, 47)
        Me.CB_importPointsZeroHeight.Name = StringTable.ekyHrWWdEQ(259430)
        Me.CB_importPointsZeroHeight.Size = New System.Drawing.Size(288, 17)
        Me.CB_importPointsZeroHeight.TabIndex = 4
        Me.CB_importPointsZeroHeight.Text = StringTable.ekyHrWWdEQ(259484)
        Me.CB_importPointsZeroHeight.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = StringTable.ekyHrWWdEQ(259582)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CB_zommToPoints)
        Me.GroupBox2.Controls.Add(Me.CB_ignoreErros)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CB_importPointsZeroHeight)
        Me.GroupBox2.Controls.Add(Me.NUD_textHeight)
        Me.GroupBox2.Location = New System.Drawing.Point(350, 10)
        Me.GroupBox2.Name = StringTable.ekyHrWWdEQ(259616)
        Me.GroupBox2.Size = New System.Drawing.Size(310, 115)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = StringTable.ekyHrWWdEQ(259638)
        '
        'CB_zommToPoints
        '
        Me.CB_zommToPoints.AutoSize = True
        Me.CB_zommToPoints.Checked = True
        Me.CB_zommToPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_zommToPoints.Location = New System.Drawing.Point(10, 91)
        Me.CB_zommToPoints.Name = StringTable.ekyHrWWdEQ(259680)
        Me.CB_zommToPoints.Size = New System.Drawing.Size(114, 17)
        Me.CB_zommToPoints.TabIndex = 12
        Me.CB_zommToPoints.Text = StringTable.ekyHrWWdEQ(259714)
        Me.CB_zommToPoints.UseVisualStyleBackColor = True
        '
        'CB_ignoreErros
        '
        Me.CB_ignoreErros.AutoSize = True
        Me.CB_ignoreErros.Checked = True
        Me.CB_ignoreErros.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_ignoreErros.Location = New System.Drawing.Point(10, 69)
        Me.CB_ignoreErros.Name = StringTable.ekyHrWWdEQ(259748)
        Me.CB_ignoreErros.Size = New System.Drawing.Size(291, 17)
        Me.CB_ignoreErros.TabIndex = 11
        Me.CB_ignoreErros.Text = StringTable.ekyHrWWdEQ(259780)
        Me.CB_ignoreErros.UseVisualStyleBackColor = True
        '
        'NUD_textHeight
        '
        Me.NUD_textHeight.DecimalPlaces = 2
        Me.NUD_textHeight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_textHeight.Location = New System.Drawing.Point(218, 19)
        Me.NUD_textHeight.Name = StringTable.ekyHrWWdEQ(259874)
        Me.NUD_textHeight.Size = New System.Drawing.Size(55, 20)
        Me.NUD_textHeight.TabIndex = 10
        Me.NUD_textHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_textHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RB_tab)
        Me.GroupBox4.Controls.Add(Me.TextBoxCoordsSpliter)
        Me.GroupBox4.Controls.Add(Me.RB_other)
        Me.GroupBox4.Controls.Add(Me.RB_komma)
        Me.GroupBox4.Controls.Add(Me.RB_space)
        Me.GroupBox4.Location = New System.Drawing.Point(27, 10)
        Me.GroupBox4.Name = StringTable.ekyHrWWdEQ(259906)
        Me.GroupBox4.Size = New System.Drawing.Size(310, 67)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = StringTable.ekyHrWWdEQ(259928)
        '
        'RB_tab
        '
        Me.RB_tab.AutoSize = True
        Me.RB_tab.Location = New System.Drawing.Point(153, 29)
        Me.RB_tab.Name = StringTable.ekyHrWWdEQ(260000)
        Me.RB_tab.Size = New System.Drawing.Size(44, 17)
        Me.RB_tab.TabIndex = 14
        Me.RB_tab.Text = StringTable.ekyHrWWdEQ(260016)
        Me.RB_tab.UseVisualStyleBackColor = True
        '
        'TextBoxCoordsSpliter
        '
        Me.TextBoxCoordsSpliter.Location = New System.Drawing.Point(268, 27)
        Me.TextBoxCoordsSpliter.Name = StringTable.ekyHrWWdEQ(260026)
        Me.TextBoxCoordsSpliter.Size = New System.Drawing.Size(34, 20)
        Me.TextBoxCoordsSpliter.TabIndex = 13
        '
        'RB_other
        '
        Me.RB_other.AutoSize = True
        Me.RB_other.Location = New System.Drawing.Point(217, 29)
        Me.RB_other.Name = StringTable.ekyHrWWdEQ(260070)
        Me.RB_other.Size = New System.Drawing.Size(48, 17)
        Me.RB_other.TabIndex = 12
        Me.RB_other.Text = StringTable.ekyHrWWdEQ(260090)
        Me.RB_other.UseVisualStyleBackColor = True
        '
        'RB_komma
        '
        Me.RB_komma.AutoSize = True
        Me.RB_komma.Checked = True
        Me.RB_komma.Location = New System.Drawing.Point(6, 29)
        Me.RB_komma.Name = StringTable.ekyHrWWdEQ(260102)
        Me.RB_komma.Size = New System.Drawing.Size(56, 17)
        Me.RB_komma.TabIndex = 10
        Me.RB_komma.TabStop = True
        Me.RB_komma.Text = StringTable.ekyHrWWdEQ(260122)
        Me.RB_komma.UseVisualStyleBackColor = True
        '
        'RB_space
        '
        Me.RB_space.AutoSize = True
        Me.RB_space.Location = New System.Drawing.Point(68, 29)
        Me.RB_space.Name = StringTable.ekyHrWWdEQ(260136)
        Me.RB_space.Size = New System.Drawing.Size(77, 17)
        Me.RB_space.TabIndex = 11
        Me.RB_space.Text = StringTable.ekyHrWWdEQ(260156)
        Me.RB_space.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Location = New System.Drawing.Point(27, 277)
        Me.Panel1.Name = StringTable.ekyHrWWdEQ(260178)
        Me.Panel1.Size = New System.Drawing.Size(633, 226)
        Me.Panel1.TabIndex = 19
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font(StringTable.ekyHrWWdEQ(260194), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font(StringTable.ekyHrWWdEQ(260238), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = StringTable.ekyHrWWdEQ(260282)
        Me.DataGridView1.Size = New System.Drawing.Size(633, 226)
        Me.DataGridView1.TabIndex = 0
        '
        'BtnCreateDxfFileWithPoints
        '
        Me.BtnCreateDxfFileWithPoints.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCreateDxfFileWithPoints.Location = New System.Drawing.Point(27, 512)
        Me.BtnCreateDxfFileWithPoints.Name = StringTable.ekyHrWWdEQ(260312)
        Me.BtnCreateDxfFileWithPoints.Size = New System.Drawing.Size(187, 33)
        Me.BtnCreateDxfFileWithPoints.TabIndex = 20
        Me.BtnCreateDxfFileWithPoints.Text = StringTable.ekyHrWWdEQ(260368)
        Me.BtnCreateDxfFileWithPoints.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RB_cadPoint)
        Me.GroupBox5.Controls.Add(Me.RB_lorlefenPointBlock)
        Me.GroupBox5.Location = New System.Drawing.Point(350, 133)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Name = StringTable.ekyHrWWdEQ(260432)
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Size = New System.Drawing.Size(310, 48)
        Me.GroupBox5.TabIndex = 21
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = StringTable.ekyHrWWdEQ(260454)
        '
        'RB_cadPoint
        '
        Me.RB_cadPoint.AutoSize = True
        Me.RB_cadPoint.Location = New System.Drawing.Point(126, 25)
        Me.RB_cadPoint.Margin = New System.Windows.Forms.Padding(2)
        Me.RB_cadPoint.Name = StringTable.ekyHrWWdEQ(260484)
        Me.RB_cadPoint.Size = New System.Drawing.Size(71, 17)
        Me.RB_cadPoint.TabIndex = 1
        Me.RB_cadPoint.Text = StringTable.ekyHrWWdEQ(260510)
        Me.RB_cadPoint.UseVisualStyleBackColor = True
        '
        'RB_lorlefenPointBlock
        '
        Me.RB_lorlefenPointBlock.AutoSize = True
        Me.RB_lorlefenPointBlock.Checked = True
        Me.RB_lorlefenPointBlock.Location = New System.Drawing.Point(10, 25)
        Me.RB_lorlefenPointBlock.Margin = New System.Windows.Forms.Padding(2)
        Me.RB_lorlefenPointBlock.Name = StringTable.ekyHrWWdEQ(260532)
        Me.RB_lorlefenPointBlock.Size = New System.Drawing.Size(108, 17)
        Me.RB_lorlefenPointBlock.TabIndex = 0
        Me.RB_lorlefenPointBlock.TabStop = True
        Me.RB_lorlefenPointBlock.Text = StringTable.ekyHrWWdEQ(260570)
        Me.RB_lorlefenPointBlock.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.WebView21)
        Me.Panel2.Location = New System.Drawing.Point(679, 13)
        Me.Panel2.Name = StringTable.ekyHrWWdEQ(260606)
        Me.Panel2.Size = New System.Drawing.Size(463, 532)
        Me.Panel2.TabIndex = 22
        '
        'WebView21
        '
        Me.WebView21.AllowExternalDrop = True
        Me.WebView21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.WebView21.CreationProperties = Nothing
        Me.WebView21.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView21.Location = New System.Drawing.Point(0, 0)
        Me.WebView21.Name = StringTable.ekyHrWWdEQ(260622)
        Me.WebView21.Size = New System.Drawing.Size(461, 530)
        Me.WebView21.TabIndex = 0
        Me.WebView21.ZoomFactor = 1.0R
        '
        'Form_import_points
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1153, 557)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.BtnCreateDxfFileWithPoints)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject(StringTable.ekyHrWWdEQ(260644)), System.Drawing.Icon)
        Me.Name = StringTable.ekyHrWWdEQ(260668)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.ekyHrWWdEQ(260708)
        Me.TopMost = True
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NUD_textHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_importPointsZeroHeight As System.Windows.Forms.CheckBox
    Friend WithEvents RB_AAXY As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AAXYZ As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AAXYZCODE As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxCoordsSpliter As System.Windows.Forms.TextBox
    Friend WithEvents RB_other As System.Windows.Forms.RadioButton
    Friend WithEvents RB_komma As System.Windows.Forms.RadioButton
    Friend WithEvents RB_space As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CB_ignoreErros As System.Windows.Forms.CheckBox
    Friend WithEvents RB_tab As System.Windows.Forms.RadioButton
    Friend WithEvents BtnCreateDxfFileWithPoints As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents NUD_textHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_cadPoint As System.Windows.Forms.RadioButton
    Friend WithEvents RB_lorlefenPointBlock As System.Windows.Forms.RadioButton
    Friend WithEvents CB_zommToPoints As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
End Class
