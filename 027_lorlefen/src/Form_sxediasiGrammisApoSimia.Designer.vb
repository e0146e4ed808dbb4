<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_sxediasiGrammisApoSimia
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_sxediasiGrammisApoSimia))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RB_tab = New System.Windows.Forms.RadioButton()
        Me.TextBoxCoordsSpliter = New System.Windows.Forms.TextBox()
        Me.RB_other = New System.Windows.Forms.RadioButton()
        Me.RB_komma = New System.Windows.Forms.RadioButton()
        Me.RB_space = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_XY = New System.Windows.Forms.RadioButton()
        Me.RB_XYZ = New System.Windows.Forms.RadioButton()
        Me.RB_AAXY = New System.Windows.Forms.RadioButton()
        Me.RB_AAXYZ = New System.Windows.Forms.RadioButton()
        Me.RB_AAXYZCODE = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RB_LorlefenOrio = New System.Windows.Forms.RadioButton()
        Me.RB_trexonlayer = New System.Windows.Forms.RadioButton()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.TextBox1.Location = New System.Drawing.Point(19, 291)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(310, 297)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "Αντιγραψτε εδω τις συντεταγμενες και επιλεξετε δεντροσ για την σωστη καταχωρηση (" &
    "Προσοχη το πρωτο ανεσα για την Αα """"ειναι υποχρεωτικο)"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RB_tab)
        Me.GroupBox4.Controls.Add(Me.TextBoxCoordsSpliter)
        Me.GroupBox4.Controls.Add(Me.RB_other)
        Me.GroupBox4.Controls.Add(Me.RB_komma)
        Me.GroupBox4.Controls.Add(Me.RB_space)
        Me.GroupBox4.Location = New System.Drawing.Point(19, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(310, 67)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Επιλεξτε τον τροπο που διαχωριζονται οι συντεταγμενες"
        '
        'RB_tab
        '
        Me.RB_tab.AutoSize = True
        Me.RB_tab.Location = New System.Drawing.Point(153, 29)
        Me.RB_tab.Name = "RB_tab"
        Me.RB_tab.Size = New System.Drawing.Size(44, 17)
        Me.RB_tab.TabIndex = 14
        Me.RB_tab.Text = "tab"
        Me.RB_tab.UseVisualStyleBackColor = True
        '
        'TextBoxCoordsSpliter
        '
        Me.TextBoxCoordsSpliter.Location = New System.Drawing.Point(268, 27)
        Me.TextBoxCoordsSpliter.Name = "TextBoxCoordsSpliter"
        Me.TextBoxCoordsSpliter.Size = New System.Drawing.Size(34, 20)
        Me.TextBoxCoordsSpliter.TabIndex = 13
        '
        'RB_other
        '
        Me.RB_other.AutoSize = True
        Me.RB_other.Location = New System.Drawing.Point(217, 29)
        Me.RB_other.Name = "RB_other"
        Me.RB_other.Size = New System.Drawing.Size(48, 17)
        Me.RB_other.TabIndex = 12
        Me.RB_other.Text = "Αλλο"
        Me.RB_other.UseVisualStyleBackColor = True
        '
        'RB_komma
        '
        Me.RB_komma.AutoSize = True
        Me.RB_komma.Checked = True
        Me.RB_komma.Location = New System.Drawing.Point(6, 29)
        Me.RB_komma.Name = "RB_komma"
        Me.RB_komma.Size = New System.Drawing.Size(56, 17)
        Me.RB_komma.TabIndex = 10
        Me.RB_komma.TabStop = True
        Me.RB_komma.Text = "Κομμα"
        Me.RB_komma.UseVisualStyleBackColor = True
        '
        'RB_space
        '
        Me.RB_space.AutoSize = True
        Me.RB_space.Location = New System.Drawing.Point(68, 29)
        Me.RB_space.Name = "RB_space"
        Me.RB_space.Size = New System.Drawing.Size(77, 17)
        Me.RB_space.TabIndex = 11
        Me.RB_space.Text = "Χοροκενο"
        Me.RB_space.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_XY)
        Me.GroupBox1.Controls.Add(Me.RB_XYZ)
        Me.GroupBox1.Controls.Add(Me.RB_AAXY)
        Me.GroupBox1.Controls.Add(Me.RB_AAXYZ)
        Me.GroupBox1.Controls.Add(Me.RB_AAXYZCODE)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(310, 144)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Επιλεξτε την σειρα που εχουν τα στοιχεια της συντεταγμενης"
        '
        'RB_XY
        '
        Me.RB_XY.AutoSize = True
        Me.RB_XY.Location = New System.Drawing.Point(6, 118)
        Me.RB_XY.Name = "RB_XY"
        Me.RB_XY.Size = New System.Drawing.Size(43, 17)
        Me.RB_XY.TabIndex = 4
        Me.RB_XY.Text = "X,Y"
        Me.RB_XY.UseVisualStyleBackColor = True
        '
        'RB_XYZ
        '
        Me.RB_XYZ.AutoSize = True
        Me.RB_XYZ.Location = New System.Drawing.Point(6, 94)
        Me.RB_XYZ.Name = "RB_XYZ"
        Me.RB_XYZ.Size = New System.Drawing.Size(52, 17)
        Me.RB_XYZ.TabIndex = 3
        Me.RB_XYZ.Text = "X,Y,Z"
        Me.RB_XYZ.UseVisualStyleBackColor = True
        '
        'RB_AAXY
        '
        Me.RB_AAXY.AutoSize = True
        Me.RB_AAXY.Location = New System.Drawing.Point(6, 70)
        Me.RB_AAXY.Name = "RB_AAXY"
        Me.RB_AAXY.Size = New System.Drawing.Size(65, 17)
        Me.RB_AAXY.TabIndex = 2
        Me.RB_AAXY.Text = "ΑΑ, X, Y"
        Me.RB_AAXY.UseVisualStyleBackColor = True
        '
        'RB_AAXYZ
        '
        Me.RB_AAXYZ.AutoSize = True
        Me.RB_AAXYZ.Location = New System.Drawing.Point(6, 46)
        Me.RB_AAXYZ.Name = "RB_AAXYZ"
        Me.RB_AAXYZ.Size = New System.Drawing.Size(74, 17)
        Me.RB_AAXYZ.TabIndex = 1
        Me.RB_AAXYZ.Text = "ΑΑ,X,Y,Z"
        Me.RB_AAXYZ.UseVisualStyleBackColor = True
        '
        'RB_AAXYZCODE
        '
        Me.RB_AAXYZCODE.AutoSize = True
        Me.RB_AAXYZCODE.Checked = True
        Me.RB_AAXYZCODE.Location = New System.Drawing.Point(6, 22)
        Me.RB_AAXYZCODE.Name = "RB_AAXYZCODE"
        Me.RB_AAXYZCODE.Size = New System.Drawing.Size(101, 17)
        Me.RB_AAXYZCODE.TabIndex = 0
        Me.RB_AAXYZCODE.TabStop = True
        Me.RB_AAXYZCODE.Text = "ΑΑ,X,Y,Z,Code"
        Me.RB_AAXYZCODE.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(19, 594)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(310, 23)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "Εκτελεση"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_LorlefenOrio)
        Me.GroupBox2.Controls.Add(Me.RB_trexonlayer)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 235)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(310, 50)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Επιλεξτε πως θελετε να γραψει τα σημεια"
        '
        'RB_LorlefenOrio
        '
        Me.RB_LorlefenOrio.AutoSize = True
        Me.RB_LorlefenOrio.Location = New System.Drawing.Point(99, 20)
        Me.RB_LorlefenOrio.Name = "RB_LorlefenOrio"
        Me.RB_LorlefenOrio.Size = New System.Drawing.Size(81, 17)
        Me.RB_LorlefenOrio.TabIndex = 1
        Me.RB_LorlefenOrio.Text = "ως lorlefen3D"
        Me.RB_LorlefenOrio.UseVisualStyleBackColor = True
        '
        'RB_trexonlayer
        '
        Me.RB_trexonlayer.AutoSize = True
        Me.RB_trexonlayer.Checked = True
        Me.RB_trexonlayer.Location = New System.Drawing.Point(7, 20)
        Me.RB_trexonlayer.Name = "RB_trexonlayer"
        Me.RB_trexonlayer.Size = New System.Drawing.Size(86, 17)
        Me.RB_trexonlayer.TabIndex = 0
        Me.RB_trexonlayer.TabStop = True
        Me.RB_trexonlayer.Text = "αυτοματα με"
        Me.RB_trexonlayer.UseVisualStyleBackColor = True
        '
        'Form_sxediasiGrammisApoSimia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 629)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_sxediasiGrammisApoSimia"
        Me.Text = "Σχεδιαση γραμμης απο σημεια (Lorlefen)"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents RB_tab As RadioButton
    Friend WithEvents TextBoxCoordsSpliter As TextBox
    Friend WithEvents RB_other As RadioButton
    Friend WithEvents RB_komma As RadioButton
    Friend WithEvents RB_space As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RB_XY As RadioButton
    Friend WithEvents RB_XYZ As RadioButton
    Friend WithEvents RB_AAXY As RadioButton
    Friend WithEvents RB_AAXYZ As RadioButton
    Friend WithEvents RB_AAXYZCODE As RadioButton
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RB_LorlefenOrio As RadioButton
    Friend WithEvents RB_trexonlayer As RadioButton
End Class
