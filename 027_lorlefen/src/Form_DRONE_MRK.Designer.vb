<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_DRONE_MRK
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_DRONE_MRK))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CboxKml = New System.Windows.Forms.CheckBox()
        Me.BtnExport = New System.Windows.Forms.Button()
        Me.RBtxt = New System.Windows.Forms.RadioButton()
        Me.RBwebodm = New System.Windows.Forms.RadioButton()
        Me.RBmetashape = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 25)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(799, 55)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "vlak"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(143, 23)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(650, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(7, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(129, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Izberi mapo"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.White
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(13, 162)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(799, 311)
        Me.DataGridView1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(818, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(407, 448)
        Me.Panel1.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CboxKml)
        Me.GroupBox2.Controls.Add(Me.BtnExport)
        Me.GroupBox2.Controls.Add(Me.RBtxt)
        Me.GroupBox2.Controls.Add(Me.RBwebodm)
        Me.GroupBox2.Controls.Add(Me.RBmetashape)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 86)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(799, 70)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ŠABLONA za izmenjavo teh dtk.....potrebno še določit"
        '
        'CboxKml
        '
        Me.CboxKml.AutoSize = True
        Me.CboxKml.Checked = True
        Me.CboxKml.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CboxKml.Location = New System.Drawing.Point(7, 45)
        Me.CboxKml.Name = "CboxKml"
        Me.CboxKml.Size = New System.Drawing.Size(150, 17)
        Me.CboxKml.TabIndex = 4
        Me.CboxKml.Text = "tudi KMZ Google prikaz"
        Me.CboxKml.UseVisualStyleBackColor = True
        '
        'BtnExport
        '
        Me.BtnExport.Location = New System.Drawing.Point(531, 17)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(255, 23)
        Me.BtnExport.TabIndex = 3
        Me.BtnExport.Text = "EXPORT oznak"
        Me.BtnExport.UseVisualStyleBackColor = True
        '
        'RBtxt
        '
        Me.RBtxt.AutoSize = True
        Me.RBtxt.Location = New System.Drawing.Point(419, 20)
        Me.RBtxt.Name = "RBtxt"
        Me.RBtxt.Size = New System.Drawing.Size(99, 17)
        Me.RBtxt.TabIndex = 2
        Me.RBtxt.Text = "navaden txt csv"
        Me.RBtxt.UseVisualStyleBackColor = True
        '
        'RBwebodm
        '
        Me.RBwebodm.AutoSize = True
        Me.RBwebodm.Location = New System.Drawing.Point(270, 20)
        Me.RBwebodm.Name = "RBwebodm"
        Me.RBwebodm.Size = New System.Drawing.Size(136, 17)
        Me.RBwebodm.TabIndex = 1
        Me.RBwebodm.Text = "WEB ODM GCP txt csv"
        Me.RBwebodm.UseVisualStyleBackColor = True
        '
        'RBmetashape
        '
        Me.RBmetashape.AutoSize = True
        Me.RBmetashape.Checked = True
        Me.RBmetashape.Location = New System.Drawing.Point(7, 20)
        Me.RBmetashape.Name = "RBmetashape"
        Me.RBmetashape.Size = New System.Drawing.Size(250, 17)
        Me.RBmetashape.TabIndex = 0
        Me.RBmetashape.TabStop = True
        Me.RBmetashape.Text = "metashape predefined  pointlists  txt  (accuracy metrics)"
        Me.RBmetashape.UseVisualStyleBackColor = True
        '
        'Form_DRONE_MRK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1232, 489)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_DRONE_MRK"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Izmenjava DRONE signaliziranih tock med insitu GPS in restitucijo oblaka tok"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents BtnExport As Button
    Friend WithEvents RBtxt As RadioButton
    Friend WithEvents RBwebodm As RadioButton
    Friend WithEvents RBmetashape As RadioButton
    Friend WithEvents CboxKml As CheckBox
End Class
