<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Gmap_Settings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.NumericUpDown_overlapY = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.NumericUpDown_overlapX = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.NumericUpDown_Map_Tiles_transaction_time_wait = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_mapWithoutIcons = New System.Windows.Forms.RadioButton()
        Me.RB_mapWithIcons = New System.Windows.Forms.RadioButton()
        Me.GroupBox6.SuspendLayout()
        CType(Me.NumericUpDown_overlapY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_overlapX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Map_Tiles_transaction_time_wait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label19)
        Me.GroupBox6.Controls.Add(Me.NumericUpDown_overlapY)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.NumericUpDown_overlapX)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.NumericUpDown_Map_Tiles_transaction_time_wait)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Location = New System.Drawing.Point(13, 110)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(387, 148)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Google Maps"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(198, 113)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(15, 13)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "%"
        '
        'NumericUpDown_overlapY
        '
        Me.NumericUpDown_overlapY.Location = New System.Drawing.Point(130, 109)
        Me.NumericUpDown_overlapY.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.NumericUpDown_overlapY.Name = "NumericUpDown_overlapY"
        Me.NumericUpDown_overlapY.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_overlapY.TabIndex = 7
        Me.NumericUpDown_overlapY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_overlapY.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 113)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(73, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Overlap Y axis"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(198, 73)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "%"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(186, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(185, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "set time (seconds) per transaction."
        '
        'NumericUpDown_overlapX
        '
        Me.NumericUpDown_overlapX.Location = New System.Drawing.Point(130, 69)
        Me.NumericUpDown_overlapX.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.NumericUpDown_overlapX.Name = "NumericUpDown_overlapX"
        Me.NumericUpDown_overlapX.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_overlapX.TabIndex = 3
        Me.NumericUpDown_overlapX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_overlapX.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 73)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Overlap X axis"
        '
        'NumericUpDown_Map_Tiles_transaction_time_wait
        '
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.Location = New System.Drawing.Point(130, 29)
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.Name = "NumericUpDown_Map_Tiles_transaction_time_wait"
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.Size = New System.Drawing.Size(49, 20)
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.TabIndex = 1
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_Map_Tiles_transaction_time_wait.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 33)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "transactions wait :"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Cancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Cancel.Location = New System.Drawing.Point(300, 274)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(84, 23)
        Me.Button_Cancel.TabIndex = 13
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Button_OK
        '
        Me.Button_OK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_OK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_OK.Location = New System.Drawing.Point(198, 274)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(84, 23)
        Me.Button_OK.TabIndex = 12
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_mapWithoutIcons)
        Me.GroupBox1.Controls.Add(Me.RB_mapWithIcons)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 81)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GMAP"
        '
        'RB_mapWithoutIcons
        '
        Me.RB_mapWithoutIcons.AutoSize = True
        Me.RB_mapWithoutIcons.Location = New System.Drawing.Point(9, 46)
        Me.RB_mapWithoutIcons.Name = "RB_mapWithoutIcons"
        Me.RB_mapWithoutIcons.Size = New System.Drawing.Size(148, 17)
        Me.RB_mapWithoutIcons.TabIndex = 1
        Me.RB_mapWithoutIcons.TabStop = True
        Me.RB_mapWithoutIcons.Text = "Map without google icons"
        Me.RB_mapWithoutIcons.UseVisualStyleBackColor = True
        '
        'RB_mapWithIcons
        '
        Me.RB_mapWithIcons.AutoSize = True
        Me.RB_mapWithIcons.Checked = True
        Me.RB_mapWithIcons.Location = New System.Drawing.Point(9, 20)
        Me.RB_mapWithIcons.Name = "RB_mapWithIcons"
        Me.RB_mapWithIcons.Size = New System.Drawing.Size(132, 17)
        Me.RB_mapWithIcons.TabIndex = 0
        Me.RB_mapWithIcons.TabStop = True
        Me.RB_mapWithIcons.Text = "Map with google icons"
        Me.RB_mapWithIcons.UseVisualStyleBackColor = True
        '
        'Form_Gmap_Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 319)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.GroupBox6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_Gmap_Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Map Settings"
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.NumericUpDown_overlapY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_overlapX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Map_Tiles_transaction_time_wait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label19 As Label
    Friend WithEvents NumericUpDown_overlapY As NumericUpDown
    Friend WithEvents Label20 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents NumericUpDown_overlapX As NumericUpDown
    Friend WithEvents Label16 As Label
    Friend WithEvents NumericUpDown_Map_Tiles_transaction_time_wait As NumericUpDown
    Friend WithEvents Label15 As Label
    Friend WithEvents Button_Cancel As Button
    Friend WithEvents Button_OK As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RB_mapWithoutIcons As RadioButton
    Friend WithEvents RB_mapWithIcons As RadioButton
End Class
