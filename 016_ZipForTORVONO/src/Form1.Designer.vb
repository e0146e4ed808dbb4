<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.BtnSelectDxf = New System.Windows.Forms.Button()
        Me.TbDxfFilePath = New System.Windows.Forms.TextBox()
        Me.TbHashCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnCreateZIP = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnSelectDxf
        '
        Me.BtnSelectDxf.Location = New System.Drawing.Point(12, 13)
        Me.BtnSelectDxf.Name = "BtnSelectDxf"
        Me.BtnSelectDxf.Size = New System.Drawing.Size(188, 25)
        Me.BtnSelectDxf.TabIndex = 0
        Me.BtnSelectDxf.Text = "Επιλογή Dxf"
        Me.BtnSelectDxf.UseVisualStyleBackColor = True
        '
        'TbDxfFilePath
        '
        Me.TbDxfFilePath.BackColor = System.Drawing.Color.White
        Me.TbDxfFilePath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbDxfFilePath.Location = New System.Drawing.Point(240, 17)
        Me.TbDxfFilePath.Name = "TbDxfFilePath"
        Me.TbDxfFilePath.ReadOnly = True
        Me.TbDxfFilePath.Size = New System.Drawing.Size(489, 20)
        Me.TbDxfFilePath.TabIndex = 1
        '
        'TbHashCode
        '
        Me.TbHashCode.BackColor = System.Drawing.Color.White
        Me.TbHashCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TbHashCode.Location = New System.Drawing.Point(240, 91)
        Me.TbHashCode.Multiline = True
        Me.TbHashCode.Name = "TbHashCode"
        Me.TbHashCode.ReadOnly = True
        Me.TbHashCode.Size = New System.Drawing.Size(489, 104)
        Me.TbHashCode.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(240, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Hash Code (SHA 512)"
        '
        'BtnCreateZIP
        '
        Me.BtnCreateZIP.Location = New System.Drawing.Point(12, 91)
        Me.BtnCreateZIP.Name = "BtnCreateZIP"
        Me.BtnCreateZIP.Size = New System.Drawing.Size(188, 25)
        Me.BtnCreateZIP.TabIndex = 4
        Me.BtnCreateZIP.Text = "Δημιουργία ZIP αρχείου (Dxf+Pdf)"
        Me.BtnCreateZIP.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 182)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "vendor.example"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(736, 211)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnCreateZIP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TbHashCode)
        Me.Controls.Add(Me.TbDxfFilePath)
        Me.Controls.Add(Me.BtnSelectDxf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Δημιουργία ZIP αρχείου (Dxf+Pdf) για χρήση ΚΗΔ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnSelectDxf As Button
    Friend WithEvents TbDxfFilePath As TextBox
    Friend WithEvents TbHashCode As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents BtnCreateZIP As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Label2 As Label
End Class
