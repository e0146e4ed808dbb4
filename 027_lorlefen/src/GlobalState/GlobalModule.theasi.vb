' Members of the one global module that the orthophoto view form (Form_TheasiOrtofotoxarton) needs.
Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>A request to move the orthophoto map: (0) = 1 when new, (1) X, (2) Y in EGSA87.</summary>
        Public arrayOfOptions(2) As Double

        ''' <summary>The tax number that names the property's output folder; left empty when the user cancels.</summary>
        Public Sub GetTaxNum(ByRef s As String)
            s = InputBox("Δώστε τον ΑΦΜ της ιδιοκτησίας:", , String.Empty)
        End Sub

    End Module

End Namespace
