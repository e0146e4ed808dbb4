''' <summary>
''' Texts of the profile table (DrawPinakaMikotomisFromListOfMikPoints) by key. The number formats
''' are the ones the table's other rows use; a label is its key.
''' </summary>
Public Class Class_Localization

    Private Shared ReadOnly values As New Dictionary(Of String, String) From {
        {"quot_0_00quot", "0.00"},
        {"_pl", "0.00"}
    }

    Public Shared Function getValue(key As String) As String
        Dim value As String = Nothing
        If values.TryGetValue(key, value) Then Return value
        Return key
    End Function

End Class
