' Members of the global module that the text, layer, table and KML forms read:
' Form_addText_2_UserInput, Form_sxediasiGrammisApoSimia, Form_Layers, Form_ToKml.
Imports Microsoft.Win32

Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>Opens the editor of the custom texts list (Form_addText_2_UserInput) only when set.</summary>
        Public RunInTestMode As Boolean
        ''' <summary>The pasted-coordinates form acts on its buttons and clicks while this is set.</summary>
        Public ENABLE_EVENT_HANDLERS As Boolean = True
        Public CommandCompletedText As String = "Η εντολή ολοκληρώθηκε."
        Public NoKmlAssociationText As String = "Δεν υπάρχει πρόγραμμα για αρχεία .kml."
        ''' <summary>The number of segments a circle is exported with (Form_ToKml).</summary>
        Public vCircleStep As Integer = 36

        ''' <summary>True while lorlefen's main form is open.</summary>
        Public ReadOnly Property isLorlefenOpen As Boolean
            Get
                Return Application.OpenForms.OfType(Of Form1)().Any()
            End Get
        End Property

        ''' <summary>True when a program is registered for files of the extension (e.g. ".kml").</summary>
        Public Function IsAssociatedWithExtension(extension As String) As Boolean
            Using key = Registry.ClassesRoot.OpenSubKey(extension)
                Return key IsNot Nothing AndAlso CStr(key.GetValue("", "")) <> ""
            End Using
        End Function

        ''' <summary>The CAD colour name of a colour number: 0 ByBlock, 1-7 the named colours, 256 ByLayer, else the number.</summary>
        Public Function GetAcadColor2(num As String) As String
            Dim names = {"ByBlock", "red", "yellow", "green", "cyan", "blue", "magenta", "white"}
            Dim n As Integer
            If Integer.TryParse(num, n) AndAlso n >= 0 AndAlso n <= 7 Then Return names(n)
            If n = 256 Then Return "ByLayer"
            Return num
        End Function

    End Module

End Namespace
