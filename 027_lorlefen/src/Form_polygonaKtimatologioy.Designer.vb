<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_polygonaKtimatologioy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_polygonaKtimatologioy))
        Me.BtnInsertPolygons = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TB_polygon = New System.Windows.Forms.TextBox()
        Me.TimerXml = New System.Windows.Forms.Timer(Me.components)
        Me.cbPolygon = New System.Windows.Forms.CheckBox()
        Me.cbKaek = New System.Windows.Forms.CheckBox()
        Me.cbBlock = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NUD_KaekHight = New System.Windows.Forms.NumericUpDown()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NUD_KaekHight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnInsertPolygons
        '
        Me.BtnInsertPolygons.Enabled = False
        Me.BtnInsertPolygons.Location = New System.Drawing.Point(12, 433)
        Me.BtnInsertPolygons.Name = "BtnInsertPolygons"
        Me.BtnInsertPolygons.Size = New System.Drawing.Size(329, 23)
        Me.BtnInsertPolygons.TabIndex = 2
        Me.BtnInsertPolygons.Text = "Εισαγωγή κτηματολογίου (polygon, kaek, block)"
        Me.BtnInsertPolygons.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TB_polygon)
        Me.Panel1.Location = New System.Drawing.Point(12, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(329, 298)
        Me.Panel1.TabIndex = 5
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
        'TimerXml
        '
        Me.TimerXml.Interval = 3000
        '
        'cbPolygon
        '
        Me.cbPolygon.AutoSize = True
        Me.cbPolygon.Location = New System.Drawing.Point(6, 19)
        Me.cbPolygon.Name = "cbPolygon"
        Me.cbPolygon.Size = New System.Drawing.Size(135, 17)
        Me.cbPolygon.TabIndex = 6
        Me.cbPolygon.Text = "Πολύγωνο (polygon)"
        Me.cbPolygon.UseVisualStyleBackColor = True
        '
        'cbKaek
        '
        Me.cbKaek.AutoSize = True
        Me.cbKaek.Location = New System.Drawing.Point(6, 42)
        Me.cbKaek.Name = "cbKaek"
        Me.cbKaek.Size = New System.Drawing.Size(103, 17)
        Me.cbKaek.TabIndex = 7
        Me.cbKaek.Text = "Κάεκ (label, kaek)"
        Me.cbKaek.UseVisualStyleBackColor = True
        '
        'cbBlock
        '
        Me.cbBlock.AutoSize = True
        Me.cbBlock.Location = New System.Drawing.Point(6, 65)
        Me.cbBlock.Name = "cbBlock"
        Me.cbBlock.Size = New System.Drawing.Size(224, 17)
        Me.cbBlock.TabIndex = 8
        Me.cbBlock.Text = "Ομάδα πολυγώνων (block, polygons)"
        Me.cbBlock.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.NUD_KaekHight)
        Me.GroupBox1.Controls.Add(Me.cbPolygon)
        Me.GroupBox1.Controls.Add(Me.cbBlock)
        Me.GroupBox1.Controls.Add(Me.cbKaek)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 326)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 96)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Κατηγορίες"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(163, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Ύψος εμφάνισης"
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
        'Form_polygonaKtimatologioy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 467)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnInsertPolygons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_polygonaKtimatologioy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Κτηματολόγιο EGSA87"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NUD_KaekHight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnInsertPolygons As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TimerXml As Timer
    Friend WithEvents cbPolygon As CheckBox
    Friend WithEvents cbKaek As CheckBox
    Friend WithEvents cbBlock As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents NUD_KaekHight As NumericUpDown
    Friend WithEvents TB_polygon As TextBox
End Class
