<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_pointID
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_pointID))
        Me.rtb_1 = New System.Windows.Forms.RichTextBox()
        Me.BtnKtimatologio = New System.Windows.Forms.Button()
        Me.BtnGmap = New System.Windows.Forms.Button()
        Me.BtnEpoleodomia = New System.Windows.Forms.Button()
        Me.BtnGoogleMaps = New System.Windows.Forms.Button()
        Me.BtnStreetView = New System.Windows.Forms.Button()
        Me.BtnDasikoiXartes = New System.Windows.Forms.Button()
        Me.BtnSelectNewPoint = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rtb_1
        '
        Me.rtb_1.BackColor = System.Drawing.Color.White
        Me.rtb_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtb_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.rtb_1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.rtb_1.Location = New System.Drawing.Point(0, 0)
        Me.rtb_1.Name = "rtb_1"
        Me.rtb_1.ReadOnly = True
        Me.rtb_1.Size = New System.Drawing.Size(299, 213)
        Me.rtb_1.TabIndex = 0
        Me.rtb_1.Text = ""
        '
        'BtnKtimatologio
        '
        Me.BtnKtimatologio.Enabled = False
        Me.BtnKtimatologio.Location = New System.Drawing.Point(7, 220)
        Me.BtnKtimatologio.Name = "BtnKtimatologio"
        Me.BtnKtimatologio.Size = New System.Drawing.Size(287, 24)
        Me.BtnKtimatologio.TabIndex = 1
        Me.BtnKtimatologio.Text = "Στο Ψηφιακό Ηλ. Κτιματολόγιο"
        Me.BtnKtimatologio.UseVisualStyleBackColor = True
        '
        'BtnGmap
        '
        Me.BtnGmap.Enabled = False
        Me.BtnGmap.Location = New System.Drawing.Point(7, 284)
        Me.BtnGmap.Name = "BtnGmap"
        Me.BtnGmap.Size = New System.Drawing.Size(287, 24)
        Me.BtnGmap.TabIndex = 2
        Me.BtnGmap.Text = "Στο Gmap"
        Me.BtnGmap.UseVisualStyleBackColor = True
        '
        'BtnEpoleodomia
        '
        Me.BtnEpoleodomia.Enabled = False
        Me.BtnEpoleodomia.Location = New System.Drawing.Point(7, 316)
        Me.BtnEpoleodomia.Name = "BtnEpoleodomia"
        Me.BtnEpoleodomia.Size = New System.Drawing.Size(287, 24)
        Me.BtnEpoleodomia.TabIndex = 3
        Me.BtnEpoleodomia.Text = "Στην Ηλ. Εποπτεία του Δήμου"
        Me.BtnEpoleodomia.UseVisualStyleBackColor = True
        '
        'BtnGoogleMaps
        '
        Me.BtnGoogleMaps.Enabled = False
        Me.BtnGoogleMaps.Location = New System.Drawing.Point(7, 348)
        Me.BtnGoogleMaps.Name = "BtnGoogleMaps"
        Me.BtnGoogleMaps.Size = New System.Drawing.Size(287, 24)
        Me.BtnGoogleMaps.TabIndex = 4
        Me.BtnGoogleMaps.Text = "Στο Google Maps"
        Me.BtnGoogleMaps.UseVisualStyleBackColor = True
        '
        'BtnStreetView
        '
        Me.BtnStreetView.Enabled = False
        Me.BtnStreetView.Location = New System.Drawing.Point(7, 380)
        Me.BtnStreetView.Name = "BtnStreetView"
        Me.BtnStreetView.Size = New System.Drawing.Size(287, 24)
        Me.BtnStreetView.TabIndex = 5
        Me.BtnStreetView.Text = "Street View"
        Me.BtnStreetView.UseVisualStyleBackColor = True
        '
        'BtnDasikoiXartes
        '
        Me.BtnDasikoiXartes.Enabled = False
        Me.BtnDasikoiXartes.Location = New System.Drawing.Point(7, 252)
        Me.BtnDasikoiXartes.Name = "BtnDasikoiXartes"
        Me.BtnDasikoiXartes.Size = New System.Drawing.Size(287, 24)
        Me.BtnDasikoiXartes.TabIndex = 6
        Me.BtnDasikoiXartes.Text = "Στο Δασικό Χάρτη"
        Me.BtnDasikoiXartes.UseVisualStyleBackColor = True
        '
        'BtnSelectNewPoint
        '
        Me.BtnSelectNewPoint.Location = New System.Drawing.Point(7, 412)
        Me.BtnSelectNewPoint.Name = "BtnSelectNewPoint"
        Me.BtnSelectNewPoint.Size = New System.Drawing.Size(287, 24)
        Me.BtnSelectNewPoint.TabIndex = 7
        Me.BtnSelectNewPoint.Text = "Επιλογή Νέου Σημείου"
        Me.BtnSelectNewPoint.UseVisualStyleBackColor = True
        '
        'Form_pointID
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(299, 444)
        Me.Controls.Add(Me.BtnSelectNewPoint)
        Me.Controls.Add(Me.BtnDasikoiXartes)
        Me.Controls.Add(Me.BtnStreetView)
        Me.Controls.Add(Me.BtnGoogleMaps)
        Me.Controls.Add(Me.BtnEpoleodomia)
        Me.Controls.Add(Me.BtnGmap)
        Me.Controls.Add(Me.BtnKtimatologio)
        Me.Controls.Add(Me.rtb_1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_pointID"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Error Removal"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rtb_1 As RichTextBox
    Friend WithEvents BtnKtimatologio As Button
    Friend WithEvents BtnGmap As Button
    Friend WithEvents BtnEpoleodomia As Button
    Friend WithEvents BtnGoogleMaps As Button
    Friend WithEvents BtnStreetView As Button
    Friend WithEvents BtnDasikoiXartes As Button
    Friend WithEvents BtnSelectNewPoint As Button
End Class
