<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_InsertKaek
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_InsertKaek))
        Me.TbKAEK = New System.Windows.Forms.TextBox()
        Me.BtnFindKAEK = New System.Windows.Forms.Button()
        Me.BtnImportToCad = New System.Windows.Forms.Button()
        Me.BtnSaveDxf = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebView21 = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1.SuspendLayout()
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TbKAEK
        '
        Me.TbKAEK.Location = New System.Drawing.Point(6, 19)
        Me.TbKAEK.Name = "TbKAEK"
        Me.TbKAEK.Size = New System.Drawing.Size(213, 20)
        Me.TbKAEK.TabIndex = 0
        '
        'BtnFindKAEK
        '
        Me.BtnFindKAEK.Location = New System.Drawing.Point(6, 45)
        Me.BtnFindKAEK.Name = "BtnFindKAEK"
        Me.BtnFindKAEK.Size = New System.Drawing.Size(213, 23)
        Me.BtnFindKAEK.TabIndex = 1
        Me.BtnFindKAEK.Text = "Εύρεση"
        Me.BtnFindKAEK.UseVisualStyleBackColor = True
        '
        'BtnImportToCad
        '
        Me.BtnImportToCad.Enabled = False
        Me.BtnImportToCad.Location = New System.Drawing.Point(13, 104)
        Me.BtnImportToCad.Name = "BtnImportToCad"
        Me.BtnImportToCad.Size = New System.Drawing.Size(213, 23)
        Me.BtnImportToCad.TabIndex = 3
        Me.BtnImportToCad.Text = "Εισαγωγή στο CAD"
        Me.BtnImportToCad.UseVisualStyleBackColor = True
        '
        'BtnSaveDxf
        '
        Me.BtnSaveDxf.Enabled = False
        Me.BtnSaveDxf.Location = New System.Drawing.Point(13, 138)
        Me.BtnSaveDxf.Name = "BtnSaveDxf"
        Me.BtnSaveDxf.Size = New System.Drawing.Size(213, 23)
        Me.BtnSaveDxf.TabIndex = 4
        Me.BtnSaveDxf.Text = "Αποθήκευση"
        Me.BtnSaveDxf.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.WebView21)
        Me.Panel1.Location = New System.Drawing.Point(241, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(502, 372)
        Me.Panel1.TabIndex = 6
        '
        'WebView21
        '
        Me.WebView21.AllowExternalDrop = True
        Me.WebView21.CreationProperties = Nothing
        Me.WebView21.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebView21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebView21.Location = New System.Drawing.Point(0, 0)
        Me.WebView21.Name = "WebView21"
        Me.WebView21.Size = New System.Drawing.Size(500, 370)
        Me.WebView21.TabIndex = 0
        Me.WebView21.ZoomFactor = 1.0R
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TbKAEK)
        Me.GroupBox1.Controls.Add(Me.BtnFindKAEK)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 79)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ΚΑΕΚ"
        '
        'Form_InsertKaek
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(755, 390)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnSaveDxf)
        Me.Controls.Add(Me.BtnImportToCad)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_InsertKaek"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Εύρεση Κτηματολογίου με ΚΑΕΚ "
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        CType(Me.WebView21, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TbKAEK As TextBox
    Friend WithEvents BtnFindKAEK As Button
    Friend WithEvents BtnImportToCad As Button
    Friend WithEvents BtnSaveDxf As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents WebView21 As Microsoft.Web.WebView2.WinForms.WebView2
End Class
