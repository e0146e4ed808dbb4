Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents LayerManagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕισαγωγήTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΛίσταTextΣχεδίουToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΓραμμέςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣχεδίασηΓραμμήςΑπόΣημείαToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕξαγωγήΣυντεταγμένωνΚορυφώνΓραμμήςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΠληροφορίεςΣημείουPointIDToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΔασικόςΧάρτηςToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΘέασηΧάρτηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΣημείουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠολυγώνουΣτοCADΚαιΘέασηΣτοΧάρτηToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕισαγωγήShapeFileshpΔασικούΧάρτηToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΣημείουΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠεριοχήςΣτοCadΚαιΘέασηΣτοΧάρτηToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕιαγωγήΧάρτηΣτοCadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΚτηματολόγιοwmsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΚτηματολόγιοwebToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΣχεδίασηMultiLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DroneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MRKΕΓΣΑToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕισαγωγήΟρίωνΓεωτεμαχίωνΚτηματολογίουΣτοCad3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠεριοχήςΣτοCadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΑπόΑρχείοJsonToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΑπόΚΑΕΚToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΔασικόςΧάρτηςΑνάρτησηToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΠροβολήΧάρτηToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠολυγώνουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ΕπιλογήΠεριοχήςΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ΧωματισμοίΕπιφανειώνTINSurfacetoSurfaceToolStripMenuItem As ToolStripMenuItem

End Class
