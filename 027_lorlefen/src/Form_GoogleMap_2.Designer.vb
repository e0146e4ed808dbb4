Partial Class Form_GoogleMap_2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ΧάρτηςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΚαθαρισμόςΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΥψόμετραToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtn_SelectArea = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn_SelectOrio = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn_SelectPoint = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn_ImportMapTiles = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn_ImportCurrentView = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn_ReloadMap = New System.Windows.Forms.ToolStripButton()
        Me.TSBtn_Settings = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer_GoogleMapViewer = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox_mapTiles = New System.Windows.Forms.GroupBox()
        Me.PictureBox_loadingMapTiles = New System.Windows.Forms.PictureBox()
        Me.Btn_stopImportingMapTiles = New System.Windows.Forms.Button()
        Me.Label_countMapTiles = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBoxMapType = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CheckBox_Hide_Point_Marker = New System.Windows.Forms.CheckBox()
        Me.CheckBox_Hide_Rectangle = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button_Geodetic_Coords_Go = New System.Windows.Forms.Button()
        Me.TextBox_Lat = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox_Lng = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Button_Cartesians_Coords_Go = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox_X_Coord = New System.Windows.Forms.TextBox()
        Me.TextBox_Y_Coord = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LabelMapTilesCount = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimerCalcMapTiles = New System.Windows.Forms.Timer(Me.components)
        Me.TimerImportMapTiles = New System.Windows.Forms.Timer(Me.components)
        Me.LabelFotomosaiko = New System.Windows.Forms.Label()
        Me.TimerSelectArea = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_GoToPoint_ID = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_GoToPolyline = New System.Windows.Forms.Timer(Me.components)
        Me.ΕπιλογήPolylineΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΣημείουΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer_GoogleMapViewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer_GoogleMapViewer.Panel1.SuspendLayout()
        Me.SplitContainer_GoogleMapViewer.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox_mapTiles.SuspendLayout()
        CType(Me.PictureBox_loadingMapTiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        'MenuStrip1
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΧάρτηςToolStripMenuItem, Me.ΥψόμετραToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1171, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        'ΧάρτηςToolStripMenuItem
        Me.ΧάρτηςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem, Me.ΕπιλογήPolylineΣτοCadToolStripMenuItem, Me.ΕπιλογήΣημείουΣτοCadToolStripMenuItem, Me.ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem, Me.ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem, Me.ΚαθαρισμόςΧάρτηToolStripMenuItem})
        Me.ΧάρτηςToolStripMenuItem.Name = "ΧάρτηςToolStripMenuItem"
        Me.ΧάρτηςToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ΧάρτηςToolStripMenuItem.Text = "Χάρτης"
        'ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Image = My.Resources.Resources.selectArea7
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Name = "ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem"
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Text = "Επιλογή Περιοχής Στο CAD"
        'ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem
        Me.ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem.Image = My.Resources.Resources.Import_map_tiles2
        Me.ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem.Name = "ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem"
        Me.ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.ΕισαγωγήΦωτομωσαϊκούΣτοCadToolStripMenuItem.Text = "Εισαγωγή Φωτομωσαϊκού Στο Cad"
        'ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem
        Me.ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem.Image = My.Resources.Resources.Import_current_view2
        Me.ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem.Name = "ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem"
        Me.ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.ΕισαγωγήΤρέχουσαςΠροβολήςΧάρτηΣτοCadToolStripMenuItem.Text = "Εισαγωγή Τρέχουσας Προβολής Χάρτη Στο Cad"
        'ΚαθαρισμόςΧάρτηToolStripMenuItem
        Me.ΚαθαρισμόςΧάρτηToolStripMenuItem.Image = My.Resources.Resources.view_refresh_52
        Me.ΚαθαρισμόςΧάρτηToolStripMenuItem.Name = "ΚαθαρισμόςΧάρτηToolStripMenuItem"
        Me.ΚαθαρισμόςΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.ΚαθαρισμόςΧάρτηToolStripMenuItem.Text = "Καθαρισμός Χάρτη"
        'ΥψόμετραToolStripMenuItem
        Me.ΥψόμετραToolStripMenuItem.Name = "ΥψόμετραToolStripMenuItem"
        Me.ΥψόμετραToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.ΥψόμετραToolStripMenuItem.Text = "Υποβάθρα"
        'ToolStrip1
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtn_SelectArea, Me.TSBtn_SelectOrio, Me.TSBtn_SelectPoint, Me.TSBtn_ImportMapTiles, Me.TSBtn_ImportCurrentView, Me.TSBtn_ReloadMap, Me.TSBtn_Settings})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1171, 38)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        'TSBtn_SelectArea
        Me.TSBtn_SelectArea.AutoSize = False
        Me.TSBtn_SelectArea.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_SelectArea.Image = My.Resources.Resources.selectArea7
        Me.TSBtn_SelectArea.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_SelectArea.Name = "TSBtn_SelectArea"
        Me.TSBtn_SelectArea.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_SelectArea.ToolTipText = "Επιλογή Περιοχής Στο Cad"
        'TSBtn_SelectOrio
        Me.TSBtn_SelectOrio.AutoSize = False
        Me.TSBtn_SelectOrio.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_SelectOrio.Image = My.Resources.Resources.Polyline
        Me.TSBtn_SelectOrio.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_SelectOrio.Name = "TSBtn_SelectOrio"
        Me.TSBtn_SelectOrio.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_SelectOrio.Text = "Επιλογή Πολυγράμμου Στο Cad"
        Me.TSBtn_SelectOrio.ToolTipText = "Επιλογή Πολυγράμμου Στο Cad"
        'TSBtn_SelectPoint
        Me.TSBtn_SelectPoint.AutoSize = False
        Me.TSBtn_SelectPoint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_SelectPoint.Image = My.Resources.Resources.target_blue
        Me.TSBtn_SelectPoint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_SelectPoint.Name = "TSBtn_SelectPoint"
        Me.TSBtn_SelectPoint.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_SelectPoint.Text = "Επιλογή Σημείου Στο Cad"
        Me.TSBtn_SelectPoint.ToolTipText = "Επιλογή Σημείου Στο Cad"
        'TSBtn_ImportMapTiles
        Me.TSBtn_ImportMapTiles.AutoSize = False
        Me.TSBtn_ImportMapTiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_ImportMapTiles.Image = My.Resources.Resources.Import_map_tiles2
        Me.TSBtn_ImportMapTiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_ImportMapTiles.Name = "TSBtn_ImportMapTiles"
        Me.TSBtn_ImportMapTiles.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_ImportMapTiles.ToolTipText = "Εισαγωγή Φωτομωσαϊκού Στο Cad"
        'TSBtn_ImportCurrentView
        Me.TSBtn_ImportCurrentView.AutoSize = False
        Me.TSBtn_ImportCurrentView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_ImportCurrentView.Image = My.Resources.Resources.Import_current_view2
        Me.TSBtn_ImportCurrentView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_ImportCurrentView.Name = "TSBtn_ImportCurrentView"
        Me.TSBtn_ImportCurrentView.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_ImportCurrentView.ToolTipText = "Εισαγωγή Τρέχουσας Προβολής Χάρτη Στο Cad"
        'TSBtn_ReloadMap
        Me.TSBtn_ReloadMap.AutoSize = False
        Me.TSBtn_ReloadMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_ReloadMap.Image = My.Resources.Resources.view_refresh_52
        Me.TSBtn_ReloadMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_ReloadMap.Name = "TSBtn_ReloadMap"
        Me.TSBtn_ReloadMap.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_ReloadMap.ToolTipText = "Καθαρισμός Χάρτη"
        'TSBtn_Settings
        Me.TSBtn_Settings.AutoSize = False
        Me.TSBtn_Settings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtn_Settings.Image = My.Resources.Resources.settings2
        Me.TSBtn_Settings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtn_Settings.Name = "TSBtn_Settings"
        Me.TSBtn_Settings.Size = New System.Drawing.Size(35, 35)
        Me.TSBtn_Settings.ToolTipText = "Ρυθμίσεις"
        'SplitContainer_GoogleMapViewer
        Me.SplitContainer_GoogleMapViewer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer_GoogleMapViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer_GoogleMapViewer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer_GoogleMapViewer.Location = New System.Drawing.Point(0, 62)
        Me.SplitContainer_GoogleMapViewer.Name = "SplitContainer_GoogleMapViewer"
        'SplitContainer_GoogleMapViewer.Panel1
        Me.SplitContainer_GoogleMapViewer.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer_GoogleMapViewer.Size = New System.Drawing.Size(1171, 589)
        Me.SplitContainer_GoogleMapViewer.SplitterDistance = 250
        Me.SplitContainer_GoogleMapViewer.TabIndex = 3
        'TabControl1
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(246, 585)
        Me.TabControl1.TabIndex = 0
        'TabPage1
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.GroupBox_mapTiles)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(238, 559)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Γενικός Μενού"
        'GroupBox_mapTiles
        Me.GroupBox_mapTiles.Controls.Add(Me.PictureBox_loadingMapTiles)
        Me.GroupBox_mapTiles.Controls.Add(Me.Btn_stopImportingMapTiles)
        Me.GroupBox_mapTiles.Controls.Add(Me.Label_countMapTiles)
        Me.GroupBox_mapTiles.Location = New System.Drawing.Point(6, 441)
        Me.GroupBox_mapTiles.Name = "GroupBox_mapTiles"
        Me.GroupBox_mapTiles.Size = New System.Drawing.Size(222, 85)
        Me.GroupBox_mapTiles.TabIndex = 19
        Me.GroupBox_mapTiles.TabStop = False
        Me.GroupBox_mapTiles.Text = "Φωτομωσαϊκό : Εισαγωγή Στο Cad"
        'PictureBox_loadingMapTiles
        Me.PictureBox_loadingMapTiles.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox_loadingMapTiles.Image = My.Resources.Resources.loading5
        Me.PictureBox_loadingMapTiles.Location = New System.Drawing.Point(191, 19)
        Me.PictureBox_loadingMapTiles.Name = "PictureBox_loadingMapTiles"
        Me.PictureBox_loadingMapTiles.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox_loadingMapTiles.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_loadingMapTiles.TabIndex = 2
        Me.PictureBox_loadingMapTiles.TabStop = False
        'Btn_stopImportingMapTiles
        Me.Btn_stopImportingMapTiles.BackColor = System.Drawing.Color.White
        Me.Btn_stopImportingMapTiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_stopImportingMapTiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Btn_stopImportingMapTiles.Location = New System.Drawing.Point(6, 51)
        Me.Btn_stopImportingMapTiles.Name = "Btn_stopImportingMapTiles"
        Me.Btn_stopImportingMapTiles.Size = New System.Drawing.Size(210, 23)
        Me.Btn_stopImportingMapTiles.TabIndex = 1
        Me.Btn_stopImportingMapTiles.Text = "Διακοπή Εισαγωγής Φωτομωσαϊκού"
        Me.Btn_stopImportingMapTiles.UseVisualStyleBackColor = False
        'Label_countMapTiles
        Me.Label_countMapTiles.AutoSize = True
        Me.Label_countMapTiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label_countMapTiles.Location = New System.Drawing.Point(5, 21)
        Me.Label_countMapTiles.Name = "Label_countMapTiles"
        Me.Label_countMapTiles.Size = New System.Drawing.Size(65, 13)
        Me.Label_countMapTiles.TabIndex = 0
        Me.Label_countMapTiles.Text = "Εισήχθησαν:"
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.CBoxMapType)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 60)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Χάρτης"
        'CBoxMapType
        Me.CBoxMapType.FormattingEnabled = True
        Me.CBoxMapType.Items.AddRange(New Object() {"Δημόσιου Κτήματος", "Πολιτικός", "Δορυφορικός", "Ατομικού Κτήματος"})
        Me.CBoxMapType.Location = New System.Drawing.Point(35, 25)
        Me.CBoxMapType.Name = "CBoxMapType"
        Me.CBoxMapType.Size = New System.Drawing.Size(145, 21)
        Me.CBoxMapType.TabIndex = 1
        Me.CBoxMapType.Text = "Επιλέξτε τύπο χάρτη"
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.Button1)
        Me.GroupBox3.Controls.Add(Me.CheckBox_Hide_Point_Marker)
        Me.GroupBox3.Controls.Add(Me.CheckBox_Hide_Rectangle)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 328)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(218, 98)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Εργαλεία"
        'Button1
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(22, 67)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(171, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Έλεγχος Εργαλείων Ορισμού"
        Me.Button1.UseVisualStyleBackColor = False
        'CheckBox_Hide_Point_Marker
        Me.CheckBox_Hide_Point_Marker.AutoSize = True
        Me.CheckBox_Hide_Point_Marker.Location = New System.Drawing.Point(22, 19)
        Me.CheckBox_Hide_Point_Marker.Name = "CheckBox_Hide_Point_Marker"
        Me.CheckBox_Hide_Point_Marker.Size = New System.Drawing.Size(119, 17)
        Me.CheckBox_Hide_Point_Marker.TabIndex = 4
        Me.CheckBox_Hide_Point_Marker.Text = "Απόκρυψη Δείκτη "
        Me.CheckBox_Hide_Point_Marker.UseVisualStyleBackColor = True
        'CheckBox_Hide_Rectangle
        Me.CheckBox_Hide_Rectangle.AutoSize = True
        Me.CheckBox_Hide_Rectangle.Location = New System.Drawing.Point(22, 42)
        Me.CheckBox_Hide_Rectangle.Name = "CheckBox_Hide_Rectangle"
        Me.CheckBox_Hide_Rectangle.Size = New System.Drawing.Size(122, 17)
        Me.CheckBox_Hide_Rectangle.TabIndex = 5
        Me.CheckBox_Hide_Rectangle.Text = "Απόκρυψη Παραλ/μου"
        Me.CheckBox_Hide_Rectangle.UseVisualStyleBackColor = True
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.Button_Geodetic_Coords_Go)
        Me.GroupBox2.Controls.Add(Me.TextBox_Lat)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TextBox_Lng)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 207)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(216, 105)
        Me.GroupBox2.TabIndex = 15
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Δέλτα Γεωδαιτικών Συντεταγμένων"
        'Button_Geodetic_Coords_Go
        Me.Button_Geodetic_Coords_Go.BackColor = System.Drawing.Color.White
        Me.Button_Geodetic_Coords_Go.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Geodetic_Coords_Go.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Geodetic_Coords_Go.Location = New System.Drawing.Point(68, 72)
        Me.Button_Geodetic_Coords_Go.Name = "Button_Geodetic_Coords_Go"
        Me.Button_Geodetic_Coords_Go.Size = New System.Drawing.Size(75, 25)
        Me.Button_Geodetic_Coords_Go.TabIndex = 4
        Me.Button_Geodetic_Coords_Go.Text = "Μετάβαση"
        Me.Button_Geodetic_Coords_Go.UseVisualStyleBackColor = False
        'TextBox_Lat
        Me.TextBox_Lat.Location = New System.Drawing.Point(35, 47)
        Me.TextBox_Lat.Name = "TextBox_Lat"
        Me.TextBox_Lat.Size = New System.Drawing.Size(145, 20)
        Me.TextBox_Lat.TabIndex = 3
        Me.TextBox_Lat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 51)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(25, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Φ : "
        'TextBox_Lng
        Me.TextBox_Lng.Location = New System.Drawing.Point(35, 19)
        Me.TextBox_Lng.Name = "TextBox_Lng"
        Me.TextBox_Lng.Size = New System.Drawing.Size(145, 20)
        Me.TextBox_Lng.TabIndex = 1
        Me.TextBox_Lng.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "L : "
        'GroupBox8
        Me.GroupBox8.Controls.Add(Me.Button_Cartesians_Coords_Go)
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Controls.Add(Me.TextBox_X_Coord)
        Me.GroupBox8.Controls.Add(Me.TextBox_Y_Coord)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 86)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(216, 105)
        Me.GroupBox8.TabIndex = 16
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Δέλτα Καρτεσιανών Συντεταγμένων"
        'Button_Cartesians_Coords_Go
        Me.Button_Cartesians_Coords_Go.BackColor = System.Drawing.Color.White
        Me.Button_Cartesians_Coords_Go.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Cartesians_Coords_Go.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cartesians_Coords_Go.Location = New System.Drawing.Point(70, 72)
        Me.Button_Cartesians_Coords_Go.Name = "Button_Cartesians_Coords_Go"
        Me.Button_Cartesians_Coords_Go.Size = New System.Drawing.Size(75, 25)
        Me.Button_Cartesians_Coords_Go.TabIndex = 9
        Me.Button_Cartesians_Coords_Go.Text = "Μετάβαση"
        Me.Button_Cartesians_Coords_Go.UseVisualStyleBackColor = False
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "X :"
        'TextBox_X_Coord
        Me.TextBox_X_Coord.Location = New System.Drawing.Point(37, 18)
        Me.TextBox_X_Coord.Name = "TextBox_X_Coord"
        Me.TextBox_X_Coord.Size = New System.Drawing.Size(145, 20)
        Me.TextBox_X_Coord.TabIndex = 6
        Me.TextBox_X_Coord.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'TextBox_Y_Coord
        Me.TextBox_Y_Coord.Location = New System.Drawing.Point(37, 46)
        Me.TextBox_Y_Coord.Name = "TextBox_Y_Coord"
        Me.TextBox_Y_Coord.Size = New System.Drawing.Size(145, 20)
        Me.TextBox_Y_Coord.TabIndex = 8
        Me.TextBox_Y_Coord.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Y :"
        'TabPage2
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(238, 559)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Υποβάθρα"
        'LabelMapTilesCount
        Me.LabelMapTilesCount.AutoSize = True
        Me.LabelMapTilesCount.BackColor = System.Drawing.Color.Transparent
        Me.LabelMapTilesCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelMapTilesCount.Location = New System.Drawing.Point(269, 37)
        Me.LabelMapTilesCount.Name = "LabelMapTilesCount"
        Me.LabelMapTilesCount.Size = New System.Drawing.Size(192, 13)
        Me.LabelMapTilesCount.TabIndex = 20
        Me.LabelMapTilesCount.Text = "Προς Εισαγωγή Φωτομωσ.Πλακιδίων :"
        'TimerCalcMapTiles
        Me.TimerCalcMapTiles.Interval = 2000
        'LabelFotomosaiko
        Me.LabelFotomosaiko.AutoSize = True
        Me.LabelFotomosaiko.BackColor = System.Drawing.Color.Transparent
        Me.LabelFotomosaiko.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.LabelFotomosaiko.ForeColor = System.Drawing.Color.Red
        Me.LabelFotomosaiko.Location = New System.Drawing.Point(480, 37)
        Me.LabelFotomosaiko.Name = "LabelFotomosaiko"
        Me.LabelFotomosaiko.Size = New System.Drawing.Size(19, 13)
        Me.LabelFotomosaiko.TabIndex = 21
        Me.LabelFotomosaiko.Text = "..."
        'TimerSelectArea
        Me.TimerSelectArea.Interval = 500
        'Timer_GoToPoint_ID
        Me.Timer_GoToPoint_ID.Interval = 1000
        'Timer_GoToPolyline
        Me.Timer_GoToPolyline.Interval = 1000
        'ΕπιλογήPolylineΣτοCadToolStripMenuItem
        Me.ΕπιλογήPolylineΣτοCadToolStripMenuItem.Image = My.Resources.Resources.Polyline
        Me.ΕπιλογήPolylineΣτοCadToolStripMenuItem.Name = "ΕπιλογήPolylineΣτοCadToolStripMenuItem"
        Me.ΕπιλογήPolylineΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.ΕπιλογήPolylineΣτοCadToolStripMenuItem.Text = "Επιλογή Οριζοντίου Στο Cad"
        'ΕπιλογήΣημείουΣτοCadToolStripMenuItem
        Me.ΕπιλογήΣημείουΣτοCadToolStripMenuItem.Image = My.Resources.Resources.target_blue
        Me.ΕπιλογήΣημείουΣτοCadToolStripMenuItem.Name = "ΕπιλογήΣημείουΣτοCadToolStripMenuItem"
        Me.ΕπιλογήΣημείουΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(329, 22)
        Me.ΕπιλογήΣημείουΣτοCadToolStripMenuItem.Text = "Επιλογή Σημείου Στο Cad"
        'Form_GoogleMap_2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1171, 651)
        Me.Controls.Add(Me.LabelFotomosaiko)
        Me.Controls.Add(Me.LabelMapTilesCount)
        Me.Controls.Add(Me.SplitContainer_GoogleMapViewer)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form_GoogleMap_2"
        Me.ShowIcon = False
        Me.Text = "Υποβάθρα"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer_GoogleMapViewer.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer_GoogleMapViewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer_GoogleMapViewer.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox_mapTiles.ResumeLayout(False)
        Me.GroupBox_mapTiles.PerformLayout()
        CType(Me.PictureBox_loadingMapTiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
