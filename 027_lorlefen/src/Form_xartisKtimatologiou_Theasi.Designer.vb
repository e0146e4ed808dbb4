<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_xartisKtimatologiou_Theasi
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
        Me.Btn_Reload = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_SelectArea = New System.Windows.Forms.Button()
        Me.Btn_SelectPoint = New System.Windows.Forms.Button()
        Me.Btn_SelectPolygon = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Btn_goToKaek = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TB_KAEK = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btn_goToPoint = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_egsa_Y = New System.Windows.Forms.TextBox()
        Me.TB_egsa_X = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Btn_Reload
        '
        Me.Btn_Reload.Enabled = False
        Me.Btn_Reload.Location = New System.Drawing.Point(12, 332)
        Me.Btn_Reload.Name = "Btn_Reload"
        Me.Btn_Reload.Size = New System.Drawing.Size(266, 23)
        Me.Btn_Reload.TabIndex = 14
        Me.Btn_Reload.Text = "Φόρτωση Ξανά Χάρτη"
        Me.Btn_Reload.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Btn_SelectArea)
        Me.GroupBox3.Controls.Add(Me.Btn_SelectPoint)
        Me.GroupBox3.Controls.Add(Me.Btn_SelectPolygon)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 201)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(266, 116)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Πρόσθήκη Γεωμετριών"
        '
        'Btn_SelectArea
        '
        Me.Btn_SelectArea.Enabled = False
        Me.Btn_SelectArea.Location = New System.Drawing.Point(6, 82)
        Me.Btn_SelectArea.Name = "Btn_SelectArea"
        Me.Btn_SelectArea.Size = New System.Drawing.Size(247, 23)
        Me.Btn_SelectArea.TabIndex = 1
        Me.Btn_SelectArea.Text = "Επιλογή Περιοχής"
        Me.Btn_SelectArea.UseVisualStyleBackColor = True
        '
        'Btn_SelectPoint
        '
        Me.Btn_SelectPoint.Enabled = False
        Me.Btn_SelectPoint.Location = New System.Drawing.Point(7, 19)
        Me.Btn_SelectPoint.Name = "Btn_SelectPoint"
        Me.Btn_SelectPoint.Size = New System.Drawing.Size(247, 23)
        Me.Btn_SelectPoint.TabIndex = 10
        Me.Btn_SelectPoint.Text = "Επιλογή Σημείου"
        Me.Btn_SelectPoint.UseVisualStyleBackColor = True
        '
        'Btn_SelectPolygon
        '
        Me.Btn_SelectPolygon.Enabled = False
        Me.Btn_SelectPolygon.Location = New System.Drawing.Point(6, 48)
        Me.Btn_SelectPolygon.Name = "Btn_SelectPolygon"
        Me.Btn_SelectPolygon.Size = New System.Drawing.Size(247, 23)
        Me.Btn_SelectPolygon.TabIndex = 9
        Me.Btn_SelectPolygon.Text = "Επιλογή Ακμών"
        Me.Btn_SelectPolygon.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Btn_goToKaek)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TB_KAEK)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(266, 77)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Κτηματολόγιο"
        '
        'Btn_goToKaek
        '
        Me.Btn_goToKaek.Enabled = False
        Me.Btn_goToKaek.Location = New System.Drawing.Point(7, 42)
        Me.Btn_goToKaek.Name = "Btn_goToKaek"
        Me.Btn_goToKaek.Size = New System.Drawing.Size(247, 23)
        Me.Btn_goToKaek.TabIndex = 7
        Me.Btn_goToKaek.Text = "Μετάβαση στο Κτήμα"
        Me.Btn_goToKaek.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "ΚΑΕΚ"
        '
        'TB_KAEK
        '
        Me.TB_KAEK.Location = New System.Drawing.Point(39, 16)
        Me.TB_KAEK.Name = "TB_KAEK"
        Me.TB_KAEK.Size = New System.Drawing.Size(215, 20)
        Me.TB_KAEK.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn_goToPoint)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TB_egsa_Y)
        Me.GroupBox1.Controls.Add(Me.TB_egsa_X)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(266, 77)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Πηγή 0106"
        '
        'Btn_goToPoint
        '
        Me.Btn_goToPoint.Enabled = False
        Me.Btn_goToPoint.Location = New System.Drawing.Point(7, 42)
        Me.Btn_goToPoint.Name = "Btn_goToPoint"
        Me.Btn_goToPoint.Size = New System.Drawing.Size(247, 23)
        Me.Btn_goToPoint.TabIndex = 7
        Me.Btn_goToPoint.Text = "Μετάβαση στο σύμο"
        Me.Btn_goToPoint.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(136, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Υ:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Χ:"
        '
        'TB_egsa_Y
        '
        Me.TB_egsa_Y.Location = New System.Drawing.Point(154, 16)
        Me.TB_egsa_Y.Name = "TB_egsa_Y"
        Me.TB_egsa_Y.Size = New System.Drawing.Size(100, 20)
        Me.TB_egsa_Y.TabIndex = 1
        '
        'TB_egsa_X
        '
        Me.TB_egsa_X.Location = New System.Drawing.Point(21, 16)
        Me.TB_egsa_X.Name = "TB_egsa_X"
        Me.TB_egsa_X.Size = New System.Drawing.Size(100, 20)
        Me.TB_egsa_X.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.WebView21)
        Me.Panel1.Location = New System.Drawing.Point(293, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(791, 666)
        Me.Panel1.TabIndex = 16
        '
        'WebView21
        '
        Me.WebView21.AllowExternalDrop = True
        Me.WebView21.CreationProperties = Nothing
        Me.WebView21.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView21.Location = New System.Drawing.Point(0, 0)
        Me.WebView21.Name = "WebView21"
        Me.WebView21.Size = New System.Drawing.Size(789, 664)
        Me.WebView21.TabIndex = 0
        Me.WebView21.ZoomFactor = 1.0R
        '
        'Form_xartisKtimatologiou_Theasi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1096, 690)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Btn_Reload)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "Form_xartisKtimatologiou_Theasi"
        Me.Text = "Κτηματογράφηση WebView2"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Btn_Reload As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_SelectPoint As System.Windows.Forms.Button
    Friend WithEvents Btn_SelectPolygon As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_goToKaek As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TB_KAEK As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_goToPoint As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_egsa_Y As System.Windows.Forms.TextBox
    Friend WithEvents TB_egsa_X As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents Btn_SelectArea As Button
End Class
