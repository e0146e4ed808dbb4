<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ToKml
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
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.RadioButtonUserHeight = New System.Windows.Forms.RadioButton()
        Me.RadioButtonKeepDwgHeight = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.NumericUpDown_Circle = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxTessellateLines = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonSaveAs = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBoxExpCircles = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExp3dFaces = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExpMText = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExpText = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExpPolylines = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExpLines = New System.Windows.Forms.CheckBox()
        Me.CheckBoxExpPoints = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonAltModeAbsolute = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAltModeRelativeToGround = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAltModeClampToGround = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CbOpenKmlFile = New System.Windows.Forms.CheckBox()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.NumericUpDown_Circle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.DecimalPlaces = 1
        Me.NumericUpDown2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown2.Location = New System.Drawing.Point(139, 78)
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown2.TabIndex = 3
        Me.NumericUpDown2.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.DecimalPlaces = 1
        Me.NumericUpDown3.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown3.Location = New System.Drawing.Point(138, 49)
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown3.TabIndex = 2
        Me.NumericUpDown3.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'ButtonOk
        '
        Me.ButtonOk.Enabled = False
        Me.ButtonOk.Location = New System.Drawing.Point(218, 363)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(277, 33)
        Me.ButtonOk.TabIndex = 19
        Me.ButtonOk.Text = "Create Kml file"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'RadioButtonUserHeight
        '
        Me.RadioButtonUserHeight.AutoSize = True
        Me.RadioButtonUserHeight.Location = New System.Drawing.Point(7, 49)
        Me.RadioButtonUserHeight.Name = "RadioButtonUserHeight"
        Me.RadioButtonUserHeight.Size = New System.Drawing.Size(128, 17)
        Me.RadioButtonUserHeight.TabIndex = 1
        Me.RadioButtonUserHeight.Text = "Exag. Factor (Drawing)"
        Me.RadioButtonUserHeight.UseVisualStyleBackColor = True
        '
        'RadioButtonKeepDwgHeight
        '
        Me.RadioButtonKeepDwgHeight.AutoSize = True
        Me.RadioButtonKeepDwgHeight.Checked = True
        Me.RadioButtonKeepDwgHeight.Location = New System.Drawing.Point(7, 26)
        Me.RadioButtonKeepDwgHeight.Name = "RadioButtonKeepDwgHeight"
        Me.RadioButtonKeepDwgHeight.Size = New System.Drawing.Size(59, 17)
        Me.RadioButtonKeepDwgHeight.TabIndex = 0
        Me.RadioButtonKeepDwgHeight.TabStop = True
        Me.RadioButtonKeepDwgHeight.Text = "True Z"
        Me.RadioButtonKeepDwgHeight.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.NumericUpDown_Circle)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Location = New System.Drawing.Point(10, 320)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(190, 76)
        Me.GroupBox7.TabIndex = 22
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Circle Points:"
        '
        'NumericUpDown_Circle
        '
        Me.NumericUpDown_Circle.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDown_Circle.Location = New System.Drawing.Point(116, 23)
        Me.NumericUpDown_Circle.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown_Circle.Name = "NumericUpDown_Circle"
        Me.NumericUpDown_Circle.Size = New System.Drawing.Size(47, 20)
        Me.NumericUpDown_Circle.TabIndex = 3
        Me.NumericUpDown_Circle.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown_Circle.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "points for circles :"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Location = New System.Drawing.Point(8, 56)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(194, 13)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox2.WordWrap = False
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.DecimalPlaces = 1
        Me.NumericUpDown1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown1.Location = New System.Drawing.Point(94, 42)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(51, 20)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.NumericUpDown3)
        Me.GroupBox5.Controls.Add(Me.RadioButtonUserHeight)
        Me.GroupBox5.Controls.Add(Me.RadioButtonKeepDwgHeight)
        Me.GroupBox5.Location = New System.Drawing.Point(308, 221)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(200, 93)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Z Setting"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.PictureBox4)
        Me.GroupBox6.Controls.Add(Me.PictureBox3)
        Me.GroupBox6.Controls.Add(Me.PictureBox2)
        Me.GroupBox6.Controls.Add(Me.PictureBox1)
        Me.GroupBox6.Location = New System.Drawing.Point(308, 94)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(201, 114)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Z Extruded Geometry style"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Height Exageration :"
        '
        'PictureBox4
        '
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Image = My.Resources.triangle
        Me.PictureBox4.Location = New System.Drawing.Point(104, 22)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(35, 35)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 7
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox3.Image = My.Resources.placemark_circle
        Me.PictureBox3.Location = New System.Drawing.Point(56, 22)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(35, 35)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Image = My.Resources.cross_hairs
        Me.PictureBox2.Location = New System.Drawing.Point(152, 22)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(35, 35)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 3
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = My.Resources.ylw_pushpin
        Me.PictureBox1.Location = New System.Drawing.Point(8, 22)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(35, 35)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.loading
        Me.PictureBox5.Location = New System.Drawing.Point(85, 9)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 0
        Me.PictureBox5.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBoxTessellateLines)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox4.Location = New System.Drawing.Point(142, 221)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(156, 93)
        Me.GroupBox4.TabIndex = 18
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Tessellate Lines"
        '
        'CheckBoxTessellateLines
        '
        Me.CheckBoxTessellateLines.AutoSize = True
        Me.CheckBoxTessellateLines.Checked = True
        Me.CheckBoxTessellateLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxTessellateLines.Location = New System.Drawing.Point(6, 19)
        Me.CheckBoxTessellateLines.Name = "CheckBoxTessellateLines"
        Me.CheckBoxTessellateLines.Size = New System.Drawing.Size(102, 17)
        Me.CheckBoxTessellateLines.TabIndex = 3
        Me.CheckBoxTessellateLines.Text = "Tessellate Lines"
        Me.CheckBoxTessellateLines.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Tessellate Length"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.ButtonSaveAs)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(499, 62)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Save File As"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(116, 25)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(368, 13)
        Me.TextBox1.TabIndex = 1
        '
        'ButtonSaveAs
        '
        Me.ButtonSaveAs.Location = New System.Drawing.Point(10, 20)
        Me.ButtonSaveAs.Name = "ButtonSaveAs"
        Me.ButtonSaveAs.Size = New System.Drawing.Size(100, 23)
        Me.ButtonSaveAs.TabIndex = 0
        Me.ButtonSaveAs.Text = "Save As"
        Me.ButtonSaveAs.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.PictureBox5)
        Me.Panel1.Location = New System.Drawing.Point(156, 145)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 80)
        Me.Panel1.TabIndex = 21
        '
        'CheckBoxExpCircles
        '
        Me.CheckBoxExpCircles.AutoSize = True
        Me.CheckBoxExpCircles.Checked = True
        Me.CheckBoxExpCircles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExpCircles.Location = New System.Drawing.Point(6, 158)
        Me.CheckBoxExpCircles.Name = "CheckBoxExpCircles"
        Me.CheckBoxExpCircles.Size = New System.Drawing.Size(57, 17)
        Me.CheckBoxExpCircles.TabIndex = 6
        Me.CheckBoxExpCircles.Text = "Circles"
        Me.CheckBoxExpCircles.UseVisualStyleBackColor = True
        '
        'CheckBoxExp3dFaces
        '
        Me.CheckBoxExp3dFaces.AutoSize = True
        Me.CheckBoxExp3dFaces.Checked = True
        Me.CheckBoxExp3dFaces.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExp3dFaces.Location = New System.Drawing.Point(6, 135)
        Me.CheckBoxExp3dFaces.Name = "CheckBoxExp3dFaces"
        Me.CheckBoxExp3dFaces.Size = New System.Drawing.Size(67, 17)
        Me.CheckBoxExp3dFaces.TabIndex = 5
        Me.CheckBoxExp3dFaces.Text = "3D Faces"
        Me.CheckBoxExp3dFaces.UseVisualStyleBackColor = True
        '
        'CheckBoxExpMText
        '
        Me.CheckBoxExpMText.AutoSize = True
        Me.CheckBoxExpMText.Checked = True
        Me.CheckBoxExpMText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExpMText.Location = New System.Drawing.Point(6, 112)
        Me.CheckBoxExpMText.Name = "CheckBoxExpMText"
        Me.CheckBoxExpMText.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxExpMText.TabIndex = 4
        Me.CheckBoxExpMText.Text = "MTexts"
        Me.CheckBoxExpMText.UseVisualStyleBackColor = True
        '
        'CheckBoxExpText
        '
        Me.CheckBoxExpText.AutoSize = True
        Me.CheckBoxExpText.Checked = True
        Me.CheckBoxExpText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExpText.Location = New System.Drawing.Point(6, 89)
        Me.CheckBoxExpText.Name = "CheckBoxExpText"
        Me.CheckBoxExpText.Size = New System.Drawing.Size(52, 17)
        Me.CheckBoxExpText.TabIndex = 3
        Me.CheckBoxExpText.Text = "Texts"
        Me.CheckBoxExpText.UseVisualStyleBackColor = True
        '
        'CheckBoxExpPolylines
        '
        Me.CheckBoxExpPolylines.AutoSize = True
        Me.CheckBoxExpPolylines.Checked = True
        Me.CheckBoxExpPolylines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExpPolylines.Location = New System.Drawing.Point(6, 66)
        Me.CheckBoxExpPolylines.Name = "CheckBoxExpPolylines"
        Me.CheckBoxExpPolylines.Size = New System.Drawing.Size(67, 17)
        Me.CheckBoxExpPolylines.TabIndex = 2
        Me.CheckBoxExpPolylines.Text = "Polylines"
        Me.CheckBoxExpPolylines.UseVisualStyleBackColor = True
        '
        'CheckBoxExpLines
        '
        Me.CheckBoxExpLines.AutoSize = True
        Me.CheckBoxExpLines.Checked = True
        Me.CheckBoxExpLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExpLines.Location = New System.Drawing.Point(6, 43)
        Me.CheckBoxExpLines.Name = "CheckBoxExpLines"
        Me.CheckBoxExpLines.Size = New System.Drawing.Size(51, 17)
        Me.CheckBoxExpLines.TabIndex = 1
        Me.CheckBoxExpLines.Text = "Lines"
        Me.CheckBoxExpLines.UseVisualStyleBackColor = True
        '
        'CheckBoxExpPoints
        '
        Me.CheckBoxExpPoints.AutoSize = True
        Me.CheckBoxExpPoints.Checked = True
        Me.CheckBoxExpPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxExpPoints.Location = New System.Drawing.Point(6, 20)
        Me.CheckBoxExpPoints.Name = "CheckBoxExpPoints"
        Me.CheckBoxExpPoints.Size = New System.Drawing.Size(58, 17)
        Me.CheckBoxExpPoints.TabIndex = 0
        Me.CheckBoxExpPoints.Text = "Points"
        Me.CheckBoxExpPoints.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButtonAltModeAbsolute)
        Me.GroupBox3.Controls.Add(Me.RadioButtonAltModeRelativeToGround)
        Me.GroupBox3.Controls.Add(Me.RadioButtonAltModeClampToGround)
        Me.GroupBox3.Location = New System.Drawing.Point(142, 94)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(156, 114)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Altitude mode"
        '
        'RadioButtonAltModeAbsolute
        '
        Me.RadioButtonAltModeAbsolute.AutoSize = True
        Me.RadioButtonAltModeAbsolute.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RadioButtonAltModeAbsolute.Location = New System.Drawing.Point(10, 69)
        Me.RadioButtonAltModeAbsolute.Name = "RadioButtonAltModeAbsolute"
        Me.RadioButtonAltModeAbsolute.Size = New System.Drawing.Size(66, 17)
        Me.RadioButtonAltModeAbsolute.TabIndex = 2
        Me.RadioButtonAltModeAbsolute.Text = "Absolute"
        Me.RadioButtonAltModeAbsolute.UseVisualStyleBackColor = True
        '
        'RadioButtonAltModeRelativeToGround
        '
        Me.RadioButtonAltModeRelativeToGround.AutoSize = True
        Me.RadioButtonAltModeRelativeToGround.Location = New System.Drawing.Point(10, 45)
        Me.RadioButtonAltModeRelativeToGround.Name = "RadioButtonAltModeRelativeToGround"
        Me.RadioButtonAltModeRelativeToGround.Size = New System.Drawing.Size(118, 17)
        Me.RadioButtonAltModeRelativeToGround.TabIndex = 1
        Me.RadioButtonAltModeRelativeToGround.Text = "Relative To Ground"
        Me.RadioButtonAltModeRelativeToGround.UseVisualStyleBackColor = True
        '
        'RadioButtonAltModeClampToGround
        '
        Me.RadioButtonAltModeClampToGround.AutoSize = True
        Me.RadioButtonAltModeClampToGround.Checked = True
        Me.RadioButtonAltModeClampToGround.Location = New System.Drawing.Point(10, 23)
        Me.RadioButtonAltModeClampToGround.Name = "RadioButtonAltModeClampToGround"
        Me.RadioButtonAltModeClampToGround.Size = New System.Drawing.Size(108, 17)
        Me.RadioButtonAltModeClampToGround.TabIndex = 0
        Me.RadioButtonAltModeClampToGround.TabStop = True
        Me.RadioButtonAltModeClampToGround.Text = "Clamp To Ground"
        Me.RadioButtonAltModeClampToGround.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBoxExpCircles)
        Me.GroupBox2.Controls.Add(Me.CheckBoxExp3dFaces)
        Me.GroupBox2.Controls.Add(Me.CheckBoxExpMText)
        Me.GroupBox2.Controls.Add(Me.CheckBoxExpText)
        Me.GroupBox2.Controls.Add(Me.CheckBoxExpPolylines)
        Me.GroupBox2.Controls.Add(Me.CheckBoxExpLines)
        Me.GroupBox2.Controls.Add(Me.CheckBoxExpPoints)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 94)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(125, 220)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export Entities"
        '
        'CbOpenKmlFile
        '
        Me.CbOpenKmlFile.AutoSize = True
        Me.CbOpenKmlFile.Checked = True
        Me.CbOpenKmlFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CbOpenKmlFile.Location = New System.Drawing.Point(237, 330)
        Me.CbOpenKmlFile.Name = "CbOpenKmlFile"
        Me.CbOpenKmlFile.Size = New System.Drawing.Size(238, 17)
        Me.CbOpenKmlFile.TabIndex = 7
        Me.CbOpenKmlFile.Text = "open with Associated Application if Created"
        Me.CbOpenKmlFile.UseVisualStyleBackColor = True
        '
        'Form_ToKml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 410)
        Me.Controls.Add(Me.CbOpenKmlFile)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_ToKml"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " Export to Kml"
        Me.TopMost = True
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.NumericUpDown_Circle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents RadioButtonUserHeight As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonKeepDwgHeight As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown_Circle As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxTessellateLines As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSaveAs As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBoxExpCircles As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExp3dFaces As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExpMText As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExpText As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExpPolylines As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExpLines As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxExpPoints As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonAltModeAbsolute As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAltModeRelativeToGround As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAltModeClampToGround As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CbOpenKmlFile As System.Windows.Forms.CheckBox
End Class
