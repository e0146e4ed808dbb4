<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_polygonaKtimatologioy_2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_polygonaKtimatologioy_2))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TB_polygon = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbPolygonEK = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NUD_KaekHight = New System.Windows.Forms.NumericUpDown()
        Me.cbPolygon = New System.Windows.Forms.CheckBox()
        Me.cbBlock = New System.Windows.Forms.CheckBox()
        Me.cbKaek = New System.Windows.Forms.CheckBox()
        Me.BtnInsertPolygons = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NUD_KaekHight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TB_polygon)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(329, 298)
        Me.Panel1.TabIndex = 6
        '
        'TB_polygon
        '
        Me.TB_polygon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_polygon.Location = New System.Drawing.Point(0, 0)
        Me.TB_polygon.Multiline = True
        Me.TB_polygon.Name = "TB_polygon"
        Me.TB_polygon.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TB_polygon.Size = New System.Drawing.Size(329, 298)
        Me.TB_polygon.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbPolygonEK)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.NUD_KaekHight)
        Me.GroupBox1.Controls.Add(Me.cbPolygon)
        Me.GroupBox1.Controls.Add(Me.cbBlock)
        Me.GroupBox1.Controls.Add(Me.cbKaek)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 325)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 118)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Extra selections"
        '
        'cbPolygonEK
        '
        Me.cbPolygonEK.AutoSize = True
        Me.cbPolygonEK.Location = New System.Drawing.Point(6, 42)
        Me.cbPolygonEK.Name = "cbPolygonEK"
        Me.cbPolygonEK.Size = New System.Drawing.Size(229, 17)
        Me.cbPolygonEK.TabIndex = 11
        Me.cbPolygonEK.Text = "Εισαγωγή πολυγώνου στην Εθνική Κτηματολ"
        Me.cbPolygonEK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(163, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Ύψος χαρακτήρα"
        '
        'NUD_KaekHight
        '
        Me.NUD_KaekHight.DecimalPlaces = 1
        Me.NUD_KaekHight.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_KaekHight.Location = New System.Drawing.Point(263, 17)
        Me.NUD_KaekHight.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NUD_KaekHight.Name = "NUD_KaekHight"
        Me.NUD_KaekHight.Size = New System.Drawing.Size(47, 20)
        Me.NUD_KaekHight.TabIndex = 9
        Me.NUD_KaekHight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_KaekHight.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'cbPolygon
        '
        Me.cbPolygon.AutoSize = True
        Me.cbPolygon.Location = New System.Drawing.Point(6, 19)
        Me.cbPolygon.Name = "cbPolygon"
        Me.cbPolygon.Size = New System.Drawing.Size(135, 17)
        Me.cbPolygon.TabIndex = 6
        Me.cbPolygon.Text = "Εισαγωγή πολυγώνου"
        Me.cbPolygon.UseVisualStyleBackColor = True
        '
        'cbBlock
        '
        Me.cbBlock.AutoSize = True
        Me.cbBlock.Enabled = False
        Me.cbBlock.Location = New System.Drawing.Point(6, 88)
        Me.cbBlock.Name = "cbBlock"
        Me.cbBlock.Size = New System.Drawing.Size(224, 17)
        Me.cbBlock.TabIndex = 8
        Me.cbBlock.Text = "Εισαγωγή μπλοκ ως έγγραφο (boundary)"
        Me.cbBlock.UseVisualStyleBackColor = True
        '
        'cbKaek
        '
        Me.cbKaek.AutoSize = True
        Me.cbKaek.Location = New System.Drawing.Point(6, 65)
        Me.cbKaek.Name = "cbKaek"
        Me.cbKaek.Size = New System.Drawing.Size(103, 17)
        Me.cbKaek.TabIndex = 7
        Me.cbKaek.Text = "Εισαγωγή κάεκ"
        Me.cbKaek.UseVisualStyleBackColor = True
        '
        'BtnInsertPolygons
        '
        Me.BtnInsertPolygons.Enabled = False
        Me.BtnInsertPolygons.Location = New System.Drawing.Point(12, 449)
        Me.BtnInsertPolygons.Name = "BtnInsertPolygons"
        Me.BtnInsertPolygons.Size = New System.Drawing.Size(329, 23)
        Me.BtnInsertPolygons.TabIndex = 10
        Me.BtnInsertPolygons.Text = "Εισαγωγή"
        Me.BtnInsertPolygons.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.WebView21)
        Me.Panel2.Location = New System.Drawing.Point(348, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(644, 459)
        Me.Panel2.TabIndex = 12
        '
        'WebView21
        '
        Me.WebView21.AllowExternalDrop = True
        Me.WebView21.CreationProperties = Nothing
        Me.WebView21.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView21.Location = New System.Drawing.Point(0, 0)
        Me.WebView21.Name = "WebView21"
        Me.WebView21.Size = New System.Drawing.Size(642, 457)
        Me.WebView21.TabIndex = 0
        Me.WebView21.ZoomFactor = 1.0R
        '
        'Form_polygonaKtimatologioy_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 487)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnInsertPolygons)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_polygonaKtimatologioy_2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Εισαγωγή πολυγώνων"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NUD_KaekHight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TB_polygon As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cbPolygonEK As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents NUD_KaekHight As NumericUpDown
    Friend WithEvents cbPolygon As CheckBox
    Friend WithEvents cbBlock As CheckBox
    Friend WithEvents cbKaek As CheckBox
    Friend WithEvents BtnInsertPolygons As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
End Class
