' Two menu handlers let the user pick a rectangle in the open CAD drawing and pass it to one of
' two cadastral viewer forms. Both first check the license, set the thread culture to use a dot as
' decimal separator, confirm a drawing is selected and connected, then ask for a first point and
' an opposite corner. The web handler validates both points with a shared coordinate checker,
' stores rounded bounds in globals and writes a closed five-point ring to a text file under My
' Documents before opening Form_KtimaWeb3. The WMS handler checks the points against fixed X and Y
' ranges, stores its own bounds globals and opens Form_KtimaWms2 maximized. In both, the first
' open instance of the target form is closed before a new one is created.
Imports System.IO
Imports System.Globalization

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub ΚτηματολόγιοwebToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΚτηματολόγιοwebToolStripMenuItem.Click

        If Not security_service.licenseSelect(security_service.tryOff_no_license_message_srv_X) Then Exit Sub
        ' The culture change makes the later string concatenation of doubles use a dot for
        ' decimals whatever the user's regional settings are, e.g. 475000.5 is written as
        ' "475000.5" and not "475000,5". It stays in force on the UI thread after this handler
        ' returns.
        Dim culture As CultureInfo = CultureInfo.CurrentCulture.Clone()
        culture.NumberFormat.NumberGroupSeparator = "," ' Change the thousands separator
        culture.NumberFormat.NumberDecimalSeparator = "." ' Change the decimal separator
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture

        Try
            ' An exception from the selection check is swallowed and simply ends the handler.
            If Not Module_Globals.is_cad_selected() Then
                Class_Varius.lorlefen_message3("Δεν ορίστηκε ανοιχτό σχέδιο", "")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        ' check if a drawing file is open
        Dim isLegendOpen As Boolean = Module_Globals.cadCommands.connect2Cad()
        If isLegendOpen = False Then
            Module_Globals.ShowMessage(Module_Globals.NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        ' Ask coords to be selected from drawing.

        Try
            ' GetCorner takes the first point as its base. If either prompt throws, for example on
            ' cancel, the handler ends, but firstPoint may already hold the new pick.
            Module_Globals.firstPoint = Module_Globals.cadCommands.GetPoint("Πρώτο άκρο")
            Module_Globals.secondPoint = Module_Globals.cadCommands.GetCorner(Module_Globals.firstPoint, "Δεύτερο άκρο")
        Catch ex As Exception
            Exit Sub
        End Try

        ' Validate Cords

        If Not Class_Varius.checkEgsa_Coord_X_and_Coord_Y(Module_Globals.firstPoint(0), Module_Globals.firstPoint(1)) Then

            ' Points are arrays indexed with 0 for X and 1 for Y.
            Module_Globals.ShowMessage("Το πρώτο άκρο βρίσκεται εκτός λήψης.", "Επιλέξατε ως πρώτο άκρο εντός του οποίου η World file είναι ολιγότερο αξιόπιστη")

            Exit Sub
        End If

        If Not Class_Varius.checkEgsa_Coord_X_and_Coord_Y(Module_Globals.secondPoint(0), Module_Globals.secondPoint(1)) Then

            Module_Globals.ShowMessage("Το δεύτερο άκρο βρίσκεται εκτός λήψης.", "Επιλέξατε ως δεύτερο άκρο εντός του οποίου η World file είναι ολιγότερο αξιόπιστη")

            Exit Sub
        End If

        Try
            ' The selection check runs again after the picks. A failure or exception here ends the
            ' handler before any bounds are stored.
            If Not Module_Globals.is_cad_selected() Then
                Module_Globals.ShowMessage("Δεν ορίστηκε ανοιχτό σχέδιο", "Θα πρέπει να τονιστεί η σελίδα που γνωρίζετε τις συντεταγμένες του πρώτου και του δεύτερου άκρου")

                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        'Determine the min and max coords

        Module_Globals.minX = Math.Round(Math.Min(Module_Globals.firstPoint(0), Module_Globals.secondPoint(0)), 3)
        ' Bounds are rounded to three decimals. For picks (476000.12345, 4200000.9) and (475000.5,
        ' 4201000.1) this gives minX 475000.5, maxX 476000.123, minY 4200000.9 and maxY 4201000.1.
        Module_Globals.maxX = Math.Round(Math.Max(Module_Globals.firstPoint(0), Module_Globals.secondPoint(0)), 3)
        Module_Globals.minY = Math.Round(Math.Min(Module_Globals.firstPoint(1), Module_Globals.secondPoint(1)), 3)
        Module_Globals.maxY = Math.Round(Math.Max(Module_Globals.firstPoint(1), Module_Globals.secondPoint(1)), 3)

        ' Get Users folder 'My Documents'
        Dim userProfile As String
        userProfile = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' The file goes into a subfolder named "mydocuments" inside the user's Documents folder,
        ' which is created if it does not exist. The writer below opens with append set to False,
        ' so each run replaces the previous file.
        userProfile = Path.Combine(userProfile, "mydocuments")

        If Not Directory.Exists(userProfile) Then
            Directory.CreateDirectory(userProfile)
        End If

        ' Create a new file in the folder
        Module_Globals.boundsFilePath = userProfile & "\ktimaWeb_Bounds.txt"

        ' Write the coordinates of the selected rectangle.
        Dim writer As New StreamWriter(Module_Globals.boundsFilePath, False)

        Dim est As Double
        Dim nth As Double

        ' Rows are written as minX,minY then minX,maxY then maxX,maxY then maxX,minY, and finally
        ' minX,minY again, which closes the ring. With the example above, the first row is
        ' "475000.5, 4200000.9".
        est = Module_Globals.minX ' Min X
        nth = Module_Globals.minY ' Min Y

        Dim valueA As String = est.ToString().Replace(",", ".")
        Dim valueB As String = nth.ToString().Replace(".", ",")

        Dim row As String = est & ", " & nth

        writer.WriteLine(row)

        est = Module_Globals.minX ' Min X
        nth = Module_Globals.maxY ' Max Y

        valueA = est.ToString().Replace(",", ".")
        valueB = nth.ToString().Replace(".", ",")

        row = est & ", " & nth

        writer.WriteLine(row)

        est = Module_Globals.maxX ' Max X
        nth = Module_Globals.maxY ' Max Y

        valueA = est.ToString().Replace(",", ".")
        valueB = nth.ToString().Replace(".", ",")

        row = est & ", " & nth

        writer.WriteLine(row)

        est = Module_Globals.maxX ' Max X
        nth = Module_Globals.minY ' Min Y

        valueA = est.ToString().Replace(",", ".")
        valueB = nth.ToString().Replace(".", ",")

        row = est & ", " & nth

        writer.WriteLine(row)

        est = Module_Globals.minX ' Min X
        nth = Module_Globals.minY ' Min Y

        valueA = est.ToString().Replace(",", ".")
        valueB = nth.ToString().Replace(".", ",")

        row = est & ", " & nth

        writer.WriteLine(row)

        ' Closing flushes and releases the file, so its contents are complete on disk before
        ' Form_KtimaWeb3 is created.
        writer.Close()

        Try
            ' The match is by form Name and only the first matching form is closed. Any exception
            ' during closing is ignored and the new form is still opened.
            If Application.OpenForms.OfType(Of Form_KtimaWeb3).Any() Then
                For Each ss As Form In My.Application.OpenForms
                    If ss.Name = "Form_KtimaWeb3" Then
                        ss.Close()
                        Exit For
                    End If

                Next

            End If

        Catch ex As Exception

        End Try

        ' A fresh instance is always created and brought to the foreground.
        Dim frm3 As New Form_KtimaWeb3

        frm3.Show()
        frm3.Activate()
        frm3.Focus()

    End Sub

    Private Sub ΚτηματολόγιοwmsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ΚτηματολόγιοwmsToolStripMenuItem.Click

        If Not security_service.licenseSelect(security_service.tryOff_no_license_message_srv_X) Then Exit Sub
        Dim culture As CultureInfo = CultureInfo.CurrentCulture.Clone()
        culture.NumberFormat.NumberGroupSeparator = "," ' Change the thousands separator
        culture.NumberFormat.NumberDecimalSeparator = "." ' Change the decimal separator
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture

        Try
            If Not Module_Globals.is_cad_selected() Then
                Class_Varius.lorlefen_message3("Δεν ορίστηκε ανοιχτό σχέδιο", "")
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        ' Everything from here on sits in a Try with an empty Catch, so any failure ends the
        ' handler with no message and no form opened.
        Try
            ' check if a drawing file is open
            Dim isFileOpen As Boolean = Module_Globals.cadCommands.connect2Cad()
            If Not isFileOpen Then
                Module_Globals.ShowMessage(Module_Globals.NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            ' Unlike the web handler, the old viewer is closed before the points are requested, so
            ' a cancelled pick leaves no WMS viewer open.
            If Application.OpenForms.OfType(Of Form_KtimaWms2).Any() Then
                For Each ss As Form In My.Application.OpenForms
                    If ss.Name = "Form_KtimaWms2" Then
                        ss.Close()
                        Exit For
                    End If
                Next
            End If

            ' Ask coords to be selected from drawing.
            Try
                ' These points go into separate wms globals, so this flow leaves the web handler's
                ' bounds and points untouched.
                Module_Globals.wmsFirstPoint = Module_Globals.cadCommands.GetPoint("Πρώτο άκρο")
                Module_Globals.wmsSecondPoint = Module_Globals.cadCommands.GetCorner(Module_Globals.wmsFirstPoint, "Δεύτερο άκρο")
            Catch ex As Exception
                Exit Sub
            End Try

            Dim xValues As New List(Of Double)
            Dim yValues As New List(Of Double)

            ' Rounding happens before the range checks. X must lie within 80000 to 1050000 and Y
            ' within 3760000 to 4660000, both inclusive. For example, x1 = 79999.9996 rounds to
            ' 80000 and passes.
            Dim x1 As Double = Math.Round(Module_Globals.wmsFirstPoint(0), 3)
            Dim y1 As Double = Math.Round(Module_Globals.wmsFirstPoint(1), 3)
            Dim x2 As Double = Math.Round(Module_Globals.wmsSecondPoint(0), 3)
            Dim y2 As Double = Math.Round(Module_Globals.wmsSecondPoint(1), 3)

            ' Validate Cords
            If x1 < 80000 Or x1 > 1050000 Then
                Module_Globals.ShowMessage("Το πρώτο άκρο βρίσκεται εκτός ορίων.", "Η τετμημένη X του πρώτου άκρου είναι εκτός των ορίων της χώρας.")
                Exit Sub
            End If

            If x2 < 80000 Or x2 > 1050000 Then
                Module_Globals.ShowMessage("Το δεύτερο άκρο βρίσκεται εκτός ορίων.", "Η τετμημένη X του δεύτερου άκρου είναι εκτός των ορίων της χώρας.")
                Exit Sub
            End If

            If y1 < 3760000 Or y1 > 4660000 Then
                Module_Globals.ShowMessage("Το πρώτο άκρο βρίσκεται εκτός ορίων.", "Η τεταγμένη Y του πρώτου άκρου είναι εκτός των ορίων της χώρας.")
                Exit Sub
            End If

            If y2 < 3760000 Or y2 > 4660000 Then
                Module_Globals.ShowMessage("Το δεύτερο άκρο βρίσκεται εκτός ορίων.", "Η τεταγμένη Y του δεύτερου άκρου είναι εκτός των ορίων της χώρας.")
                Exit Sub
            End If

            'Determine the min and max coords
            xValues.Add(x1)
            ' Sorting each two-element list puts the smaller value at index 0 and the larger at
            ' index 1. For x1 = 476000 and x2 = 475000, this gives wmsMinX = 475000 and wmsMaxX =
            ' 476000.
            xValues.Add(x2)
            yValues.Add(y1)
            yValues.Add(y2)
            xValues.Sort()
            yValues.Sort()

            Module_Globals.wmsMinX = xValues(0)
            Module_Globals.wmsMinY = yValues(0)
            Module_Globals.wmsMaxX = xValues(1)
            Module_Globals.wmsMaxY = yValues(1)

            Dim frmWms As New Form_KtimaWms2
            ' The maximized state is set before Show so the form opens maximized. Show followed by
            ' Activate makes it the foreground window.
            frmWms.WindowState = FormWindowState.Maximized
            frmWms.BringToFront()
            frmWms.Focus()
            frmWms.Show()
            frmWms.Activate()

        Catch ex As Exception

        End Try

    End Sub

End Class
