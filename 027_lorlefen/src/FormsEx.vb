Namespace FormsEx

    ''' <summary>
    ''' What Form_KtimaWMS shares with the CAD side while it georeferences a map image: the corners
    ''' read from the drawing, the corners to read back, and the program's CAD object and message box.
    ''' </summary>
    Public NotInheritable Class FormsEx

        ''' <summary>A point in geographic degrees: X the longitude, Y the latitude.</summary>
        Public Structure GeoPoint
            Public X As Double
            Public Y As Double
        End Structure

        ''' <summary>A point of the Greek grid: X the easting, Y the northing, in metres.</summary>
        Public Structure PlanePoint
            Public X As Double
            Public Y As Double
        End Structure

        Public Shared Coordinates_FC As Double()
        Public Shared Coordinates_TC As Double()
        Public Shared FirstCorner_To_Read As PlanePoint
        Public Shared SecondCorner_To_Read As PlanePoint
        Public Shared ThirdCorner_To_Read As PlanePoint

        Public Shared ReadOnly LicenseFormClosedMessage As String = "Δεν υπάρχει ανοιχτό σχέδιο στο CAD."

        ''' <summary>The CAD connector that Form1.selectCadVersion chose.</summary>
        Public Shared ReadOnly Property LicenseObject As Object
            Get
                Return cadCommands
            End Get
        End Property

        Public Shared Sub ShowMessage(text As String, caption As String)
            GlobalState.GlobalModule.ShowMessage(text, caption)
        End Sub

        ''' <summary>
        ''' The corners to read form the map frame: the second straight above the first and the
        ''' third straight to its right, each at a distance.
        ''' </summary>
        Public Shared Function MakeAreReadableX() As Boolean
            Return SecondCorner_To_Read.X = FirstCorner_To_Read.X AndAlso SecondCorner_To_Read.Y > FirstCorner_To_Read.Y AndAlso
                ThirdCorner_To_Read.Y = FirstCorner_To_Read.Y AndAlso ThirdCorner_To_Read.X > FirstCorner_To_Read.X
        End Function

    End Class

End Namespace
