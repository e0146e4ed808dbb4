Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ΣημείαToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήΣημείωνToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕξαγωγήΣημείωνToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήPolylineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΛίσταΣημείωνΣχεδίουToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerΣημείωνToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣχεδίασηΚαννάβουToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ΠληροφορίεςΣημείουPointIDToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΚτηματολόγιοToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑπόΑρχείοJsonToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑπόΚΑΕΚToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήLayersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΈλενχToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΠροβολήΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TESTGOOGLEMAPSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΠροβολήΧάρτηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΚτηματολόγιοwmsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΚτηματολόγιοwebToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΠροβολήΧάρτηToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΔασικόςΧάρτηςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΘέασηΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΛίσταTextΣχεδίουToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΓραμμέςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpKmlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕισαγωγήΠίνακαToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΔιαστασιολόγησηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΓεωαναφοράΕικόναςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerManagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣχεδίασηMultiLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DroneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MRKΕΓΣΑToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ΕπιλογήΣημείωνToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήBreaklineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιλογήΟριογραμμήςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΙσοϋψείςToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΣημείωνToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕπιφάνειαςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΧωματισμοίToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΜηκοτομήToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ΠληροφορίεςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΟδηγίεςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΕωεργοποίησηToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ΡυθμίσειςToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ToolStripDropDownButton3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(3, 5, 10, 5)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(299, 53)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΣημείαToolStripMenuItem1, Me.ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1, Me.ΣχεδίασηΚαννάβουToolStripMenuItem1})
        Me.ToolStripButton1.Enabled = False
        Me.ToolStripButton1.Image = My.Resources.Resources.d1
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Margin = New System.Windows.Forms.Padding(10, 1, 10, 2)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Padding = New System.Windows.Forms.Padding(10, 0, 25, 0)
        Me.ToolStripButton1.Size = New System.Drawing.Size(50, 40)
        Me.ToolStripButton1.Text = "D2"
        Me.ToolStripButton1.ToolTipText = "Εισαγωγή-Εξαγωγή ΔΕΔΟΜΕΝΩΝ"
        '
        'ΣημείαToolStripMenuItem1
        '
        Me.ΣημείαToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΕισαγωγήΣημείωνToolStripMenuItem1, Me.ΕξαγωγήΣημείωνToolStripMenuItem1, Me.ΛίσταΣημείωνΣχεδίουToolStripMenuItem, Me.ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem, Me.LayerΣημείωνToolStripMenuItem})
        Me.ΣημείαToolStripMenuItem1.Name = "ΣημείαToolStripMenuItem1"
        Me.ΣημείαToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.ΣημείαToolStripMenuItem1.Text = "Σημεία"
        '
        'ΕισαγωγήΣημείωνToolStripMenuItem1
        '
        Me.ΕισαγωγήΣημείωνToolStripMenuItem1.Name = "ΕισαγωγήΣημείωνToolStripMenuItem1"
        Me.ΕισαγωγήΣημείωνToolStripMenuItem1.Size = New System.Drawing.Size(301, 22)
        Me.ΕισαγωγήΣημείωνToolStripMenuItem1.Text = "Εισαγωγή Σημείων από ΕΓΣΑ'87 Αρχείο με Σημεία"
        '
        'ΕξαγωγήΣημείωνToolStripMenuItem1
        '
        Me.ΕξαγωγήΣημείωνToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4, Me.ΕπιλογήPolylineToolStripMenuItem})
        Me.ΕξαγωγήΣημείωνToolStripMenuItem1.Name = "ΕξαγωγήΣημείωνToolStripMenuItem1"
        Me.ΕξαγωγήΣημείωνToolStripMenuItem1.Size = New System.Drawing.Size(301, 22)
        Me.ΕξαγωγήΣημείωνToolStripMenuItem1.Text = "Εξαγωγή Σημείων σε ΕΓΣΑ'87 Αρχείου με Σημεία"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(178, 22)
        Me.ToolStripMenuItem4.Text = "Με Επιλογή Σημείων"
        '
        'ΕπιλογήPolylineToolStripMenuItem
        '
        Me.ΕπιλογήPolylineToolStripMenuItem.Name = "ΕπιλογήPolylineToolStripMenuItem"
        Me.ΕπιλογήPolylineToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.ΕπιλογήPolylineToolStripMenuItem.Text = "Με Επιλογή Polyline"
        '
        'ΛίσταΣημείωνΣχεδίουToolStripMenuItem
        '
        Me.ΛίσταΣημείωνΣχεδίουToolStripMenuItem.Name = "ΛίσταΣημείωνΣχεδίουToolStripMenuItem"
        Me.ΛίσταΣημείωνΣχεδίουToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ΛίσταΣημείωνΣχεδίουToolStripMenuItem.Text = "Λίστα Σημείων Σχεδίου"
        '
        'ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem
        '
        Me.ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem.Name = "ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem"
        Me.ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem.Text = "Αλλαγή Ύψους Text Σημείων"
        '
        'LayerΣημείωνToolStripMenuItem
        '
        Me.LayerΣημείωνToolStripMenuItem.Name = "LayerΣημείωνToolStripMenuItem"
        Me.LayerΣημείωνToolStripMenuItem.Size = New System.Drawing.Size(301, 22)
        Me.LayerΣημείωνToolStripMenuItem.Text = "Layer Σημείων"
        '
        'ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1
        '
        Me.ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1.Name = "ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1"
        Me.ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1.Text = "Στοιχεία Ιδιοκτησίας"
        '
        'ΣχεδίασηΚαννάβουToolStripMenuItem1
        '
        Me.ΣχεδίασηΚαννάβουToolStripMenuItem1.Name = "ΣχεδίασηΚαννάβουToolStripMenuItem1"
        Me.ΣχεδίασηΚαννάβουToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.ΣχεδίασηΚαννάβουToolStripMenuItem1.Text = "Σχεδίαση Καννάβου"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.AutoSize = False
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΠληροφορίεςΣημείουPointIDToolStripMenuItem1, Me.ΚτηματολόγιοToolStripMenuItem, Me.ΠροβολήΧάρτηToolStripMenuItem, Me.TextToolStripMenuItem, Me.ΓραμμέςToolStripMenuItem, Me.HelpKmlToolStripMenuItem, Me.ΕισαγωγήΠίνακαToolStripMenuItem, Me.ΔιαστασιολόγησηToolStripMenuItem, Me.ΓεωαναφοράΕικόναςToolStripMenuItem, Me.LayerManagerToolStripMenuItem, Me.AddOnToolStripMenuItem, Me.DroneToolStripMenuItem})
        Me.ToolStripDropDownButton1.Enabled = False
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.layers2
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Margin = New System.Windows.Forms.Padding(10, 1, 10, 2)
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(50, 40)
        Me.ToolStripDropDownButton1.Text = "D0"
        Me.ToolStripDropDownButton1.ToolTipText = "Βοήθεια και Διαχείριση Layer"
        '
        'ΠληροφορίεςΣημείουPointIDToolStripMenuItem1
        '
        Me.ΠληροφορίεςΣημείουPointIDToolStripMenuItem1.Name = "ΠληροφορίεςΣημείουPointIDToolStripMenuItem1"
        Me.ΠληροφορίεςΣημείουPointIDToolStripMenuItem1.Size = New System.Drawing.Size(322, 22)
        Me.ΠληροφορίεςΣημείουPointIDToolStripMenuItem1.Text = "Πληροφορίες Σημείου(PointID)"
        '
        'ΚτηματολόγιοToolStripMenuItem
        '
        Me.ΚτηματολόγιοToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem, Me.ΕισαγωγήLayersToolStripMenuItem, Me.ΈλενχToolStripMenuItem, Me.ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem, Me.ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem})
        Me.ΚτηματολόγιοToolStripMenuItem.Name = "ΚτηματολόγιοToolStripMenuItem"
        Me.ΚτηματολόγιοToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ΚτηματολόγιοToolStripMenuItem.Text = "Κτηματολόγιο"
        '
        'ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem
        '
        Me.ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem, Me.ΑπόΑρχείοJsonToolStripMenuItem, Me.ΑπόΚΑΕΚToolStripMenuItem})
        Me.ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem.Name = "ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem"
        Me.ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem.Size = New System.Drawing.Size(403, 22)
        Me.ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem.Text = "Εισαγωγή Ορίων Γεωτεμαχίων Κτηματολογίου στο Cad"
        '
        'ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem
        '
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Name = "ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem"
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem.Text = "Επιλογή Περιοχής στο Cad"
        '
        'ΑπόΑρχείοJsonToolStripMenuItem
        '
        Me.ΑπόΑρχείοJsonToolStripMenuItem.Name = "ΑπόΑρχείοJsonToolStripMenuItem"
        Me.ΑπόΑρχείοJsonToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ΑπόΑρχείοJsonToolStripMenuItem.Text = "Από ΚΗΔΟΔΕΔΟΜΕΝΑ"
        '
        'ΑπόΚΑΕΚToolStripMenuItem
        '
        Me.ΑπόΚΑΕΚToolStripMenuItem.Name = "ΑπόΚΑΕΚToolStripMenuItem"
        Me.ΑπόΚΑΕΚToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ΑπόΚΑΕΚToolStripMenuItem.Text = "Από ΚΑΕΚ"
        '
        'ΕισαγωγήLayersToolStripMenuItem
        '
        Me.ΕισαγωγήLayersToolStripMenuItem.Name = "ΕισαγωγήLayersToolStripMenuItem"
        Me.ΕισαγωγήLayersToolStripMenuItem.Size = New System.Drawing.Size(403, 22)
        Me.ΕισαγωγήLayersToolStripMenuItem.Text = "Δημιουργία Layers Κτηματολογίου στο Cad"
        '
        'ΈλενχToolStripMenuItem
        '
        Me.ΈλενχToolStripMenuItem.Name = "ΈλενχToolStripMenuItem"
        Me.ΈλενχToolStripMenuItem.Size = New System.Drawing.Size(403, 22)
        Me.ΈλενχToolStripMenuItem.Text = "Έλενχος Εισαγωγής Κτηματολογίου στο Cad"
        '
        'ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem
        '
        Me.ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem.Name = "ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem"
        Me.ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem.Size = New System.Drawing.Size(403, 22)
        Me.ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem.Text = "Αποδεκτή Απόκλιση Εμβαδούς Κτηματολόγιο"
        '
        'ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem
        '
        Me.ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem.Name = "ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem"
        Me.ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem.Size = New System.Drawing.Size(403, 22)
        Me.ΔημιουργείαZIPΑρχείουΓιαΚΗΔToolStripMenuItem.Text = "Δημιουργία .zip Αρχείου για το ΚΗΔ"
        '
        'ΠροβολήΧάρτηToolStripMenuItem
        '
        Me.ΠροβολήΧάρτηToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TESTGOOGLEMAPSToolStripMenuItem, Me.ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem, Me.ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1, Me.ΔασικόςΧάρτηςToolStripMenuItem, Me.ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem})
        Me.ΠροβολήΧάρτηToolStripMenuItem.Name = "ΠροβολήΧάρτηToolStripMenuItem"
        Me.ΠροβολήΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ΠροβολήΧάρτηToolStripMenuItem.Text = "Χάρτης Ιστού"
        '
        'TESTGOOGLEMAPSToolStripMenuItem
        '
        Me.TESTGOOGLEMAPSToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΠροβολήΧάρτηToolStripMenuItem1, Me.ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2, Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem, Me.ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem})
        Me.TESTGOOGLEMAPSToolStripMenuItem.Name = "TESTGOOGLEMAPSToolStripMenuItem"
        Me.TESTGOOGLEMAPSToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.TESTGOOGLEMAPSToolStripMenuItem.Text = "Κτηματολόγιο Ιστού"
        '
        'ΠροβολήΧάρτηToolStripMenuItem1
        '
        Me.ΠροβολήΧάρτηToolStripMenuItem1.Name = "ΠροβολήΧάρτηToolStripMenuItem1"
        Me.ΠροβολήΧάρτηToolStripMenuItem1.Size = New System.Drawing.Size(346, 22)
        Me.ΠροβολήΧάρτηToolStripMenuItem1.Text = "Προβολή Χάρτη"
        '
        'ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2
        '
        Me.ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2.Name = "ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2"
        Me.ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2.Size = New System.Drawing.Size(346, 22)
        Me.ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2.Text = "Επιλογή Σημείου στο Cad και Θέαση στο Χάρτη"
        '
        'ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Περιοχής στο Cad και Θέαση στο Χάρτη"
        '
        'ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(346, 22)
        Me.ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Περιοχής και Προβολή στο Χάρτη"
        '
        'ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem
        '
        Me.ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem, Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem, Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem, Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem, Me.ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem})
        Me.ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem.Name = "ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem"
        Me.ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem.Text = "Κτηματολόγιο Wms/Wmts/xyz"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Σημείου στο CAD και Θέαση στο Χάρτη"
        '
        'ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Περιοχής στο CAD και Θέαση στο Χάρτη"
        '
        'ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Περιοχής στο Cad και Προβολή στο Χάρτη"
        '
        'ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem
        '
        Me.ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΚτηματολόγιοwmsToolStripMenuItem, Me.ΚτηματολόγιοwebToolStripMenuItem})
        Me.ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem.Name = "ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem"
        Me.ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem.Text = "Εισαγωγή Χάρτη Στο Cad"
        '
        'ΚτηματολόγιοwmsToolStripMenuItem
        '
        Me.ΚτηματολόγιοwmsToolStripMenuItem.Name = "ΚτηματολόγιοwmsToolStripMenuItem"
        Me.ΚτηματολόγιοwmsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ΚτηματολόγιοwmsToolStripMenuItem.Text = "Κτηματολόγιο wms"
        '
        'ΚτηματολόγιοwebToolStripMenuItem
        '
        Me.ΚτηματολόγιοwebToolStripMenuItem.Name = "ΚτηματολόγιοwebToolStripMenuItem"
        Me.ΚτηματολόγιοwebToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ΚτηματολόγιοwebToolStripMenuItem.Text = "Κτηματολόγιο web"
        '
        'ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1
        '
        Me.ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΠροβολήΧάρτηToolStripMenuItem2, Me.ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem, Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1, Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1})
        Me.ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1.Name = "ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1"
        Me.ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1.Size = New System.Drawing.Size(337, 22)
        Me.ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1.Text = "Δασικός Χάρτης Ανάρτηση"
        '
        'ΠροβολήΧάρτηToolStripMenuItem2
        '
        Me.ΠροβολήΧάρτηToolStripMenuItem2.Name = "ΠροβολήΧάρτηToolStripMenuItem2"
        Me.ΠροβολήΧάρτηToolStripMenuItem2.Size = New System.Drawing.Size(362, 22)
        Me.ΠροβολήΧάρτηToolStripMenuItem2.Text = "Προβολή Χάρτη"
        '
        'ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Σημείου στο Cad και Προβολή στο Χάρτη"
        '
        'ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1
        '
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Name = "ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1"
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Text = "Επιλογή Περιοχής στο Cad και Προβολή στο Χάρτη"
        '
        'ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1
        '
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Name = "ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1"
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1.Text = "Επιλογή Περιοχής στο Cad και Προβολή στο Χάρτη"
        '
        'ΔασικόςΧάρτηςToolStripMenuItem
        '
        Me.ΔασικόςΧάρτηςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΘέασηΧάρτηToolStripMenuItem, Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1, Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1, Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem, Me.ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1})
        Me.ΔασικόςΧάρτηςToolStripMenuItem.Name = "ΔασικόςΧάρτηςToolStripMenuItem"
        Me.ΔασικόςΧάρτηςToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.ΔασικόςΧάρτηςToolStripMenuItem.Text = "Δασικός Χάρτης"
        '
        'ΘέασηΧάρτηToolStripMenuItem
        '
        Me.ΘέασηΧάρτηToolStripMenuItem.Name = "ΘέασηΧάρτηToolStripMenuItem"
        Me.ΘέασηΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΘέασηΧάρτηToolStripMenuItem.Text = "Θέαση Χάρτη"
        '
        'ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1
        '
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Name = "ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1"
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Text = "Επιλογή Σημείου στο CAD και Θέαση στο Χάρτη"
        '
        'ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1
        '
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Name = "ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1"
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1.Text = "Επιλογή Πολυγώνου στο CAD και Θέαση στο Χάρτη"
        '
        'ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem
        '
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Name = "ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem"
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Size = New System.Drawing.Size(362, 22)
        Me.ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem.Text = "Επιλογή Περιοχής στο Cad και Προβολή στο Χάρτη"
        '
        'ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1
        '
        Me.ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1.Name = "ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1"
        Me.ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1.Size = New System.Drawing.Size(362, 22)
        Me.ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1.Text = "Εισαγωγή Shapefile shp Δασικού Χάρτη"
        '
        'TextToolStripMenuItem
        '
        Me.TextToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΕισαγωγήTextToolStripMenuItem, Me.ΛίσταTextΣχεδίουToolStripMenuItem1, Me.ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1})
        Me.TextToolStripMenuItem.Name = "TextToolStripMenuItem"
        Me.TextToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.TextToolStripMenuItem.Text = "Text"
        '
        'ΕισαγωγήTextToolStripMenuItem
        '
        Me.ΕισαγωγήTextToolStripMenuItem.Name = "ΕισαγωγήTextToolStripMenuItem"
        Me.ΕισαγωγήTextToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.ΕισαγωγήTextToolStripMenuItem.Text = "Εισαγωγή Text"
        '
        'ΛίσταTextΣχεδίουToolStripMenuItem1
        '
        Me.ΛίσταTextΣχεδίουToolStripMenuItem1.Name = "ΛίσταTextΣχεδίουToolStripMenuItem1"
        Me.ΛίσταTextΣχεδίουToolStripMenuItem1.Size = New System.Drawing.Size(216, 22)
        Me.ΛίσταTextΣχεδίουToolStripMenuItem1.Text = "Λίστα Text Σχεδίου"
        '
        'ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1
        '
        Me.ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1.Name = "ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1"
        Me.ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1.Size = New System.Drawing.Size(216, 22)
        Me.ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1.Text = "Δηλώσεις-Όροι Δόμησης"
        '
        'ΓραμμέςToolStripMenuItem
        '
        Me.ΓραμμέςToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem, Me.ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem, Me.ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem})
        Me.ΓραμμέςToolStripMenuItem.Name = "ΓραμμέςToolStripMenuItem"
        Me.ΓραμμέςToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ΓραμμέςToolStripMenuItem.Text = "Γραμμές"
        '
        'ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem
        '
        Me.ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem.Name = "ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem"
        Me.ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem.Text = "Σχεδίαση Γραμμής Από Σημεία"
        '
        'ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem
        '
        Me.ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem.Name = "ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem"
        Me.ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem.Text = "Εξαγωγή Συντεταγμένων Κορυφών Γραμμής"
        '
        'ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem
        '
        Me.ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem.Name = "ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem"
        Me.ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem.Text = "Σχεδίαση Συμμετρικής Γραμμής"
        '
        'HelpKmlToolStripMenuItem
        '
        Me.HelpKmlToolStripMenuItem.Name = "HelpKmlToolStripMenuItem"
        Me.HelpKmlToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.HelpKmlToolStripMenuItem.Text = "Help-Kml"
        '
        'ΕισαγωγήΠίνακαToolStripMenuItem
        '
        Me.ΕισαγωγήΠίνακαToolStripMenuItem.Name = "ΕισαγωγήΠίνακαToolStripMenuItem"
        Me.ΕισαγωγήΠίνακαToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ΕισαγωγήΠίνακαToolStripMenuItem.Text = "Εισαγωγή Πίνακα"
        '
        'ΔιαστασιολόγησηToolStripMenuItem
        '
        Me.ΔιαστασιολόγησηToolStripMenuItem.Name = "ΔιαστασιολόγησηToolStripMenuItem"
        Me.ΔιαστασιολόγησηToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ΔιαστασιολόγησηToolStripMenuItem.Text = "Διαστασιολόγηση"
        '
        'ΓεωαναφοράΕικόναςToolStripMenuItem
        '
        Me.ΓεωαναφοράΕικόναςToolStripMenuItem.Name = "ΓεωαναφοράΕικόναςToolStripMenuItem"
        Me.ΓεωαναφοράΕικόναςToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.ΓεωαναφοράΕικόναςToolStripMenuItem.Text = "Γεωαναφορά Εικόνας"
        '
        'LayerManagerToolStripMenuItem
        '
        Me.LayerManagerToolStripMenuItem.Name = "LayerManagerToolStripMenuItem"
        Me.LayerManagerToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.LayerManagerToolStripMenuItem.Text = "Layer Manager"
        '
        'AddOnToolStripMenuItem
        '
        Me.AddOnToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem, Me.ToolStripMenuItem2, Me.ΣχεδίασηMultiLineToolStripMenuItem})
        Me.AddOnToolStripMenuItem.Name = "AddOnToolStripMenuItem"
        Me.AddOnToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.AddOnToolStripMenuItem.Text = "Add On"
        '
        'ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem
        '
        Me.ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem.Name = "ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem"
        Me.ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem.Text = "Δημιουργία Dxf Για Το Κτηματολόγιο"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(278, 22)
        Me.ToolStripMenuItem2.Text = "Σχεδίαση Τομής"
        '
        'ΣχεδίασηMultiLineToolStripMenuItem
        '
        Me.ΣχεδίασηMultiLineToolStripMenuItem.Name = "ΣχεδίασηMultiLineToolStripMenuItem"
        Me.ΣχεδίασηMultiLineToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΣχεδίασηMultiLineToolStripMenuItem.Text = "Σχεδίαση MultiText"
        '
        'DroneToolStripMenuItem
        '
        Me.DroneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MRKΕΓΣΑToolStripMenuItem})
        Me.DroneToolStripMenuItem.Name = "DroneToolStripMenuItem"
        Me.DroneToolStripMenuItem.Size = New System.Drawing.Size(322, 22)
        Me.DroneToolStripMenuItem.Text = "Drone"
        '
        'MRKΕΓΣΑToolStripMenuItem
        '
        Me.MRKΕΓΣΑToolStripMenuItem.Name = "MRKΕΓΣΑToolStripMenuItem"
        Me.MRKΕΓΣΑToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.MRKΕΓΣΑToolStripMenuItem.Text = "ΕΓΣΑ87-GRS"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.AutoSize = False
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΕπιλογήΣημείωνToolStripMenuItem, Me.ΕπιλογήBreaklineToolStripMenuItem, Me.ΕπιλογήΟριογραμμήςToolStripMenuItem, Me.ToolStripMenuItem3, Me.ΙσοϋψείςToolStripMenuItem1, Me.ΧωματισμοίToolStripMenuItem, Me.ΜηκοτομήToolStripMenuItem})
        Me.ToolStripDropDownButton2.Enabled = False
        Me.ToolStripDropDownButton2.Image = My.Resources.Resources.peaks2
        Me.ToolStripDropDownButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Margin = New System.Windows.Forms.Padding(10, 1, 10, 2)
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(50, 40)
        Me.ToolStripDropDownButton2.Text = "D1"
        Me.ToolStripDropDownButton2.ToolTipText = "Γεωμετρία Εδάφους"
        '
        'ΕπιλογήΣημείωνToolStripMenuItem
        '
        Me.ΕπιλογήΣημείωνToolStripMenuItem.Name = "ΕπιλογήΣημείωνToolStripMenuItem"
        Me.ΕπιλογήΣημείωνToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΕπιλογήΣημείωνToolStripMenuItem.Text = "Επιλογή Σημείων"
        '
        'ΕπιλογήBreaklineToolStripMenuItem
        '
        Me.ΕπιλογήBreaklineToolStripMenuItem.Name = "ΕπιλογήBreaklineToolStripMenuItem"
        Me.ΕπιλογήBreaklineToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΕπιλογήBreaklineToolStripMenuItem.Text = "Επιλογή Breakline"
        '
        'ΕπιλογήΟριογραμμήςToolStripMenuItem
        '
        Me.ΕπιλογήΟριογραμμήςToolStripMenuItem.Name = "ΕπιλογήΟριογραμμήςToolStripMenuItem"
        Me.ΕπιλογήΟριογραμμήςToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΕπιλογήΟριογραμμήςToolStripMenuItem.Text = "Επιλογή Ορογραμμής"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(278, 22)
        Me.ToolStripMenuItem3.Text = "Πρόγραμμα Αποτύπωσης Ορογραμμής"
        '
        'ΙσοϋψείςToolStripMenuItem1
        '
        Me.ΙσοϋψείςToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem, Me.ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1})
        Me.ΙσοϋψείςToolStripMenuItem1.Name = "ΙσοϋψείςToolStripMenuItem1"
        Me.ΙσοϋψείςToolStripMenuItem1.Size = New System.Drawing.Size(278, 22)
        Me.ΙσοϋψείςToolStripMenuItem1.Text = "Ισοϋψείς"
        '
        'ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem
        '
        Me.ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΣημείωνToolStripMenuItem, Me.ΕπιφάνειαςToolStripMenuItem})
        Me.ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem.Name = "ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem"
        Me.ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem.Text = "Σχεδίαση Ισοϋψών Με Επιλογή"
        '
        'ΣημείωνToolStripMenuItem
        '
        Me.ΣημείωνToolStripMenuItem.Name = "ΣημείωνToolStripMenuItem"
        Me.ΣημείωνToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.ΣημείωνToolStripMenuItem.Text = "Σημείων"
        '
        'ΕπιφάνειαςToolStripMenuItem
        '
        Me.ΕπιφάνειαςToolStripMenuItem.Name = "ΕπιφάνειαςToolStripMenuItem"
        Me.ΕπιφάνειαςToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.ΕπιφάνειαςToolStripMenuItem.Text = "Επιφάνειας"
        '
        'ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1
        '
        Me.ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1.Name = "ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1"
        Me.ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1.Size = New System.Drawing.Size(249, 22)
        Me.ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1.Text = "Αναγραφή Υψομέτρου Ισοϋψών"
        '
        'ΧωματισμοίToolStripMenuItem
        '
        Me.ΧωματισμοίToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem, Me.ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem})
        Me.ΧωματισμοίToolStripMenuItem.Name = "ΧωματισμοίToolStripMenuItem"
        Me.ΧωματισμοίToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΧωματισμοίToolStripMenuItem.Text = "Χωματισμοί"
        '
        'ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem
        '
        Me.ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem.Name = "ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem"
        Me.ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem.Text = "Χωματισμοί Διατομών (Cross Sections)"
        '
        'ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem
        '
        Me.ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem.Name = "ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem"
        Me.ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem.Text = "Χωματισμοί Επιφανειών (TIN Surface to Surface)"
        '
        'ΜηκοτομήToolStripMenuItem
        '
        Me.ΜηκοτομήToolStripMenuItem.Name = "ΜηκοτομήToolStripMenuItem"
        Me.ΜηκοτομήToolStripMenuItem.Size = New System.Drawing.Size(278, 22)
        Me.ΜηκοτομήToolStripMenuItem.Text = "Μηκοτομή"
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.AutoSize = False
        Me.ToolStripDropDownButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ΠληροφορίεςToolStripMenuItem, Me.ΟδηγίεςToolStripMenuItem, Me.VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem, Me.ΕωεργοποίησηToolStripMenuItem, Me.ΡυθμίσειςToolStripMenuItem})
        Me.ToolStripDropDownButton3.Image = My.Resources.Resources.help_about_3
        Me.ToolStripDropDownButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton3.Margin = New System.Windows.Forms.Padding(10, 1, 10, 2)
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        Me.ToolStripDropDownButton3.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.ToolStripDropDownButton3.Size = New System.Drawing.Size(50, 40)
        Me.ToolStripDropDownButton3.Text = "D3"
        Me.ToolStripDropDownButton3.ToolTipText = "Βοήθεια"
        '
        'ΠληροφορίεςToolStripMenuItem
        '
        Me.ΠληροφορίεςToolStripMenuItem.Name = "ΠληροφορίεςToolStripMenuItem"
        Me.ΠληροφορίεςToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.ΠληροφορίεςToolStripMenuItem.Text = "Πληροφορίες"
        '
        'ΟδηγίεςToolStripMenuItem
        '
        Me.ΟδηγίεςToolStripMenuItem.Name = "ΟδηγίεςToolStripMenuItem"
        Me.ΟδηγίεςToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.ΟδηγίεςToolStripMenuItem.Text = "Οδηγίες"
        '
        'VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem
        '
        Me.VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem.Name = "VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem"
        Me.VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem.Text = "Video Παρουσίασης Προγράμματος"
        '
        'ΕωεργοποίησηToolStripMenuItem
        '
        Me.ΕωεργοποίησηToolStripMenuItem.Name = "ΕωεργοποίησηToolStripMenuItem"
        Me.ΕωεργοποίησηToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.ΕωεργοποίησηToolStripMenuItem.Text = "Ενεργοποίηση"
        '
        'ΡυθμίσειςToolStripMenuItem
        '
        Me.ΡυθμίσειςToolStripMenuItem.Name = "ΡυθμίσειςToolStripMenuItem"
        Me.ΡυθμίσειςToolStripMenuItem.Size = New System.Drawing.Size(246, 22)
        Me.ΡυθμίσειςToolStripMenuItem.Text = "Ρυθμίσεις"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "CAD Σύστημα"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(88, 56)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(185, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(205, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Αναβάθμιση"
        '
        'ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem
        '
        Me.ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem.Name = "ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem"
        Me.ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem.Size = New System.Drawing.Size(337, 22)
        Me.ΕισαγωγήShapefileshpΔασικούΧάρτηΣτοCadToolStripMenuItem.Text = "Εισαγωγή Shapefile shp Δασικού Χάρτη Στο Cad"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(299, 105)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
