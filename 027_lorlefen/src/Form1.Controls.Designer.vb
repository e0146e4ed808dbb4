Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripDropDownButton3 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ΠροβολήΧάρτηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΣημείωνToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήBreaklineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΟριογραμμήςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΧωματισμοίToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΠληροφορίεςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕωεργοποίησηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ΣημείαToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕισαγωγήΣημείωνToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕξαγωγήΣημείωνToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣχεδίασηΚαννάβουToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpKmlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TESTGOOGLEMAPSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΛίσταΣημείωνΣχεδίουToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑλλαγήΎψουςTextΣημείωνToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕισαγωγήΠίνακαToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ΡυθμίσειςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΟδηγίεςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VideoΠαρουσίασηςΠρογράμματοςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΚτηματολόγιοToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕισαγωγήLayersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΈλενχToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠεριοχήςΚαιΠροβολήΣτοΧάρτηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΠροβολήΧάρτηToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΔιαστασιολόγησηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ΓεωαναφοράΕικόναςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerΣημείωνToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΙσοϋψείςToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣχεδίασηΙσοϋψώνΜεΕπιλογήToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣημείωνToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιφάνειαςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑναγραφήΥψομέτρουΙσοϋψώνToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΜηκοτομήToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήPolylineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
