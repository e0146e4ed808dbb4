<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Settings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Settings))
        Label1 = New System.Windows.Forms.Label()
        NumericUpDown_time = New System.Windows.Forms.NumericUpDown()
        Button1 = New System.Windows.Forms.Button()
        Label2 = New System.Windows.Forms.Label()
        NumericUpDown_time2 = New System.Windows.Forms.NumericUpDown()
        CBpurgeDrawing = New System.Windows.Forms.CheckBox()
        GroupBox1 = New System.Windows.Forms.GroupBox()
        CBskipChekInternetConnection = New System.Windows.Forms.CheckBox()
        CBShowOriaKtimatologiou = New System.Windows.Forms.CheckBox()
        NumericUpDown_ScriptTimes = New System.Windows.Forms.NumericUpDown()
        Label4 = New System.Windows.Forms.Label()
        NumericUpDown_Script = New System.Windows.Forms.NumericUpDown()
        Label3 = New System.Windows.Forms.Label()
        CBchangePointsTextHeight = New System.Windows.Forms.CheckBox()
        GroupBox2 = New System.Windows.Forms.GroupBox()
        RbUseMyDesktopAsHelpPath = New System.Windows.Forms.RadioButton()
        RbUseMyDocumnetsAsHelpPath = New System.Windows.Forms.RadioButton()
        CBDontShowGoToCad = New System.Windows.Forms.CheckBox()
        CType(NumericUpDown_time, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown_time2, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox1.SuspendLayout()
        CType(NumericUpDown_ScriptTimes, ComponentModel.ISupportInitialize).BeginInit()
        CType(NumericUpDown_Script, ComponentModel.ISupportInitialize).BeginInit()
        GroupBox2.SuspendLayout()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(23, 34)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(157, 13)
        Label1.TabIndex = 14
        Label1.Text = "Time Waiting for Cad Actions"
        ' 
        ' NumericUpDown_time
        ' 
        NumericUpDown_time.Location = New System.Drawing.Point(189, 32)
        NumericUpDown_time.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        NumericUpDown_time.Name = "NumericUpDown_time"
        NumericUpDown_time.Size = New System.Drawing.Size(55, 20)
        NumericUpDown_time.TabIndex = 13
        NumericUpDown_time.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        NumericUpDown_time.Value = New Decimal(New Integer() {50, 0, 0, 0})
        ' 
        ' Button1
        ' 
        Button1.Location = New System.Drawing.Point(306, 397)
        Button1.Name = "Button1"
        Button1.Size = New System.Drawing.Size(125, 25)
        Button1.TabIndex = 15
        Button1.Text = "σησ"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(10, 55)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(166, 13)
        Label2.TabIndex = 19
        Label2.Text = "Time Waiting for Close Windows"
        ' 
        ' NumericUpDown_time2
        ' 
        NumericUpDown_time2.Increment = New Decimal(New Integer() {500, 0, 0, 0})
        NumericUpDown_time2.Location = New System.Drawing.Point(176, 51)
        NumericUpDown_time2.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        NumericUpDown_time2.Minimum = New Decimal(New Integer() {500, 0, 0, 0})
        NumericUpDown_time2.Name = "NumericUpDown_time2"
        NumericUpDown_time2.Size = New System.Drawing.Size(55, 20)
        NumericUpDown_time2.TabIndex = 18
        NumericUpDown_time2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        NumericUpDown_time2.Value = New Decimal(New Integer() {1500, 0, 0, 0})
        ' 
        ' CBpurgeDrawing
        ' 
        CBpurgeDrawing.AutoSize = True
        CBpurgeDrawing.Location = New System.Drawing.Point(13, 148)
        CBpurgeDrawing.Name = "CBpurgeDrawing"
        CBpurgeDrawing.Size = New System.Drawing.Size(94, 17)
        CBpurgeDrawing.TabIndex = 20
        CBpurgeDrawing.Text = "purgeDrawing"
        CBpurgeDrawing.UseVisualStyleBackColor = True
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(CBDontShowGoToCad)
        GroupBox1.Controls.Add(CBskipChekInternetConnection)
        GroupBox1.Controls.Add(CBShowOriaKtimatologiou)
        GroupBox1.Controls.Add(NumericUpDown_ScriptTimes)
        GroupBox1.Controls.Add(Label4)
        GroupBox1.Controls.Add(NumericUpDown_Script)
        GroupBox1.Controls.Add(Label3)
        GroupBox1.Controls.Add(CBchangePointsTextHeight)
        GroupBox1.Controls.Add(CBpurgeDrawing)
        GroupBox1.Controls.Add(NumericUpDown_time2)
        GroupBox1.Controls.Add(Label2)
        GroupBox1.Location = New System.Drawing.Point(12, 12)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New System.Drawing.Size(426, 297)
        GroupBox1.TabIndex = 21
        GroupBox1.TabStop = False
        GroupBox1.Text = "Cad"
        ' 
        ' CBskipChekInternetConnection
        ' 
        CBskipChekInternetConnection.AutoSize = True
        CBskipChekInternetConnection.Location = New System.Drawing.Point(13, 232)
        CBskipChekInternetConnection.Name = "CBskipChekInternetConnection"
        CBskipChekInternetConnection.Size = New System.Drawing.Size(240, 17)
        CBskipChekInternetConnection.TabIndex = 26
        CBskipChekInternetConnection.Text = "Παράλειψη ελέγχου σύνδεσης στο Internet"
        CBskipChekInternetConnection.UseVisualStyleBackColor = True
        ' 
        ' CBShowOriaKtimatologiou
        ' 
        CBShowOriaKtimatologiou.AutoSize = True
        CBShowOriaKtimatologiou.Location = New System.Drawing.Point(13, 204)
        CBShowOriaKtimatologiou.Name = "CBShowOriaKtimatologiou"
        CBShowOriaKtimatologiou.Size = New System.Drawing.Size(406, 17)
        CBShowOriaKtimatologiou.TabIndex = 23
        CBShowOriaKtimatologiou.Text = "Εμφάνιση Ορίων Κτηματολογίου στο Script/Annotation/Στατιστικά Κτηματολογίου"
        CBShowOriaKtimatologiou.UseVisualStyleBackColor = True
        ' 
        ' NumericUpDown_ScriptTimes
        ' 
        NumericUpDown_ScriptTimes.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown_ScriptTimes.Location = New System.Drawing.Point(176, 115)
        NumericUpDown_ScriptTimes.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        NumericUpDown_ScriptTimes.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        NumericUpDown_ScriptTimes.Name = "NumericUpDown_ScriptTimes"
        NumericUpDown_ScriptTimes.Size = New System.Drawing.Size(55, 20)
        NumericUpDown_ScriptTimes.TabIndex = 24
        NumericUpDown_ScriptTimes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        NumericUpDown_ScriptTimes.Value = New Decimal(New Integer() {5, 0, 0, 0})
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(10, 119)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(92, 13)
        Label4.TabIndex = 25
        Label4.Text = "Script Repetitions"
        ' 
        ' NumericUpDown_Script
        ' 
        NumericUpDown_Script.Increment = New Decimal(New Integer() {500, 0, 0, 0})
        NumericUpDown_Script.Location = New System.Drawing.Point(176, 83)
        NumericUpDown_Script.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        NumericUpDown_Script.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        NumericUpDown_Script.Name = "NumericUpDown_Script"
        NumericUpDown_Script.Size = New System.Drawing.Size(55, 20)
        NumericUpDown_Script.TabIndex = 22
        NumericUpDown_Script.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        NumericUpDown_Script.Value = New Decimal(New Integer() {500, 0, 0, 0})
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(10, 87)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(109, 13)
        Label3.TabIndex = 23
        Label3.Text = "Script time Waiting"
        ' 
        ' CBchangePointsTextHeight
        ' 
        CBchangePointsTextHeight.AutoSize = True
        CBchangePointsTextHeight.Location = New System.Drawing.Point(13, 176)
        CBchangePointsTextHeight.Name = "CBchangePointsTextHeight"
        CBchangePointsTextHeight.Size = New System.Drawing.Size(292, 17)
        CBchangePointsTextHeight.TabIndex = 21
        CBchangePointsTextHeight.Text = "Αλλαγή ύψους κειμένου σε σημεία στο Cad (μόνο αστικό)"
        CBchangePointsTextHeight.UseVisualStyleBackColor = True
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(RbUseMyDesktopAsHelpPath)
        GroupBox2.Controls.Add(RbUseMyDocumnetsAsHelpPath)
        GroupBox2.Location = New System.Drawing.Point(12, 315)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New System.Drawing.Size(426, 76)
        GroupBox2.TabIndex = 22
        GroupBox2.TabStop = False
        GroupBox2.Text = "Help"
        ' 
        ' RbUseMyDesktopAsHelpPath
        ' 
        RbUseMyDesktopAsHelpPath.AutoSize = True
        RbUseMyDesktopAsHelpPath.Location = New System.Drawing.Point(6, 45)
        RbUseMyDesktopAsHelpPath.Name = "RbUseMyDesktopAsHelpPath"
        RbUseMyDesktopAsHelpPath.Size = New System.Drawing.Size(96, 17)
        RbUseMyDesktopAsHelpPath.TabIndex = 1
        RbUseMyDesktopAsHelpPath.Text = "My Desktop "
        RbUseMyDesktopAsHelpPath.UseVisualStyleBackColor = True
        ' 
        ' RbUseMyDocumnetsAsHelpPath
        ' 
        RbUseMyDocumnetsAsHelpPath.AutoSize = True
        RbUseMyDocumnetsAsHelpPath.Checked = True
        RbUseMyDocumnetsAsHelpPath.Location = New System.Drawing.Point(7, 22)
        RbUseMyDocumnetsAsHelpPath.Name = "RbUseMyDocumnetsAsHelpPath"
        RbUseMyDocumnetsAsHelpPath.Size = New System.Drawing.Size(202, 17)
        RbUseMyDocumnetsAsHelpPath.TabIndex = 0
        RbUseMyDocumnetsAsHelpPath.TabStop = True
        RbUseMyDocumnetsAsHelpPath.Text = "My Documents (Έγγραφα) ή OneDrive"
        RbUseMyDocumnetsAsHelpPath.UseVisualStyleBackColor = True
        ' 
        ' CBDontShowGoToCad
        ' 
        CBDontShowGoToCad.AutoSize = True
        CBDontShowGoToCad.Location = New System.Drawing.Point(13, 260)
        CBDontShowGoToCad.Name = "CBDontShowGoToCad"
        CBDontShowGoToCad.Size = New System.Drawing.Size(291, 17)
        CBDontShowGoToCad.TabIndex = 27
        CBDontShowGoToCad.Text = "Να Μην Εμφανίζεται Το Παράθυρο Για Μετάβαση Στο Cad"
        CBDontShowGoToCad.UseVisualStyleBackColor = True
        ' 
        ' Form_Settings
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ClientSize = New System.Drawing.Size(450, 432)
        Controls.Add(GroupBox2)
        Controls.Add(Button1)
        Controls.Add(Label1)
        Controls.Add(NumericUpDown_time)
        Controls.Add(GroupBox1)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "Form_Settings"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Settings"
        TopMost = True
        CType(NumericUpDown_time, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown_time2, ComponentModel.ISupportInitialize).EndInit()
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(NumericUpDown_ScriptTimes, ComponentModel.ISupportInitialize).EndInit()
        CType(NumericUpDown_Script, ComponentModel.ISupportInitialize).EndInit()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents NumericUpDown_time As NumericUpDown
    Friend WithEvents Button1 As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents NumericUpDown_time2 As NumericUpDown
    Friend WithEvents CBpurgeDrawing As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBchangePointsTextHeight As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents RbUseMyDesktopAsHelpPath As RadioButton
    Friend WithEvents RbUseMyDocumnetsAsHelpPath As RadioButton
    Friend WithEvents NumericUpDown_Script As NumericUpDown
    Friend WithEvents Label3 As Label
    Friend WithEvents NumericUpDown_ScriptTimes As NumericUpDown
    Friend WithEvents Label4 As Label
    Friend WithEvents CBShowOriaKtimatologiou As CheckBox
    Friend WithEvents CBskipChekInternetConnection As CheckBox
    Friend WithEvents CBDontShowGoToCad As CheckBox
End Class
