<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_KtimaWms2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_KtimaWms2))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PBImportFotoMosaic = New System.Windows.Forms.PictureBox()
        Me.Btn_StopFotomosaic = New System.Windows.Forms.Button()
        Me.LabelImportFotoMosaic = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TB_Xmin = New System.Windows.Forms.TextBox()
        Me.TB_Ymax = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_Xmax = New System.Windows.Forms.TextBox()
        Me.TB_Ymin = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Gp_Fotomosaic = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CB_Fotomosaic = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_Fotomosaiko = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.PbKtimaImage = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        CType(Me.PBImportFotoMosaic,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox3.SuspendLayout
        Me.Gp_Fotomosaic.SuspendLayout
        Me.ToolStrip1.SuspendLayout
        CType(Me.PbKtimaImage,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PBImportFotoMosaic)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Btn_StopFotomosaic)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelImportFotoMosaic)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Gp_Fotomosaic)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PbKtimaImage)
        Me.SplitContainer1.Size = New System.Drawing.Size(1112, 629)
        Me.SplitContainer1.SplitterDistance = 192
        Me.SplitContainer1.TabIndex = 0
        '
        'PBImportFotoMosaic
        '
        Me.PBImportFotoMosaic.Image = My.Resources.Resources.loading5
        Me.PBImportFotoMosaic.InitialImage = Nothing
        Me.PBImportFotoMosaic.Location = New System.Drawing.Point(152, 274)
        Me.PBImportFotoMosaic.Name = "PBImportFotoMosaic"
        Me.PBImportFotoMosaic.Size = New System.Drawing.Size(30, 30)
        Me.PBImportFotoMosaic.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBImportFotoMosaic.TabIndex = 21
        Me.PBImportFotoMosaic.TabStop = false
        '
        'Btn_StopFotomosaic
        '
        Me.Btn_StopFotomosaic.Location = New System.Drawing.Point(8, 317)
        Me.Btn_StopFotomosaic.Name = "Btn_StopFotomosaic"
        Me.Btn_StopFotomosaic.Size = New System.Drawing.Size(174, 22)
        Me.Btn_StopFotomosaic.TabIndex = 20
        Me.Btn_StopFotomosaic.Text = "ΔΙΑΚΟΠΗ"
        Me.Btn_StopFotomosaic.UseVisualStyleBackColor = true
        '
        'LabelImportFotoMosaic
        '
        Me.LabelImportFotoMosaic.AutoSize = true
        Me.LabelImportFotoMosaic.Location = New System.Drawing.Point(11, 283)
        Me.LabelImportFotoMosaic.Name = "LabelImportFotoMosaic"
        Me.LabelImportFotoMosaic.Size = New System.Drawing.Size(101, 13)
        Me.LabelImportFotoMosaic.TabIndex = 19
        Me.LabelImportFotoMosaic.Text = "LabelFotomosaic"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TB_Xmin)
        Me.GroupBox3.Controls.Add(Me.TB_Ymax)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.TB_Xmax)
        Me.GroupBox3.Controls.Add(Me.TB_Ymin)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 41)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(174, 142)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "ΣΥΝΤΕΤΑΓΜΕΝΕΣ [ΕΓΣΑ'87]"
        '
        'TB_Xmin
        '
        Me.TB_Xmin.BackColor = System.Drawing.Color.White
        Me.TB_Xmin.Location = New System.Drawing.Point(52, 20)
        Me.TB_Xmin.Name = "TB_Xmin"
        Me.TB_Xmin.ReadOnly = true
        Me.TB_Xmin.Size = New System.Drawing.Size(89, 20)
        Me.TB_Xmin.TabIndex = 11
        Me.TB_Xmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_Ymax
        '
        Me.TB_Ymax.BackColor = System.Drawing.Color.White
        Me.TB_Ymax.Location = New System.Drawing.Point(52, 107)
        Me.TB_Ymax.Name = "TB_Ymax"
        Me.TB_Ymax.ReadOnly = true
        Me.TB_Ymax.Size = New System.Drawing.Size(89, 20)
        Me.TB_Ymax.TabIndex = 17
        Me.TB_Ymax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(13, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Min X"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(13, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Max Y"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(13, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Min Y"
        '
        'TB_Xmax
        '
        Me.TB_Xmax.BackColor = System.Drawing.Color.White
        Me.TB_Xmax.Location = New System.Drawing.Point(52, 78)
        Me.TB_Xmax.Name = "TB_Xmax"
        Me.TB_Xmax.ReadOnly = true
        Me.TB_Xmax.Size = New System.Drawing.Size(89, 20)
        Me.TB_Xmax.TabIndex = 15
        Me.TB_Xmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_Ymin
        '
        Me.TB_Ymin.BackColor = System.Drawing.Color.White
        Me.TB_Ymin.Location = New System.Drawing.Point(52, 49)
        Me.TB_Ymin.Name = "TB_Ymin"
        Me.TB_Ymin.ReadOnly = true
        Me.TB_Ymin.Size = New System.Drawing.Size(89, 20)
        Me.TB_Ymin.TabIndex = 13
        Me.TB_Ymin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(13, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Max X"
        '
        'Gp_Fotomosaic
        '
        Me.Gp_Fotomosaic.Controls.Add(Me.Label5)
        Me.Gp_Fotomosaic.Controls.Add(Me.CB_Fotomosaic)
        Me.Gp_Fotomosaic.Location = New System.Drawing.Point(8, 206)
        Me.Gp_Fotomosaic.Name = "Gp_Fotomosaic"
        Me.Gp_Fotomosaic.Size = New System.Drawing.Size(174, 52)
        Me.Gp_Fotomosaic.TabIndex = 6
        Me.Gp_Fotomosaic.TabStop = false
        Me.Gp_Fotomosaic.Text = "ΕΙΚΟΝΟΔΙΑΣΠΑΣΜΟΣ"
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(7, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Αριθμός Α/Ν"
        '
        'CB_Fotomosaic
        '
        Me.CB_Fotomosaic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Fotomosaic.FormattingEnabled = true
        Me.CB_Fotomosaic.Items.AddRange(New Object() {"1", "4"})
        Me.CB_Fotomosaic.Location = New System.Drawing.Point(83, 18)
        Me.CB_Fotomosaic.Name = "CB_Fotomosaic"
        Me.CB_Fotomosaic.Size = New System.Drawing.Size(55, 21)
        Me.CB_Fotomosaic.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton_Fotomosaiko, Me.ToolStripButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(190, 38)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = false
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.selectArea7
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(35, 35)
        Me.ToolStripButton1.Text = "Επιλογή Περιοχής"
        Me.ToolStripButton1.ToolTipText = "Επιλογή Περιοχής"
        '
        'ToolStripButton_Fotomosaiko
        '
        Me.ToolStripButton_Fotomosaiko.AutoSize = false
        Me.ToolStripButton_Fotomosaiko.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_Fotomosaiko.Image = My.Resources.Resources.Import_map_tiles2
        Me.ToolStripButton_Fotomosaiko.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_Fotomosaiko.Name = "ToolStripButton_Fotomosaiko"
        Me.ToolStripButton_Fotomosaiko.Size = New System.Drawing.Size(35, 35)
        Me.ToolStripButton_Fotomosaiko.Text = "Εισαγωγή φωτομωσαϊκού από Κτηματολόγιο στο σχέδιο"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.AutoSize = false
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = My.Resources.Resources.Import_current_view2
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripButton3.Size = New System.Drawing.Size(35, 35)
        Me.ToolStripButton3.Text = "Εξαγωγή φωτομωσαϊκού από Σχέδιο στο Κτηματολόγιο"
        '
        'PbKtimaImage
        '
        Me.PbKtimaImage.BackColor = System.Drawing.SystemColors.Control
        Me.PbKtimaImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PbKtimaImage.InitialImage = Nothing
        Me.PbKtimaImage.Location = New System.Drawing.Point(0, 0)
        Me.PbKtimaImage.Name = "PbKtimaImage"
        Me.PbKtimaImage.Size = New System.Drawing.Size(914, 627)
        Me.PbKtimaImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PbKtimaImage.TabIndex = 0
        Me.PbKtimaImage.TabStop = false
        '
        'Form_KtimaWms2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1112, 629)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "Form_KtimaWms2"
        Me.Text = "Ορθοφωτοχάρτης & Φωτομωσαϊκό από το ΚΤΗΜΑΤΟΛΟΓΙΟ `87"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel1.PerformLayout
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        CType(Me.PBImportFotoMosaic,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.Gp_Fotomosaic.ResumeLayout(false)
        Me.Gp_Fotomosaic.PerformLayout
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        CType(Me.PbKtimaImage,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PbKtimaImage As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Gp_Fotomosaic As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CB_Fotomosaic As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TB_Xmin As System.Windows.Forms.TextBox
    Friend WithEvents TB_Ymax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_Xmax As System.Windows.Forms.TextBox
    Friend WithEvents TB_Ymin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripButton_Fotomosaiko As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Btn_StopFotomosaic As System.Windows.Forms.Button
    Friend WithEvents LabelImportFotoMosaic As System.Windows.Forms.Label
    Friend WithEvents PBImportFotoMosaic As System.Windows.Forms.PictureBox
End Class
