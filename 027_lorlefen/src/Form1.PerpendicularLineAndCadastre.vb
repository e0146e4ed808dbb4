' Menu handlers on Form1 for CAD drawing and cadastre tools. The perpendicular-line handler asks
' for three points in the CAD session, computes a point perpendicular to the bend direction, and
' sends it to cadCommands. Other handlers open dialogs, reuse or create the orthophoto viewer, or
' collect CAD points before opening a form. Shared state includes cadCommands,
' timeWaitOrderExecute, SelectedPoint, coordinatesValidationNumber, FirstPoint and SecondPoint.
' The point-info handler resets SelectedPoint and coordinatesValidationNumber before picking, and
' sets them only after a successful pick, just before Form_pointID is shown.
Imports System.Threading
Imports System.Globalization

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Passed as the first argument to every Class_Varius.lorlefen_message5 call in this file.
    ''' </summary>
    Private appTitle As String

    Private Sub ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem.Click
        ' Returns at once when StringTable.eWVHxdvdya(708) is true; any other exception in the
        ' handler is caught by the outer Try at the end and discarded, so a failure shows no
        ' message.
        If StringTable.eWVHxdvdya(708) Then Exit Sub
        Try
            ' Reads a cadCommands property named by the string table; when it is False the user
            ' gets NoCadConnectionMessage, the form is shown again, and nothing is picked.
            Dim cadReady As Boolean = CBool(CallByName(cadCommands, StringTable.ekyHrWWdEQ(148310), CallType.Get))
            If Not cadReady Then
                ShowMessage(NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            'sthn Sequence σημείων σχεδίαση κάθετης από ΚΕ σε Υ Καμπής
            Dim polar1 As Double
            Dim polar2 As Double
            Dim angleKaybis2 As Double
            Dim clockWise As Boolean
            Dim tolmi As Double
            Dim dX As Double
            Dim dY As Double
            Dim dX2 As Double
            Dim dY2 As Double
            Dim tolmiX As Double
            Dim tolmiY As Double
            Dim AngleTmimatoskaybi2 As Double


            Dim pointKethetouprosKamph() As Double
            Dim pointKayseos() As Double
            Dim pointYkaybis() As Double


            ' Three picks in order: A, the point to test; B, the bend vertex; C, the bend
            ' direction. GetPoint2 takes the previous point as its base, and the handler pauses
            ' for timeWaitOrderExecute between requests.
            pointKethetouprosKamph = cadCommands.GetPoint("Υποδείξτε κάθετο σημείο προς έλεγχο")
            Thread.Sleep(timeWaitOrderExecute)
            pointYkaybis = cadCommands.GetPoint2("Υποδείξτε κορυφή καμπής-Ύ", pointKethetouprosKamph)
            Thread.Sleep(timeWaitOrderExecute)
            pointKayseos = cadCommands.GetPoint2("Υποδείξτε κατεύθυνση καμπής", pointYkaybis)


            ' (dX, dY) is the vector B→A and (dX2, dY2) is the vector B→C.
            dX = pointKethetouprosKamph(0) - pointYkaybis(0)
            dY = pointKethetouprosKamph(1) - pointYkaybis(1)
            dX2 = pointKayseos(0) - pointYkaybis(0)
            dY2 = pointKayseos(1) - pointYkaybis(1)

            ' A, B and C are copied into PointPtr objects so GeometryUtils.IsClockwise can test
            ' the turn of B, A, C.
            Dim pA As PointPtr
            Dim pB As PointPtr
            Dim pC As PointPtr
            pA = New PointPtr
            pB = New PointPtr
            pC = New PointPtr
            pA.X = pointKethetouprosKamph(0)
            pA.Y = pointKethetouprosKamph(1)
            pB.X = pointYkaybis(0)
            pB.Y = pointYkaybis(1)
            pC.X = pointKayseos(0)
            pC.Y = pointKayseos(1)

            polar1 = Math.Atan2(dY, dX)
            If polar1 < 0.0 Then
                polar1 = polar1 + (2.0 * Math.PI)
            End If
            ' polar2 is the math angle of BC, counterclockwise from +X and kept in [0, 2π) by
            ' adding 2π to negative results.
            polar2 = Math.Atan2(dY2, dX2)
            If polar2 < 0.0 Then
                polar2 = polar2 + (2.0 * Math.PI)
            End If

            ' The path B, A, C turns clockwise when A lies left of BC: the quarter turn is then added
            ' to the bend direction, so the line is drawn on A's side of BC.
            clockWise = GeometryUtils.IsClockwise(pB, pA, pC)

            ' Rotates the bend direction a quarter turn toward A's side of BC, then wraps the
            ' result into [0, 2π].
            If clockWise Then
                AngleTmimatoskaybi2 = polar2 + (Math.PI / 2.0)
            Else
                AngleTmimatoskaybi2 = polar2 - (Math.PI / 2.0)
            End If
            If AngleTmimatoskaybi2 < 0.0 Then
                AngleTmimatoskaybi2 = (2.0 * Math.PI) + AngleTmimatoskaybi2
            End If
            If AngleTmimatoskaybi2 > (2.0 * Math.PI) Then
                AngleTmimatoskaybi2 = AngleTmimatoskaybi2 - (2.0 * Math.PI)
            End If
            ' Turns the math angle θ into an azimuth measured clockwise from +Y as 2π − (θ − π/2).
            ' θ lies in [0, 2π], so the result lies in [π/2, 5π/2], and one subtraction of 2π is
            ' enough to bring it back.
            angleKaybis2 = (2.0 * Math.PI) - (AngleTmimatoskaybi2 - (Math.PI / 2.0))
            If angleKaybis2 > (2.0 * Math.PI) Then
                angleKaybis2 = angleKaybis2 - (2.0 * Math.PI)
            End If
            If angleKaybis2 > (2.0 * Math.PI) Then
                angleKaybis2 = angleKaybis2 - (2.0 * Math.PI)
            End If
            ' The new point lies at distance |AB| from B along the perpendicular. Example:
            ' B=(0,0), A=(0,10), C=(10,0) gives polar2=0, clockwise, θ=π/2, azimuth 2π, tolmi 10.
            ' That yields (0+10·sin 2π, 0+10·cos 2π) = (0,10).
            tolmi = GeometryMath.Distance(pA.X, pA.Y, pB.X, pB.Y)
            ' Sin gives X and cos gives Y because angleKaybis2 is an azimuth from +Y, not a math
            ' angle.
            tolmiX = pB.X + tolmi * Math.Sin(angleKaybis2)

            tolmiY = pB.Y + tolmi * Math.Cos(angleKaybis2)

            ' Three elements; index 2 is never set and stays 0.0.
            Dim pcadThethe(2) As Double
            pcadThethe(0) = tolmiX
            pcadThethe(1) = tolmiY


            Thread.Sleep(timeWaitOrderExecute)
            Try
                ' Calls a cadCommands method named by the string table, with the computed point
                ' and the bend vertex B. Any exception from this call is swallowed.
                CallByName(cadCommands, StringTable.ekyHrWWdEQ(148566), CallType.Method, pcadThethe, pointYkaybis)
            Catch d4 As System.Exception
            End Try


            Try
            Catch ex As Exception
                CallByName(cadCommands, StringTable.ekyHrWWdEQ(148584), CallType.Method)
            End Try
        Catch exOuter As Exception
        End Try
    End Sub


    Private Sub ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΔηλώσειςΌροιΔόμησηςToolStripMenuItem1.Click
        Dim F_Diloseis As New Form_Diloseis()
        F_Diloseis.ShowDialog()
    End Sub

    Private Sub ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim F_Tomomeria As New Form_dimiourgia_Dxf_Gia_Ktimatologio()
        F_Tomomeria.ShowDialog()

    End Sub


    Private Sub ΘέασηΟρθοφωτογραφίαςToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        If StringTable.eWVHxdvdya(712) Then Exit Sub
        Try
            ' Reuses an open orthophoto viewer. When a Form_TheasiOrtofotoxarton exists, the first
            ' open form whose Name matches the string-table entry is maximized and brought to
            ' front. If no name matches, or the lookup throws, a new viewer is created.
            If Application.OpenForms.OfType(Of Form_TheasiOrtofotoxarton)().Any() Then
                For Each chForm As Form In My.Application.OpenForms
                    If (chForm.Name = StringTable.ekyHrWWdEQ(148598)) Then
                        chForm.WindowState = FormWindowState.Maximized
                        chForm.BringToFront()
                        Exit Sub
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Dim webViewForm2 As New Form_TheasiOrtofotoxarton()
        webViewForm2.Show()
    End Sub




    ''' <summary>
    ''' Same body as the handler above, but this one is bound to the menu item through Handles.
    ''' </summary>
    Private Sub ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem_Click_(sender As Object, e As EventArgs) Handles ΔημιουργίαDxfΓιαΤοΚτηματολόγιοToolStripMenuItem.Click
        Dim F_Tomomeria As New Form_dimiourgia_Dxf_Gia_Ktimatologio()
        F_Tomomeria.ShowDialog()

    End Sub

    Private Sub ΣχεδίασηΚάθετηςΓραμμήςToolStripMenuItem_Click_(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim F_Theasi_OrtofotoGrafiseon As New Form_sxediasiGrammisApoSimia()
        F_Theasi_OrtofotoGrafiseon.ShowDialog()

    End Sub

    Private Sub ΔηλώσειςΚατάτμησηςToolStripMenuItem4_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ΧαρακτηριστικάΠεριοχήςToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub AddOnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddOnToolStripMenuItem.Click

    End Sub

    Private Sub ΠληροφορίεςΣημείουPointIDToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ΠληροφορίεςΣημείουPointIDToolStripMenuItem1.Click
        If StringTable.eWVHxdvdya(716) Then Exit Sub
        ' Works on a clone of the current culture and sets its group and decimal separators from
        ' the string table. Assigning it to CurrentCulture and CurrentUICulture keeps it in effect
        ' on this thread after the handler returns.
        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = StringTable.ekyHrWWdEQ(148652)
        culture.NumberFormat.NumberDecimalSeparator = StringTable.ekyHrWWdEQ(148658)
        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture

        Try
            ' Cleared first, so an early exit leaves SelectedPoint at (0,0) and
            ' coordinatesValidationNumber at 0.
            SelectedPoint.X = 0.0
            SelectedPoint.Y = 0.0
            coordinatesValidationNumber = 0
            Dim cadReady As Boolean = CBool(CallByName(cadCommands, StringTable.ekyHrWWdEQ(148664), CallType.Get))
            If Not cadReady Then
                Class_Varius.lorlefen_message5(appTitle, NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            Try
                ' Closes the first open form whose Name matches the string-table entry, so the
                ' Form_pointID shown at the end replaces it instead of stacking.
                If (Application.OpenForms.OfType(Of Form_pointID)().Any()) Then
                    For Each chForm As Form In My.Application.OpenForms
                        If (chForm.Name = StringTable.ekyHrWWdEQ(148690)) Then
                            chForm.Close()
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            ' The notice, which includes cadVer, is skipped only when the DontShowGoToCad setting
            ' is True.
            If Not (My.Settings.DontShowGoToCad) Then
                Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(148718) + cadVer, StringTable.ekyHrWWdEQ(148762))
            End If
            Dim pointXY(2) As Double
            Thread.Sleep(timeWaitOrderExecute)
            Try
                ' A failed pick shows a message and leaves the reset values in place.
                pointXY = cadCommands.GetPoint(StringTable.ekyHrWWdEQ(148880))

            Catch
                Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(148918), "")
                Exit Sub
            End Try


            Thread.Sleep(timeWaitOrderExecute)
            ' Only X and Y are copied. coordinatesValidationNumber becomes 1 only after both are
            ' set and just before Form_pointID opens.
            SelectedPoint.X = pointXY(0)
            SelectedPoint.Y = pointXY(1)
            coordinatesValidationNumber = 1
            Dim F_pointID_Load As New Form_pointID()
            F_pointID_Load.Show()
        Catch exOuter As Exception
            Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(148964), "")
        End Try
    End Sub

    Private Sub ΔημιουργίαDxfToolStripMenuItem2_Click(sender As Object, e As EventArgs)
        ' Runs the viewer logic only when eWVHxdvdya(720) is True, and otherwise does nothing. The
        ' reuse-or-create steps match the earlier orthophoto handler.
        If StringTable.eWVHxdvdya(720) Then
            Try
                If Application.OpenForms.OfType(Of Form_TheasiOrtofotoxarton)().Any() Then
                    For Each chForm As Form In My.Application.OpenForms
                        If (chForm.Name = StringTable.ekyHrWWdEQ(149020)) Then
                            chForm.WindowState = FormWindowState.Maximized
                            chForm.BringToFront()
                            Exit Sub
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
            Dim webViewForm2 As New Form_TheasiOrtofotoxarton()
            webViewForm2.Show()
        End If
    End Sub

    Private Sub ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΑποδεκτήΑπόκλισηΕμβαδούΚτηματολόγιοToolStripMenuItem.Click
        Dim F_Sxedia As New Form_AnixiKtimatologioy()
        F_Sxedia.ShowDialog()
    End Sub

    Private Sub ΘέασηΟρθοφωτογραφίαςToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΘέασηΟρθοφωτογραφιώνΚτηματολογίουToolStripMenuItem.Click

    End Sub

    Private Sub ΠληροφορίεςΚατάτμησηςMenuItemClick(sender As Object, e As EventArgs)
        ' The whole body runs only when eWVHxdvdya(724) is True. It then applies the same culture
        ' setup as the point-info handler.
        If StringTable.eWVHxdvdya(724) Then
            Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
            culture.NumberFormat.NumberGroupSeparator = StringTable.ekyHrWWdEQ(149074)
            culture.NumberFormat.NumberDecimalSeparator = StringTable.ekyHrWWdEQ(149080)
            Thread.CurrentThread.CurrentCulture = culture
            Thread.CurrentThread.CurrentUICulture = culture
            Try
                ' When is_cad_selected returns False the user gets a message; if it throws, the
                ' handler exits silently.
                If Not (is_cad_selected()) Then
                    Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(149086), "")
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try

            Dim cadReady As Boolean = CBool(CallByName(cadCommands, StringTable.ekyHrWWdEQ(149166), CallType.Get))
            If Not cadReady Then
                Class_Varius.lorlefen_message5(appTitle, NoCadConnectionMessage, "")
                Me.Show()
            Else
                If Not (My.Settings.DontShowGoToCad) Then
                    Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(149192) + cadVer, StringTable.ekyHrWWdEQ(149238))
                End If
                Try
                    Try

                        Thread.Sleep(timeWaitOrderExecute)
                        ' FirstPoint is picked first, and GetCorner uses it as the fixed corner
                        ' for SecondPoint. A failure in either pick, or in the pauses, shows one
                        ' message and exits.
                        FirstPoint = cadCommands.GetPoint(StringTable.ekyHrWWdEQ(149366))
                        Thread.Sleep(timeWaitOrderExecute)
                        SecondPoint = cadCommands.GetCorner(FirstPoint, StringTable.ekyHrWWdEQ(149470))
                        Thread.Sleep(timeWaitOrderExecute)

                    Catch
                        Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(149556), "")
                        Exit Sub

                    End Try

                    Dim pointsList1 As New ArrayList()
                    Dim pointsList2 As New ArrayList()

                    Dim polar1 As Double = FirstPoint(0)
                    Dim polar2 As Double = FirstPoint(1)
                    Dim polar3 As Double = SecondPoint(0)
                    Dim polar4 As Double = SecondPoint(1)

                    ' polar1 and polar3 hold the X values and polar2 and polar4 the Y values of
                    ' the two corners. X must lie in [80000, 1050000] and Y in [3760000, 4660000],
                    ' with the ends inclusive. For example, X = 79999.9 fails and X = 80000
                    ' passes. Each failing coordinate has its own message pair.
                    If (polar1 < 80000.0 Or polar1 > 1050000.0) Then
                        Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(149604), StringTable.ekyHrWWdEQ(149694))
                        Exit Sub
                    End If
                    If (polar3 < 80000.0 Or polar3 > 1050000.0) Then
                        Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(149768), StringTable.ekyHrWWdEQ(149858))
                        Exit Sub
                    End If
                    If (polar2 < 3760000.0 Or polar2 > 4660000.0) Then
                        Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(149932), StringTable.ekyHrWWdEQ(150022))
                        Exit Sub
                    End If
                    If (polar4 < 3760000.0 Or polar4 > 4660000.0) Then
                        Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(150096), StringTable.ekyHrWWdEQ(150186))
                        Exit Sub
                    End If
                    ' Opens modally only when all four checks pass. FirstPoint and SecondPoint are
                    ' form fields, so they keep the picked corners.
                    Dim F_polygonaKtimatologioy As New Form_polygonaKtimatologioy()
                    F_polygonaKtimatologioy.ShowDialog()
                Catch exOuter As Exception
                    ' Covers failures after the picks, including range checks and the dialog; the
                    ' messages for the picks themselves come from the inner Catch.
                    Class_Varius.lorlefen_message5(appTitle, StringTable.ekyHrWWdEQ(150260), "")
                End Try
            End If
        End If
    End Sub

End Class
