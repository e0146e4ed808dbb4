<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_KtimaWeb2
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtn_SelectArea = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainerKtimaBrowser = New System.Windows.Forms.SplitContainer()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainerKtimaBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerKtimaBrowser.Panel1.SuspendLayout()
        Me.SplitContainerKtimaBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtn_SelectArea, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(971, 35)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtn_SelectArea
        '
        Me.TSBtn_SelectArea.AutoSize = False
        Me.TSBtn_SelectArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_SelectArea.Image = My.Resources.Resources._select
        Me.TSBtn_SelectArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_SelectArea.Name = "TSBtn_SelectArea"
        Me.TSBtn_SelectArea.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_SelectArea.Text = "ToolStripButton1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.download_3
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 32)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'SplitContainerKtimaBrowser
        '
        Me.SplitContainerKtimaBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerKtimaBrowser.Location = New System.Drawing.Point(0, 35)
        Me.SplitContainerKtimaBrowser.Name = "SplitContainerKtimaBrowser"
        Me.SplitContainerKtimaBrowser.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainerKtimaBrowser.Panel1
        '
        Me.SplitContainerKtimaBrowser.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainerKtimaBrowser.Panel1.Controls.Add(Me.TextBox1)
        Me.SplitContainerKtimaBrowser.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainerKtimaBrowser.Size = New System.Drawing.Size(971, 538)
        Me.SplitContainerKtimaBrowser.SplitterDistance = 61
        Me.SplitContainerKtimaBrowser.TabIndex = 1
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(14, 27)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(945, 20)
        Me.TextBox1.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Αριθμός Κτήματος"
        '
        'Form_KtimaWeb2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(971, 573)
        Me.Controls.Add(Me.SplitContainerKtimaBrowser)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "Form_KtimaWeb2"
        Me.Text = "Κτηματολόγιο"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainerKtimaBrowser.Panel1.ResumeLayout(False)
        Me.SplitContainerKtimaBrowser.Panel1.PerformLayout()
        CType(Me.SplitContainerKtimaBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerKtimaBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents TSBtn_SelectArea As ToolStripButton
    Friend WithEvents SplitContainerKtimaBrowser As SplitContainer
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label1 As Label
End Class
