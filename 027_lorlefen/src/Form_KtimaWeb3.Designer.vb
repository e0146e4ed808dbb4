<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_KtimaWeb3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_KtimaWeb3))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TB_Xmin = New System.Windows.Forms.TextBox()
        Me.TB_Ymax = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_Xmax = New System.Windows.Forms.TextBox()
        Me.TB_Ymin = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSB_selectNewAreaCad = New System.Windows.Forms.ToolStripButton()
        Me.TSB_selectYellowArea = New System.Windows.Forms.ToolStripButton()
        Me.TSB_ImportMapToCad = New System.Windows.Forms.ToolStripButton()
        Me.WebViewKtimaWeb = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.PB_KtimaImage = New System.Windows.Forms.PictureBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.WebViewKtimaWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_KtimaImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.WebViewKtimaWeb)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PB_KtimaImage)
        Me.SplitContainer1.Size = New System.Drawing.Size(1112, 629)
        Me.SplitContainer1.SplitterDistance = 192
        Me.SplitContainer1.TabIndex = 0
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
        Me.GroupBox3.Location = New System.Drawing.Point(13, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(162, 142)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Συντεταγμένες Ορθογώνιου"
        '
        'TB_Xmin
        '
        Me.TB_Xmin.BackColor = System.Drawing.Color.White
        Me.TB_Xmin.Location = New System.Drawing.Point(52, 20)
        Me.TB_Xmin.Name = "TB_Xmin"
        Me.TB_Xmin.ReadOnly = True
        Me.TB_Xmin.Size = New System.Drawing.Size(89, 20)
        Me.TB_Xmin.TabIndex = 11
        Me.TB_Xmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_Ymax
        '
        Me.TB_Ymax.BackColor = System.Drawing.Color.White
        Me.TB_Ymax.Location = New System.Drawing.Point(52, 107)
        Me.TB_Ymax.Name = "TB_Ymax"
        Me.TB_Ymax.ReadOnly = True
        Me.TB_Ymax.Size = New System.Drawing.Size(89, 20)
        Me.TB_Ymax.TabIndex = 17
        Me.TB_Ymax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Xmin:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "YMax:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "YMin:"
        '
        'TB_Xmax
        '
        Me.TB_Xmax.BackColor = System.Drawing.Color.White
        Me.TB_Xmax.Location = New System.Drawing.Point(52, 78)
        Me.TB_Xmax.Name = "TB_Xmax"
        Me.TB_Xmax.ReadOnly = True
        Me.TB_Xmax.Size = New System.Drawing.Size(89, 20)
        Me.TB_Xmax.TabIndex = 15
        Me.TB_Xmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_Ymin
        '
        Me.TB_Ymin.BackColor = System.Drawing.Color.White
        Me.TB_Ymin.Location = New System.Drawing.Point(52, 49)
        Me.TB_Ymin.Name = "TB_Ymin"
        Me.TB_Ymin.ReadOnly = True
        Me.TB_Ymin.Size = New System.Drawing.Size(89, 20)
        Me.TB_Ymin.TabIndex = 13
        Me.TB_Ymin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "XMax:"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSB_selectNewAreaCad, Me.TSB_selectYellowArea, Me.TSB_ImportMapToCad})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(190, 38)
        Me.ToolStrip1.TabIndex = 22
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSB_selectNewAreaCad
        '
        Me.TSB_selectNewAreaCad.AutoSize = False
        Me.TSB_selectNewAreaCad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_selectNewAreaCad.Image = Global.lorlefen.My.Resources.Resources.selectArea7
        Me.TSB_selectNewAreaCad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_selectNewAreaCad.Name = "TSB_selectNewAreaCad"
        Me.TSB_selectNewAreaCad.Size = New System.Drawing.Size(35, 35)
        Me.TSB_selectNewAreaCad.Text = "Selecting Working Area on Cad"
        Me.TSB_selectNewAreaCad.ToolTipText = "Selecting Working Area"
        '
        'TSB_selectYellowArea
        '
        Me.TSB_selectYellowArea.AutoSize = False
        Me.TSB_selectYellowArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_selectYellowArea.Image = Global.lorlefen.My.Resources.Resources._select
        Me.TSB_selectYellowArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_selectYellowArea.Name = "TSB_selectYellowArea"
        Me.TSB_selectYellowArea.Size = New System.Drawing.Size(35, 35)
        Me.TSB_selectYellowArea.Text = "Select Yellow Area on web"
        '
        'TSB_ImportMapToCad
        '
        Me.TSB_ImportMapToCad.AutoSize = False
        Me.TSB_ImportMapToCad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSB_ImportMapToCad.Image = Global.lorlefen.My.Resources.Resources.Import_current_view2
        Me.TSB_ImportMapToCad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSB_ImportMapToCad.Name = "TSB_ImportMapToCad"
        Me.TSB_ImportMapToCad.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.TSB_ImportMapToCad.Size = New System.Drawing.Size(35, 35)
        Me.TSB_ImportMapToCad.Text = "Import the Selected Area to CAD"
        '
        'WebViewKtimaWeb
        '
        Me.WebViewKtimaWeb.AllowExternalDrop = True
        Me.WebViewKtimaWeb.CreationProperties = Nothing
        Me.WebViewKtimaWeb.DefaultBackgroundColor = System.Drawing.Color.White
        Me.WebViewKtimaWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebViewKtimaWeb.Location = New System.Drawing.Point(0, 0)
        Me.WebViewKtimaWeb.Name = "WebViewKtimaWeb"
        Me.WebViewKtimaWeb.Size = New System.Drawing.Size(914, 627)
        Me.WebViewKtimaWeb.TabIndex = 0
        Me.WebViewKtimaWeb.ZoomFactor = 1.0R
        '
        'PB_KtimaImage
        '
        Me.PB_KtimaImage.BackColor = System.Drawing.Color.White
        Me.PB_KtimaImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB_KtimaImage.InitialImage = Nothing
        Me.PB_KtimaImage.Location = New System.Drawing.Point(0, 0)
        Me.PB_KtimaImage.Name = "PB_KtimaImage"
        Me.PB_KtimaImage.Size = New System.Drawing.Size(914, 627)
        Me.PB_KtimaImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_KtimaImage.TabIndex = 1
        Me.PB_KtimaImage.TabStop = False
        '
        'Form_KtimaWeb3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1112, 629)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form_KtimaWeb3"
        Me.Text = "Ktima.GR"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.WebViewKtimaWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_KtimaImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TB_Xmin As System.Windows.Forms.TextBox
    Friend WithEvents TB_Ymax As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_Xmax As System.Windows.Forms.TextBox
    Friend WithEvents TB_Ymin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents TSB_selectNewAreaCad As ToolStripButton
    Friend WithEvents TSB_selectYellowArea As ToolStripButton
    Friend WithEvents TSB_ImportMapToCad As ToolStripButton
    Friend WithEvents WebViewKtimaWeb As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents PB_KtimaImage As PictureBox
End Class
