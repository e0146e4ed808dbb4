' Members that the pieces of this connector call and that no other piece declares.
Partial Public Class acad2021_x64_300

    Partial Public Class Class_CadCommands

        ' Runs getCoordinatesFromLwPolyline and AddElevationStringToContourLine when True, createLorlefenReferencePoint... when False.
        Private Class ModSetup
            Friend Shared novice As Boolean = True
        End Class

        ' A vertex of a reversed polyline (ReverseLines): a value, so each one added to a list keeps its own X, Y.
        Private Structure points
            Public apokirili As Double
            Public apokislo As Double
        End Structure

        ' The licence gate of selectAllEntitiesWindow: the product's licence state (registered or in trial).
        Private ReadOnly Property getpwd As Boolean
            Get
                Return LicenceState.IsActive()
            End Get
        End Property

        Private Function isapplicable(licensed As Boolean) As Boolean
            Return licensed
        End Function

        ' Colours of the fixed layers that a device symbol and its three texts go to.
        Private Sub DeviceSymbolColorLayer()
            symbolColor = findMylayerColor(ekyHrWWdEQ(7158))
            TextColor = findMylayerColor(ekyHrWWdEQ(7174))
            LineOwnerColor = findMylayerColor(ekyHrWWdEQ(7210))
            NumberColor = findMylayerColor(ekyHrWWdEQ(7246))
        End Sub

        ' A text made fit for a KML name: XML special characters escaped.
        Private Shared Function FixTextString(text As String) As String
            Return System.Security.SecurityElement.Escape(If(text, ""))
        End Function

        Private NotInheritable Class Geometry
            ' Distance from (px, py) to the segment (x1, y1)-(x2, y2).
            Friend Shared Function distancetoline(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
                Dim dx As Double = x2 - x1, dy As Double = y2 - y1
                Dim t As Double = If(dx = 0 AndAlso dy = 0, 0, ((px - x1) * dx + (py - y1) * dy) / (dx * dx + dy * dy))
                t = Math.Max(0, Math.Min(1, t))
                Return Math.Sqrt((x1 + t * dx - px) ^ 2 + (y1 + t * dy - py) ^ 2)
            End Function

            ' Direction from the first point to the second, from the x axis, in radians.
            Friend Shared Function deftheafi_apo_ena_shmeio_pros_ena_allo(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
                Return Math.Atan2(y2 - y1, x2 - x1)
            End Function
        End Class

    End Class

End Class
