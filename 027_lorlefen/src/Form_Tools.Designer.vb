<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Tools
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Tools))
        Me.TabPageAddText = New System.Windows.Forms.TabPage()
        Me.TabPageLayers = New System.Windows.Forms.TabPage()
        Me.TabPageDrawLine = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.LabelLineTrexonSxedio = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CB_daxoristiko = New System.Windows.Forms.ComboBox()
        Me.CBX_zoomToLine = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBoxPoints = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBoxStart = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxEnd = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BtnDrawLine = New System.Windows.Forms.Button()
        Me.TabPagePointID = New System.Windows.Forms.TabPage()
        Me.BtnSelectNewPoint = New System.Windows.Forms.Button()
        Me.BtnDasikoiXartes = New System.Windows.Forms.Button()
        Me.BtnStreetView = New System.Windows.Forms.Button()
        Me.BtnGoogleMaps = New System.Windows.Forms.Button()
        Me.BtnEpoleodomia = New System.Windows.Forms.Button()
        Me.BtnGmap = New System.Windows.Forms.Button()
        Me.BtnKtimatologio = New System.Windows.Forms.Button()
        Me.rtb_1 = New System.Windows.Forms.RichTextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.CBLayers = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPageDrawLine.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPagePointID.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPageAddText
        '
        Me.TabPageAddText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TabPageAddText.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAddText.Name = "TabPageAddText"
        Me.TabPageAddText.Size = New System.Drawing.Size(291, 415)
        Me.TabPageAddText.TabIndex = 3
        Me.TabPageAddText.Text = "Προσθήκη Κειμένου"
        Me.TabPageAddText.UseVisualStyleBackColor = True
        '
        'TabPageLayers
        '
        Me.TabPageLayers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TabPageLayers.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLayers.Name = "TabPageLayers"
        Me.TabPageLayers.Size = New System.Drawing.Size(291, 415)
        Me.TabPageLayers.TabIndex = 2
        Me.TabPageLayers.Text = "Επιλογή Style"
        Me.TabPageLayers.UseVisualStyleBackColor = True
        '
        'TabPageDrawLine
        '
        Me.TabPageDrawLine.Controls.Add(Me.Panel2)
        Me.TabPageDrawLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TabPageDrawLine.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDrawLine.Name = "TabPageDrawLine"
        Me.TabPageDrawLine.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDrawLine.Size = New System.Drawing.Size(291, 415)
        Me.TabPageDrawLine.TabIndex = 1
        Me.TabPageDrawLine.Text = "Σχεδίαση Γραμμών"
        Me.TabPageDrawLine.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.BtnDrawLine)
        Me.Panel2.Location = New System.Drawing.Point(6, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(280, 403)
        Me.Panel2.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ButtonRefresh)
        Me.Panel1.Controls.Add(Me.LabelLineTrexonSxedio)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(10, 361)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(259, 31)
        Me.Panel1.TabIndex = 50
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.BackColor = System.Drawing.Color.White
        Me.ButtonRefresh.Image = My.Resources.Resources.view_refresh_6
        Me.ButtonRefresh.Location = New System.Drawing.Point(221, 1)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(28, 28)
        Me.ButtonRefresh.TabIndex = 2
        Me.ButtonRefresh.UseVisualStyleBackColor = False
        '
        'LabelLineTrexonSxedio
        '
        Me.LabelLineTrexonSxedio.AutoSize = True
        Me.LabelLineTrexonSxedio.Location = New System.Drawing.Point(47, 8)
        Me.LabelLineTrexonSxedio.Name = "LabelLineTrexonSxedio"
        Me.LabelLineTrexonSxedio.Size = New System.Drawing.Size(19, 13)
        Me.LabelLineTrexonSxedio.TabIndex = 1
        Me.LabelLineTrexonSxedio.Text = "..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Σχέδιο:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBLayers)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.CB_daxoristiko)
        Me.GroupBox3.Controls.Add(Me.CBX_zoomToLine)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 13)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(259, 125)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Γενικά Params:"
        '
        'CB_daxoristiko
        '
        Me.CB_daxoristiko.FormattingEnabled = True
        Me.CB_daxoristiko.Items.AddRange(New Object() {";", ","})
        Me.CB_daxoristiko.Location = New System.Drawing.Point(100, 18)
        Me.CB_daxoristiko.Name = "CB_daxoristiko"
        Me.CB_daxoristiko.Size = New System.Drawing.Size(78, 21)
        Me.CB_daxoristiko.TabIndex = 42
        Me.CB_daxoristiko.Text = ";"
        '
        'CBX_zoomToLine
        '
        Me.CBX_zoomToLine.AutoSize = True
        Me.CBX_zoomToLine.Checked = True
        Me.CBX_zoomToLine.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBX_zoomToLine.Location = New System.Drawing.Point(8, 48)
        Me.CBX_zoomToLine.Name = "CBX_zoomToLine"
        Me.CBX_zoomToLine.Size = New System.Drawing.Size(115, 17)
        Me.CBX_zoomToLine.TabIndex = 46
        Me.CBX_zoomToLine.Text = "Zoom Στη Γραμμή"
        Me.CBX_zoomToLine.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Διαχωριστικό:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBoxPoints)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(259, 58)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Επιθυμητά σημεία"
        '
        'TextBoxPoints
        '
        Me.TextBoxPoints.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxPoints.Location = New System.Drawing.Point(6, 23)
        Me.TextBoxPoints.Name = "TextBoxPoints"
        Me.TextBoxPoints.Size = New System.Drawing.Size(244, 20)
        Me.TextBoxPoints.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBoxStart)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBoxEnd)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(259, 80)
        Me.GroupBox1.TabIndex = 47
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αρχικό - Τελικό Σημείο"
        '
        'TextBoxStart
        '
        Me.TextBoxStart.BackColor = System.Drawing.Color.White
        Me.TextBoxStart.Location = New System.Drawing.Point(6, 40)
        Me.TextBoxStart.Name = "TextBoxStart"
        Me.TextBoxStart.Size = New System.Drawing.Size(65, 20)
        Me.TextBoxStart.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Από"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(97, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Έως:"
        '
        'TextBoxEnd
        '
        Me.TextBoxEnd.BackColor = System.Drawing.Color.White
        Me.TextBoxEnd.Location = New System.Drawing.Point(99, 40)
        Me.TextBoxEnd.Name = "TextBoxEnd"
        Me.TextBoxEnd.Size = New System.Drawing.Size(65, 20)
        Me.TextBoxEnd.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(80, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(10, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "-"
        '
        'BtnDrawLine
        '
        Me.BtnDrawLine.Enabled = False
        Me.BtnDrawLine.Location = New System.Drawing.Point(10, 318)
        Me.BtnDrawLine.Name = "BtnDrawLine"
        Me.BtnDrawLine.Size = New System.Drawing.Size(259, 29)
        Me.BtnDrawLine.TabIndex = 45
        Me.BtnDrawLine.Text = "Σχεδίαση Γραμμής"
        Me.BtnDrawLine.UseVisualStyleBackColor = True
        '
        'TabPagePointID
        '
        Me.TabPagePointID.Controls.Add(Me.BtnSelectNewPoint)
        Me.TabPagePointID.Controls.Add(Me.BtnDasikoiXartes)
        Me.TabPagePointID.Controls.Add(Me.BtnStreetView)
        Me.TabPagePointID.Controls.Add(Me.BtnGoogleMaps)
        Me.TabPagePointID.Controls.Add(Me.BtnEpoleodomia)
        Me.TabPagePointID.Controls.Add(Me.BtnGmap)
        Me.TabPagePointID.Controls.Add(Me.BtnKtimatologio)
        Me.TabPagePointID.Controls.Add(Me.rtb_1)
        Me.TabPagePointID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.TabPagePointID.Location = New System.Drawing.Point(4, 22)
        Me.TabPagePointID.Name = "TabPagePointID"
        Me.TabPagePointID.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPagePointID.Size = New System.Drawing.Size(291, 415)
        Me.TabPagePointID.TabIndex = 0
        Me.TabPagePointID.Text = "Σύνδεση με Σημείο"
        Me.TabPagePointID.UseVisualStyleBackColor = True
        '
        'BtnSelectNewPoint
        '
        Me.BtnSelectNewPoint.Location = New System.Drawing.Point(2, 384)
        Me.BtnSelectNewPoint.Name = "BtnSelectNewPoint"
        Me.BtnSelectNewPoint.Size = New System.Drawing.Size(287, 24)
        Me.BtnSelectNewPoint.TabIndex = 14
        Me.BtnSelectNewPoint.Text = "Επιλογή Άλλου Σημείου"
        Me.BtnSelectNewPoint.UseVisualStyleBackColor = True
        '
        'BtnDasikoiXartes
        '
        Me.BtnDasikoiXartes.Enabled = False
        Me.BtnDasikoiXartes.Location = New System.Drawing.Point(2, 224)
        Me.BtnDasikoiXartes.Name = "BtnDasikoiXartes"
        Me.BtnDasikoiXartes.Size = New System.Drawing.Size(287, 24)
        Me.BtnDasikoiXartes.TabIndex = 13
        Me.BtnDasikoiXartes.Text = "Δασικοί Χάρτες"
        Me.BtnDasikoiXartes.UseVisualStyleBackColor = True
        '
        'BtnStreetView
        '
        Me.BtnStreetView.Enabled = False
        Me.BtnStreetView.Location = New System.Drawing.Point(2, 352)
        Me.BtnStreetView.Name = "BtnStreetView"
        Me.BtnStreetView.Size = New System.Drawing.Size(287, 24)
        Me.BtnStreetView.TabIndex = 12
        Me.BtnStreetView.Text = "Street View"
        Me.BtnStreetView.UseVisualStyleBackColor = True
        '
        'BtnGoogleMaps
        '
        Me.BtnGoogleMaps.Enabled = False
        Me.BtnGoogleMaps.Location = New System.Drawing.Point(2, 320)
        Me.BtnGoogleMaps.Name = "BtnGoogleMaps"
        Me.BtnGoogleMaps.Size = New System.Drawing.Size(287, 24)
        Me.BtnGoogleMaps.TabIndex = 11
        Me.BtnGoogleMaps.Text = "Google Maps"
        Me.BtnGoogleMaps.UseVisualStyleBackColor = True
        '
        'BtnEpoleodomia
        '
        Me.BtnEpoleodomia.Enabled = False
        Me.BtnEpoleodomia.Location = New System.Drawing.Point(2, 288)
        Me.BtnEpoleodomia.Name = "BtnEpoleodomia"
        Me.BtnEpoleodomia.Size = New System.Drawing.Size(287, 24)
        Me.BtnEpoleodomia.TabIndex = 10
        Me.BtnEpoleodomia.Text = "Επιλεόδομα"
        Me.BtnEpoleodomia.UseVisualStyleBackColor = True
        '
        'BtnGmap
        '
        Me.BtnGmap.Enabled = False
        Me.BtnGmap.Location = New System.Drawing.Point(2, 256)
        Me.BtnGmap.Name = "BtnGmap"
        Me.BtnGmap.Size = New System.Drawing.Size(287, 24)
        Me.BtnGmap.TabIndex = 9
        Me.BtnGmap.Text = "G Maps"
        Me.BtnGmap.UseVisualStyleBackColor = True
        '
        'BtnKtimatologio
        '
        Me.BtnKtimatologio.Enabled = False
        Me.BtnKtimatologio.Location = New System.Drawing.Point(2, 192)
        Me.BtnKtimatologio.Name = "BtnKtimatologio"
        Me.BtnKtimatologio.Size = New System.Drawing.Size(287, 24)
        Me.BtnKtimatologio.TabIndex = 8
        Me.BtnKtimatologio.Text = "Ktimatologio"
        Me.BtnKtimatologio.UseVisualStyleBackColor = True
        '
        'rtb_1
        '
        Me.rtb_1.BackColor = System.Drawing.Color.White
        Me.rtb_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtb_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.rtb_1.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.rtb_1.Location = New System.Drawing.Point(3, 3)
        Me.rtb_1.Name = "rtb_1"
        Me.rtb_1.ReadOnly = True
        Me.rtb_1.Size = New System.Drawing.Size(285, 183)
        Me.rtb_1.TabIndex = 1
        Me.rtb_1.Text = ""
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPagePointID)
        Me.TabControl1.Controls.Add(Me.TabPageDrawLine)
        Me.TabControl1.Controls.Add(Me.TabPageLayers)
        Me.TabControl1.Controls.Add(Me.TabPageAddText)
        Me.TabControl1.Location = New System.Drawing.Point(0, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(299, 441)
        Me.TabControl1.TabIndex = 0
        '
        'CBLayers
        '
        Me.CBLayers.FormattingEnabled = True
        Me.CBLayers.Location = New System.Drawing.Point(6, 98)
        Me.CBLayers.Name = "CBLayers"
        Me.CBLayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CBLayers.Size = New System.Drawing.Size(244, 21)
        Me.CBLayers.TabIndex = 48
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(139, 13)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "Επιλογή Layer για το Σχέδιο:"
        '
        'Form_Tools
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(299, 446)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Tools"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Γρήγορο Εργαλείο"
        Me.TopMost = True
        Me.TabPageDrawLine.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPagePointID.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabPageAddText As System.Windows.Forms.TabPage
    Friend WithEvents TabPageLayers As System.Windows.Forms.TabPage
    Friend WithEvents TabPageDrawLine As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePointID As System.Windows.Forms.TabPage
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents rtb_1 As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnSelectNewPoint As System.Windows.Forms.Button
    Friend WithEvents BtnDasikoiXartes As System.Windows.Forms.Button
    Friend WithEvents BtnStreetView As System.Windows.Forms.Button
    Friend WithEvents BtnGoogleMaps As System.Windows.Forms.Button
    Friend WithEvents BtnEpoleodomia As System.Windows.Forms.Button
    Friend WithEvents BtnGmap As System.Windows.Forms.Button
    Friend WithEvents BtnKtimatologio As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CB_daxoristiko As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_zoomToLine As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxPoints As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxStart As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnDrawLine As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelLineTrexonSxedio As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents CBLayers As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
