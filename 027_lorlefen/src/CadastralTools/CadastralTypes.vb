' Types of CadastralHelpers' settings fields that no other file declares;
' nothing reads a member of them.
Namespace CadastralTools

    Public Class DrawingSettings
    End Class

    Public Enum TransformMode
        Similarity
        Affine
    End Enum

    Public Class PenStyle
    End Class

    Public Class TextStyle
    End Class

    ''' <summary>The second message form CadastralHelpers names: the same text and title as lorlefen_msg_form.</summary>
    Public Class lorlefen_msg_form2
        Inherits lorlefen_msg_form
    End Class

End Namespace
