<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ImportShpFileDasikouxarti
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ImportShpFileDasikouxarti))
        Me.Btn_SelectFile = New System.Windows.Forms.Button()
        Me.Btn_importToCad = New System.Windows.Forms.Button()
        Me.Btn_createDxf = New System.Windows.Forms.Button()
        Me.Tbox_results = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Tb_SelectedfilePath = New System.Windows.Forms.TextBox()
        Me.CB_zommToPolygons = New System.Windows.Forms.CheckBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'Btn_SelectFile
        '
        Me.Btn_SelectFile.Location = New System.Drawing.Point(10, 9)
        Me.Btn_SelectFile.Name = "Btn_SelectFile"
        Me.Btn_SelectFile.Size = New System.Drawing.Size(101, 23)
        Me.Btn_SelectFile.TabIndex = 0
        Me.Btn_SelectFile.Text = "Επιλογή αρχείου"
        Me.Btn_SelectFile.UseVisualStyleBackColor = True
        '
        'Btn_importToCad
        '
        Me.Btn_importToCad.Location = New System.Drawing.Point(344, 186)
        Me.Btn_importToCad.Name = "Btn_importToCad"
        Me.Btn_importToCad.Size = New System.Drawing.Size(150, 23)
        Me.Btn_importToCad.TabIndex = 2
        Me.Btn_importToCad.Text = "Εισαγωγή στο Cad"
        Me.Btn_importToCad.UseVisualStyleBackColor = True
        '
        'Btn_createDxf
        '
        Me.Btn_createDxf.Location = New System.Drawing.Point(173, 186)
        Me.Btn_createDxf.Name = "Btn_createDxf"
        Me.Btn_createDxf.Size = New System.Drawing.Size(150, 23)
        Me.Btn_createDxf.TabIndex = 3
        Me.Btn_createDxf.Text = "Εξαγωγή σε .Dxf"
        Me.Btn_createDxf.UseVisualStyleBackColor = True
        '
        'Tbox_results
        '
        Me.Tbox_results.BackColor = System.Drawing.Color.White
        Me.Tbox_results.Location = New System.Drawing.Point(10, 44)
        Me.Tbox_results.Multiline = True
        Me.Tbox_results.Name = "Tbox_results"
        Me.Tbox_results.ReadOnly = True
        Me.Tbox_results.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.Tbox_results.Size = New System.Drawing.Size(484, 130)
        Me.Tbox_results.TabIndex = 4
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Tb_SelectedfilePath
        '
        Me.Tb_SelectedfilePath.BackColor = System.Drawing.Color.White
        Me.Tb_SelectedfilePath.Location = New System.Drawing.Point(117, 9)
        Me.Tb_SelectedfilePath.Multiline = True
        Me.Tb_SelectedfilePath.Name = "Tb_SelectedfilePath"
        Me.Tb_SelectedfilePath.ReadOnly = True
        Me.Tb_SelectedfilePath.Size = New System.Drawing.Size(377, 23)
        Me.Tb_SelectedfilePath.TabIndex = 9
        '
        'CB_zommToPolygons
        '
        Me.CB_zommToPolygons.AutoSize = True
        Me.CB_zommToPolygons.Checked = True
        Me.CB_zommToPolygons.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_zommToPolygons.Location = New System.Drawing.Point(12, 189)
        Me.CB_zommToPolygons.Name = "CB_zommToPolygons"
        Me.CB_zommToPolygons.Size = New System.Drawing.Size(129, 17)
        Me.CB_zommToPolygons.TabIndex = 13
        Me.CB_zommToPolygons.Text = "Zoom to Polygons"
        Me.CB_zommToPolygons.UseVisualStyleBackColor = True
        '
        'Form_ImportShpFileDasikouxarti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 219)
        Me.Controls.Add(Me.CB_zommToPolygons)
        Me.Controls.Add(Me.Tb_SelectedfilePath)
        Me.Controls.Add(Me.Tbox_results)
        Me.Controls.Add(Me.Btn_createDxf)
        Me.Controls.Add(Me.Btn_importToCad)
        Me.Controls.Add(Me.Btn_SelectFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_ImportShpFileDasikouxarti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Εισαγωγή shapefile δασικού χάρτη"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_SelectFile As Button
    Friend WithEvents Btn_importToCad As Button
    Friend WithEvents Btn_createDxf As Button
    Friend WithEvents Tbox_results As TextBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Tb_SelectedfilePath As System.Windows.Forms.TextBox
    Friend WithEvents CB_zommToPolygons As System.Windows.Forms.CheckBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
