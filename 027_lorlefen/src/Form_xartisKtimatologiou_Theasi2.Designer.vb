<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_xartisKtimatologiou_Theasi2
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_xartisKtimatologiou_Theasi2))
        Me.Btn_Reload = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_SelectArea = New System.Windows.Forms.Button()
        Me.Btn_SelectPoint = New System.Windows.Forms.Button()
        Me.Btn_SelectPolygon = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Btn_goToPoint = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_egsa_Y = New System.Windows.Forms.TextBox()
        Me.TB_egsa_X = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Btn_goToKaek = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TB_KAEK = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Btn_CaptureMap = New System.Windows.Forms.Button()
        Me.WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Btn_InsertToCad = New System.Windows.Forms.Button()
        Me.Btn_SaveDxf = New System.Windows.Forms.Button()
        Me.TB_SelectedPolyCoords = New System.Windows.Forms.TextBox()
        Me.TimerCheckKtimaMapSelectedPoly2 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_Reload
        '
        Me.Btn_Reload.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Btn_Reload.Enabled = False
        Me.Btn_Reload.Location = New System.Drawing.Point(19, 650)
        Me.Btn_Reload.Name = "Btn_Reload"
        Me.Btn_Reload.Size = New System.Drawing.Size(244, 23)
        Me.Btn_Reload.TabIndex = 18
        Me.Btn_Reload.Text = "Επαναφορά Χάρτη Κτηματολογίου"
        Me.Btn_Reload.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Btn_SelectArea)
        Me.GroupBox3.Controls.Add(Me.Btn_SelectPoint)
        Me.GroupBox3.Controls.Add(Me.Btn_SelectPolygon)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 193)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(266, 116)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Επιλογή στοιχείου από το Χάρτη"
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
        Me.Btn_SelectPoint.Text = "Αντίγραφο Σημείου"
        Me.Btn_SelectPoint.UseVisualStyleBackColor = True
        '
        'Btn_SelectPolygon
        '
        Me.Btn_SelectPolygon.Enabled = False
        Me.Btn_SelectPolygon.Location = New System.Drawing.Point(6, 48)
        Me.Btn_SelectPolygon.Name = "Btn_SelectPolygon"
        Me.Btn_SelectPolygon.Size = New System.Drawing.Size(247, 23)
        Me.Btn_SelectPolygon.TabIndex = 9
        Me.Btn_SelectPolygon.Text = "Αντίγραφο Πολυγώνου"
        Me.Btn_SelectPolygon.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Btn_goToPoint)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TB_egsa_Y)
        Me.GroupBox1.Controls.Add(Me.TB_egsa_X)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(266, 77)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Συντεταγμένες Χ-Υ [ΕΓΣΑ 87]:"
        '
        'Btn_goToPoint
        '
        Me.Btn_goToPoint.Enabled = False
        Me.Btn_goToPoint.Location = New System.Drawing.Point(7, 42)
        Me.Btn_goToPoint.Name = "Btn_goToPoint"
        Me.Btn_goToPoint.Size = New System.Drawing.Size(247, 23)
        Me.Btn_goToPoint.TabIndex = 7
        Me.Btn_goToPoint.Text = "ΜΕΤΑΒΑΣΗ"
        Me.Btn_goToPoint.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(136, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Υ :"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Χ :"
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Btn_goToKaek)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TB_KAEK)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 105)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(266, 77)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Αναζήτηση ΚΑΕΚ Ακινήτου: (προαιρετικά) "
        '
        'Btn_goToKaek
        '
        Me.Btn_goToKaek.Enabled = False
        Me.Btn_goToKaek.Location = New System.Drawing.Point(7, 42)
        Me.Btn_goToKaek.Name = "Btn_goToKaek"
        Me.Btn_goToKaek.Size = New System.Drawing.Size(247, 23)
        Me.Btn_goToKaek.TabIndex = 7
        Me.Btn_goToKaek.Text = "ΜΕΤΑΒΑΣΗ"
        Me.Btn_goToKaek.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "ΚΑΕΚ:"
        '
        'TB_KAEK
        '
        Me.TB_KAEK.Location = New System.Drawing.Point(39, 16)
        Me.TB_KAEK.Name = "TB_KAEK"
        Me.TB_KAEK.Size = New System.Drawing.Size(215, 20)
        Me.TB_KAEK.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Btn_CaptureMap)
        Me.Panel1.Controls.Add(Me.WebView21)
        Me.Panel1.Location = New System.Drawing.Point(293, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(791, 666)
        Me.Panel1.TabIndex = 20
        '
        'Btn_CaptureMap
        '
        Me.Btn_CaptureMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_CaptureMap.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Btn_CaptureMap.Enabled = False
        Me.Btn_CaptureMap.ForeColor = System.Drawing.Color.Red
        Me.Btn_CaptureMap.Location = New System.Drawing.Point(17, 612)
        Me.Btn_CaptureMap.Name = "Btn_CaptureMap"
        Me.Btn_CaptureMap.Size = New System.Drawing.Size(282, 37)
        Me.Btn_CaptureMap.TabIndex = 22
        Me.Btn_CaptureMap.Text = "ΕΠΙΛΟΓΗ ΕΙΚΟΝΑΣ ΧΑΡΤΗ ΑΣΦΑΛΕΙΑΣ:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(για Σύγκριση κατά τον έλεγχο)"
        Me.Btn_CaptureMap.UseVisualStyleBackColor = False
        '
        'WebView21
        '
        Me.WebView21.AllowExternalDrop = True
        Me.WebView21.CreationProperties = Nothing
        Me.WebView21.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView21.Location = New System.Drawing.Point(0, 0)
        Me.WebView21.Name = "WebView21"
        Me.WebView21.Size = New System.Drawing.Size(791, 666)
        Me.WebView21.TabIndex = 0
        Me.WebView21.ZoomFactor = 1.0R
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Btn_InsertToCad)
        Me.GroupBox4.Controls.Add(Me.Btn_SaveDxf)
        Me.GroupBox4.Controls.Add(Me.TB_SelectedPolyCoords)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 320)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(266, 324)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Συντεταγμένες αντιγράφου/ων"
        '
        'Btn_InsertToCad
        '
        Me.Btn_InsertToCad.Enabled = False
        Me.Btn_InsertToCad.Location = New System.Drawing.Point(7, 266)
        Me.Btn_InsertToCad.Name = "Btn_InsertToCad"
        Me.Btn_InsertToCad.Size = New System.Drawing.Size(247, 23)
        Me.Btn_InsertToCad.TabIndex = 12
        Me.Btn_InsertToCad.Text = "Επικόλληση στο CAD"
        Me.Btn_InsertToCad.UseVisualStyleBackColor = True
        '
        'Btn_SaveDxf
        '
        Me.Btn_SaveDxf.Enabled = False
        Me.Btn_SaveDxf.Location = New System.Drawing.Point(6, 295)
        Me.Btn_SaveDxf.Name = "Btn_SaveDxf"
        Me.Btn_SaveDxf.Size = New System.Drawing.Size(247, 23)
        Me.Btn_SaveDxf.TabIndex = 11
        Me.Btn_SaveDxf.Text = "Αποθήκευση ως DXF"
        Me.Btn_SaveDxf.UseVisualStyleBackColor = True
        '
        'TB_SelectedPolyCoords
        '
        Me.TB_SelectedPolyCoords.BackColor = System.Drawing.Color.White
        Me.TB_SelectedPolyCoords.Location = New System.Drawing.Point(9, 24)
        Me.TB_SelectedPolyCoords.Multiline = True
        Me.TB_SelectedPolyCoords.Name = "TB_SelectedPolyCoords"
        Me.TB_SelectedPolyCoords.ReadOnly = True
        Me.TB_SelectedPolyCoords.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TB_SelectedPolyCoords.Size = New System.Drawing.Size(244, 236)
        Me.TB_SelectedPolyCoords.TabIndex = 1
        '
        'TimerCheckKtimaMapSelectedPoly2
        '
        Me.TimerCheckKtimaMapSelectedPoly2.Interval = 1000
        '
        'Form_xartisKtimatologiou_Theasi2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1096, 690)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Btn_Reload)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_xartisKtimatologiou_Theasi2"
        Me.Text = "lorlefen 3 - Xartis Ktimatologiou"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Btn_Reload As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Btn_SelectArea As Button
    Friend WithEvents Btn_SelectPoint As Button
    Friend WithEvents Btn_SelectPolygon As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Btn_goToPoint As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TB_egsa_Y As TextBox
    Friend WithEvents TB_egsa_X As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Btn_goToKaek As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents TB_KAEK As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TB_SelectedPolyCoords As TextBox
    Friend WithEvents Btn_InsertToCad As Button
    Friend WithEvents Btn_SaveDxf As Button
    Friend WithEvents Btn_CaptureMap As Button
    Friend WithEvents TimerCheckKtimaMapSelectedPoly2 As System.Windows.Forms.Timer
End Class
