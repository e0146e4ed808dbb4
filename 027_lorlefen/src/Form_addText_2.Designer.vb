<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_addText_2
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_addText_2))
        Me.LBText = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.NUDTextHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TBinsert = New System.Windows.Forms.TextBox()
        Me.BtnUserTexts = New System.Windows.Forms.Button()
        Me.CBRotateText = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBLayers = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBAlignCenter = New System.Windows.Forms.RadioButton()
        Me.RBAlignRight = New System.Windows.Forms.RadioButton()
        Me.RBAlignLeft = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.NUDTextHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LBText
        '
        Me.LBText.Enabled = False
        Me.LBText.FormattingEnabled = True
        Me.LBText.Location = New System.Drawing.Point(12, 31)
        Me.LBText.Name = "LBText"
        Me.LBText.Size = New System.Drawing.Size(231, 251)
        Me.LBText.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(16, 485)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(226, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Add Texts"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'NUDTextHeight
        '
        Me.NUDTextHeight.DecimalPlaces = 2
        Me.NUDTextHeight.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.NUDTextHeight.Location = New System.Drawing.Point(70, 454)
        Me.NUDTextHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NUDTextHeight.Name = "NUDTextHeight"
        Me.NUDTextHeight.Size = New System.Drawing.Size(48, 20)
        Me.NUDTextHeight.TabIndex = 2
        Me.NUDTextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDTextHeight.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 457)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Text height"
        '
        'TBinsert
        '
        Me.TBinsert.Enabled = False
        Me.TBinsert.Location = New System.Drawing.Point(12, 420)
        Me.TBinsert.Name = "TBinsert"
        Me.TBinsert.Size = New System.Drawing.Size(231, 20)
        Me.TBinsert.TabIndex = 4
        '
        'BtnUserTexts
        '
        Me.BtnUserTexts.Location = New System.Drawing.Point(213, 5)
        Me.BtnUserTexts.Name = "BtnUserTexts"
        Me.BtnUserTexts.Size = New System.Drawing.Size(30, 20)
        Me.BtnUserTexts.TabIndex = 5
        Me.BtnUserTexts.Text = "\"
        Me.BtnUserTexts.UseVisualStyleBackColor = True
        '
        'CBRotateText
        '
        Me.CBRotateText.AutoSize = True
        Me.CBRotateText.Location = New System.Drawing.Point(131, 457)
        Me.CBRotateText.Name = "CBRotateText"
        Me.CBRotateText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CBRotateText.Size = New System.Drawing.Size(112, 17)
        Me.CBRotateText.TabIndex = 40
        Me.CBRotateText.Text = "Rotate by layer"
        Me.CBRotateText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CBRotateText.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 302)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(118, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Select layer for texts"
        '
        'CBLayers
        '
        Me.CBLayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBLayers.FormattingEnabled = True
        Me.CBLayers.Location = New System.Drawing.Point(12, 319)
        Me.CBLayers.Name = "CBLayers"
        Me.CBLayers.Size = New System.Drawing.Size(231, 21)
        Me.CBLayers.TabIndex = 42
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 404)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "Text for insertion"
        '
        'Button2
        '
        Me.Button2.Image = Global.lorlefen.My.Resources.Resources.view_refresh_6
        Me.Button2.Location = New System.Drawing.Point(217, 289)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(28, 28)
        Me.Button2.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.Button2, "Update layer list")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBAlignCenter)
        Me.GroupBox1.Controls.Add(Me.RBAlignRight)
        Me.GroupBox1.Controls.Add(Me.RBAlignLeft)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 355)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(226, 39)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Alignment"
        '
        'RBAlignCenter
        '
        Me.RBAlignCenter.AutoSize = True
        Me.RBAlignCenter.Location = New System.Drawing.Point(114, 18)
        Me.RBAlignCenter.Name = "RBAlignCenter"
        Me.RBAlignCenter.Size = New System.Drawing.Size(56, 17)
        Me.RBAlignCenter.TabIndex = 2
        Me.RBAlignCenter.Text = "Center"
        Me.RBAlignCenter.UseVisualStyleBackColor = True
        '
        'RBAlignRight
        '
        Me.RBAlignRight.AutoSize = True
        Me.RBAlignRight.Location = New System.Drawing.Point(57, 18)
        Me.RBAlignRight.Name = "RBAlignRight"
        Me.RBAlignRight.Size = New System.Drawing.Size(50, 17)
        Me.RBAlignRight.TabIndex = 1
        Me.RBAlignRight.Text = "Right"
        Me.RBAlignRight.UseVisualStyleBackColor = True
        '
        'RBAlignLeft
        '
        Me.RBAlignLeft.AutoSize = True
        Me.RBAlignLeft.Checked = True
        Me.RBAlignLeft.Location = New System.Drawing.Point(7, 18)
        Me.RBAlignLeft.Name = "RBAlignLeft"
        Me.RBAlignLeft.Size = New System.Drawing.Size(43, 17)
        Me.RBAlignLeft.TabIndex = 0
        Me.RBAlignLeft.TabStop = True
        Me.RBAlignLeft.Text = "Left"
        Me.RBAlignLeft.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(186, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Edit/Add text text line by text line"
        '
        'Form_addText_2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(253, 521)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBLayers)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBRotateText)
        Me.Controls.Add(Me.BtnUserTexts)
        Me.Controls.Add(Me.TBinsert)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NUDTextHeight)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LBText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_addText_2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Text"
        Me.TopMost = True
        CType(Me.NUDTextHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LBText As ListBox
    Friend WithEvents Button1 As Button
    Friend WithEvents NUDTextHeight As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents TBinsert As TextBox
    Friend WithEvents BtnUserTexts As Button
    Friend WithEvents CBRotateText As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents CBLayers As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RBAlignCenter As RadioButton
    Friend WithEvents RBAlignRight As RadioButton
    Friend WithEvents RBAlignLeft As RadioButton
    Friend WithEvents Label4 As Label
End Class
