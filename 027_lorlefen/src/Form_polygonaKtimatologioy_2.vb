' Fetches polygons with an identifier (kaek) inside a rectangle given by two projected corners,
' lists them, draws them on a WebView2 map and can export them to a CAD drawing as DXF. On Shown,
' the two corners pass through CoordTransforms into degrees. The resulting box goes into an HTTP
' GET, and each feature of the XML reply becomes a ktima_polygon in PinakasKtimaPolygons, with
' geographic points and their projected counterparts in the same order. The same list is written
' by hand into a JSON array and injected into the map page by a script after its first successful
' navigation. The insert button later passes PinakasKtimaPolygons and the checkbox states to the
' DXF writer and CAD commands, while the three checkbox handlers keep the button and cbBlock
' enabled only in allowed combinations. Load installs a modified thread culture, so numbers that
' leave the form are formatted with the invariant culture.
Imports System.Globalization
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json
Imports System.Threading
Imports Microsoft.Web.WebView2.Core
Imports System.Xml.Linq

Public Class Form_polygonaKtimatologioy_2

    ''' <summary>
    ''' Holds one pair of coordinate systems and the two transformations between them as shared
    ''' state, built lazily on first use; both public methods call EnsureInit before touching any
    ''' transformation.
    ''' </summary>
    Public NotInheritable Class CoordTransforms
        Private Shared _ctFactory As ProjNet.CoordinateSystems.CoordinateSystemFactory
        Private Shared _transFactory As ProjNet.CoordinateSystems.Transformations.CoordinateTransformationFactory

        Private Shared _egsa87 As ProjNet.CoordinateSystems.GeographicCoordinateSystem
        Private Shared _etrs89 As ProjNet.CoordinateSystems.ProjectedCoordinateSystem
        ''' <summary>
        ''' _ctEgsaToEtrs has the projected system (_etrs89) as source and the geographic one
        ''' (_egsa87) as target, so it turns easting/northing into degrees; _ctEtrsToEgsa is its
        ''' reverse.
        ''' </summary>
        Private Shared _ctEgsaToEtrs As ProjNet.CoordinateSystems.Transformations.ICoordinateTransformation
        Private Shared _ctEtrsToEgsa As ProjNet.CoordinateSystems.Transformations.ICoordinateTransformation

        ''' <summary>
        ''' Set only at the end of EnsureInit, so if parsing either WKT text throws, the flag stays
        ''' False and the next call retries the whole setup.
        ''' </summary>
        Private Shared _initialized As Boolean = False

        ''' <summary>
        ''' Parses the two WKT definitions with ProjNet and creates both transformations; the
        ''' DirectCasts throw InvalidCastException if the first text does not describe a geographic
        ''' system or the second a projected one.
        ''' </summary>
        Private Shared Sub EnsureInit()
            If _initialized Then
                Return
            End If

            _ctFactory = New ProjNet.CoordinateSystems.CoordinateSystemFactory()
            _transFactory = New ProjNet.CoordinateSystems.Transformations.CoordinateTransformationFactory()

            ' Ορισμός πρώτου συστήματος (WKT)
            Dim egsaWkt As String = Protector.ekyHrWWdEQ(333856)

            ' Ορισμός δεύτερου συστήματος (WKT)
            Dim etrsWkt As String = Protector.ekyHrWWdEQ(334240)

            ' Δημιουργία CoordinateSystem αντικειμένων από WKT
            _egsa87 = DirectCast(_ctFactory.CreateFromWkt(egsaWkt), ProjNet.CoordinateSystems.GeographicCoordinateSystem)
            _etrs89 = DirectCast(_ctFactory.CreateFromWkt(etrsWkt), ProjNet.CoordinateSystems.ProjectedCoordinateSystem)

            ' Δημιουργία CoordinateTransformation και προς τις δύο κατευθύνσεις
            _ctEgsaToEtrs = _transFactory.CreateFromCoordinateSystems(_etrs89, _egsa87)
            ' Same factory call with source and target swapped gives the reverse direction used by
            ' LatLonEtrs89_To_Egsa87.
            _ctEtrsToEgsa = _transFactory.CreateFromCoordinateSystems(_egsa87, _etrs89)

            _initialized = True
        End Sub

        ''' <summary>
        ''' Private constructor keeps the class from being instantiated; all access goes through the
        ''' shared methods.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' Converts a projected easting/northing pair into degrees through _ctEgsaToEtrs; the
        ''' signature lists latitude first although ProjNet returns longitude first, and the
        ''' assignments below swap them into place.
        ''' </summary>
        Public Shared Sub Egsa87_To_Etrs89(easting As Double,
                                           northing As Double,
                                           ByRef outLatDeg As Double,
                                           ByRef outLonDeg As Double
                                          )
            EnsureInit()

            ' ProjNet expects X before Y, so easting goes in slot 0 and northing in slot 1.
            Dim input As Double() = New Double() {easting, northing}
            Dim output As Double() = _ctEgsaToEtrs.MathTransform.Transform(input)

            ' ProjNet: output(0) = Longitude (X), output(1) = Latitude (Y) σε μοίρες
            outLonDeg = output(0)
            outLatDeg = output(1)
        End Sub

        ''' <summary>
        ''' Inverse of Egsa87_To_Etrs89: degrees in, projected easting and northing out through the
        ''' ByRef arguments.
        ''' </summary>
        Public Shared Sub LatLonEtrs89_To_Egsa87(latDeg As Double,
                                                lonDeg As Double,
                                                ByRef outE As Double,
                                                ByRef outN As Double
                                               )
            EnsureInit()

            ' Longitude is passed first because it is the X axis of the geographic system;
            ' swapping these would transform a different point without raising any error.
            Dim input As Double() = New Double() {lonDeg, latDeg}
            Dim output As Double() = _ctEtrsToEgsa.MathTransform.Transform(input)

            ' Easting = X, Northing = Y
            outE = output(0)
            outN = output(1)
        End Sub

    End Class

    ' ============================================================
    '                       HELPERS
    ' ============================================================

    Private Function ParseXYListFromConsole(sPoints As String) As List(Of Double)
        ' Normalizes the text with two replacements, splits it on two separators with empty pieces
        ' removed, and parses each piece with the invariant culture; pieces that fail are dropped
        ' silently, so the list can be shorter than the number of pieces.
        Dim _listOfXpoints_B As List(Of Double)
        Dim tempItem As Double
        Dim mod_sPoints As String

        mod_sPoints = sPoints.Replace(Protector.ekyHrWWdEQ(204838), Protector.ekyHrWWdEQ(204844))
        mod_sPoints = mod_sPoints.Replace(Protector.ekyHrWWdEQ(204850), Protector.ekyHrWWdEQ(204856))

        Dim split = mod_sPoints.Trim().Split(New String() {Protector.ekyHrWWdEQ(204862), Protector.ekyHrWWdEQ(204868)}, StringSplitOptions.RemoveEmptyEntries)

        _listOfXpoints_B = New List(Of Double)()

        ' Μετατροπή σε List(Of Double)
        For Each p In split

            ' NumberStyles.Float already covers leading sign, decimal point and exponent;
            ' AllowThousands adds group separators, so under the invariant culture a token such as
            ' 1,234.5 reads as 1234.5.
            If Double.TryParse(p, NumberStyles.Float Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowExponent, CultureInfo.InvariantCulture, tempItem) Then
                _listOfXpoints_B.Add(tempItem)

            End If
        Next

        Return _listOfXpoints_B
    End Function



    ''' <summary>
    ''' Used by the Shown handler for coordinate text: after three replacements the text is split on
    ''' spaces and tabs, and each token is tried with three parsers in turn, keeping the first
    ''' success. A token that fails all three is skipped, which shifts every later value one place,
    ''' so callers pairing values by index pair them differently after it.
    ''' </summary>
    Private Function ParseXYListFromConsoleEK(sPoints As String) As List(Of Double)
        Dim text As String = sPoints.Replace(Protector.ekyHrWWdEQ(204874), Protector.ekyHrWWdEQ(204880)).Replace(Protector.ekyHrWWdEQ(204886), Protector.ekyHrWWdEQ(204892))

        text = text.Replace(Protector.ekyHrWWdEQ(204898), Protector.ekyHrWWdEQ(204904))

        ' The split runs after the replacements, so any character the replacements turn into a
        ' space or tab also separates tokens.
        Dim tokens = text.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)

        Dim result As New List(Of Double)()

        Dim invariantCulture = CultureInfo.InvariantCulture
        ' The second culture is created once per call rather than per token; its constructor
        ' throws CultureNotFoundException if the name is unknown to the system.
        Dim greekCulture = New CultureInfo(Protector.ekyHrWWdEQ(204910))

        For Each token As String In tokens
            Dim s As String = token.Trim()

            Dim val As Double

            ' 1ο. Προσπάθεια με invariant culture
            If Double.TryParse(s, NumberStyles.Float, invariantCulture, val) Then
                result.Add(val)
                Continue For
            End If

            ' 2ο. Προσπάθεια με το δεύτερο culture
            If Double.TryParse(s, NumberStyles.Float, greekCulture, val) Then
                result.Add(val)
                Continue For
            End If

            ' 3ο. Αν ακόμα αποτύχει, δοκιμάζουμε μετά από αντικατάσταση
            Dim replaced = s.Replace(Protector.ekyHrWWdEQ(204924), Protector.ekyHrWWdEQ(204930))
            ' Last attempt reparses the token with the invariant culture after one replacement,
            ' for tokens neither culture accepted as written.
            If Double.TryParse(replaced, NumberStyles.Float, invariantCulture, val) Then
                result.Add(val)
                Continue For
            End If

            ' Αλλιώς, το αγνοούμε
        Next

        Return result
    End Function

    ''' <summary>
    ''' Inverse transverse Mercator series on the GRS80 ellipsoid (a = 6378137, f = 1/298.257222101)
    ''' with scale 0.9996, central meridian 24 degrees and false easting 500000. The first argument
    ''' is treated as an easting and the second as a northing; outE receives the computed latitude
    ''' and outN the longitude, both in degrees.
    ''' </summary>
    Private Sub GGM2000_to_GGRS87(latDeg As Double, lonDeg As Double, ByRef outE As Double, ByRef outN As Double)
        Dim a As Double = 6378137.0
        Dim f As Double = 1.0 / 298.257222101
        ' e2 is the first eccentricity squared, 2f − f², about 0.00669438 for these values.
        Dim e2 As Double = 2 * f - f * f

        ' TM87 παράμετροι
        Dim k0 As Double = 0.9996
        ' Central meridian 3 + 21 = 24 degrees, converted to radians at FiKo.
        Dim lon0 As Double = 3 + 21.0

        ' Ψευδο-ανατολή και - βορρά
        Dim FalseEasting As Double = 500000.0
        Dim FalseNorthing As Double = 0.0

        ' The false easting is subtracted, so an input of 500000 lies on the central meridian,
        ' gives Diaka1 = 0 and a longitude of exactly 24 degrees.
        Dim E_y As Double = latDeg - FalseEasting
        Dim N_x As Double = lonDeg - FalseNorthing

        Dim I As Double = 1.0 - e2 / 4.0 - 3.0 * e2 * e2 / 64.0 - 5.0 * e2 * e2 * e2 / 256.0
        Dim II As Double = 3.0 / 8.0 * (e2 + e2 * e2 / 4.0 + 15.0 * e2 * e2 * e2 / 128.0)
        Dim III As Double = 15.0 / 256.0 * (e2 * e2 + 3 * e2 * e2 * e2 / 4.0)
        Dim Dia_IV As Double = 35.0 * e2 * e2 * e2 / 3072.0

        ' A northing of 0 gives A1 = 0, u = 0 and U1 = 0, so the latitude comes out at the
        ' equator.
        Dim A1 As Double = N_x / k0
        Dim u As Double = A1 / (a * I)
        ' eb and b1 to b4 turn the rectifying angle into the footpoint latitude U1 by a sine
        ' series in 2u, 4u, 6u and 8u.
        Dim eb As Double = (1.0 - Math.Sqrt(1.0 - e2)) / (1.0 + Math.Sqrt(1.0 - e2))
        Dim b1 As Double = 3.0 * eb / 2.0 - 27.0 * eb ^ 3.0 / 32.0
        Dim b2 As Double = 21.0 * eb * eb / 16.0 - 55.0 * eb ^ 4.0 / 32.0
        Dim b3 As Double = 151.0 * eb ^ 3.0 / 96.0
        Dim b4 As Double = 1097.0 * eb ^ 4.0 / 512.0
        Dim U1 As Double = u + b1 * Math.Sin(2.0 * u) + b2 * Math.Sin(4.0 * u) + b3 * Math.Sin(6.0 * u) + b4 * Math.Sin(8.0 * u)
        Dim SinfUn As Double = Math.Sin(U1)
        Dim Cosfun As Double = Math.Cos(U1)
        Dim Efaptomenikof As Double = Math.Tan(U1)
        Dim e_temno As Double = e2 / (1.0 - e2)
        ' Bathysyresh is the prime-vertical radius a/√(1 − e² sin²φ) and schedia the meridian
        ' radius a(1 − e²)/(1 − e² sin²φ)^1.5, both taken at the footpoint.
        Dim Bathysyresh As Double = a / (Math.Sqrt(1.0 - e2 * SinfUn * SinfUn))
        Dim schedia As Double = (a * (1.0 - e2)) / ((1.0 - e2 * SinfUn * SinfUn) ^ 1.5)
        ' N/ρ − 1 works out to e²cos²φ/(1 − e²), the second-eccentricity term the series needs.
        Dim CosPhi As Double = (Bathysyresh / schedia) - 1

        ' Diaka1 is the easting offset scaled by N·k0; the two series below use its even powers
        ' for latitude and its odd powers for longitude.
        Dim Diaka1 As Double = E_y / (Bathysyresh * k0)
        Dim d As Double = U1 - (((Bathysyresh * Efaptomenikof) / schedia) * (Diaka1 * Diaka1 / 2.0 - (5.0 + 3.0 * Efaptomenikof * Efaptomenikof + 10.0 * CosPhi - 4.0 * CosPhi * CosPhi - 9.0 * e_temno) * Diaka1 ^ 4.0 / 24.0 + (61.0 + 90.0 * Efaptomenikof * Efaptomenikof + 298.0 * CosPhi + 45.0 * Efaptomenikof ^ 4.0 - 252.0 * e_temno - 3.0 * CosPhi * CosPhi) * Diaka1 ^ 6.0 / 720.0))
        Dim FiKo As Double = lon0 * Math.PI / 180
        Dim Fi_sx As Double = FiKo + (Diaka1 - (1.0 + 2.0 * Efaptomenikof * Efaptomenikof + CosPhi) * Diaka1 ^ 3.0 / 6.0 + (5.0 + 28.0 * Efaptomenikof * Efaptomenikof + 24.0 * Efaptomenikof ^ 4.0 + 6.0 * CosPhi + 8.0 * CosPhi * Efaptomenikof * Efaptomenikof) * Diaka1 ^ 5.0 / 120.0) / Cosfun
        Dim A1DD As Double = d * 180.0 / Math.PI
        Dim Math_lat As Double = Fi_sx * 180.0 / Math.PI

        ' Latitude (A1DD) is written to outE and longitude (Math_lat) to outN.
        outE = A1DD
        outN = Math_lat
    End Sub
    ''' <summary>
    ''' Forward transverse Mercator with the same ellipsoid and projection constants: latitude and
    ''' longitude in degrees become easting and northing in metres, written to outE and outN.
    ''' </summary>
    Private Sub GGRS87_to_GGM2000(lat_Dd As Double, lon_Dd As Double, ByRef outE As Double, ByRef outN As Double)

        'TM87 CALC 2
        '_______________________________________________________________________

        Dim a As Double = 6378137.0
        Dim f As Double = 1.0 / 298.257222101
        Dim e2 As Double = 2 * f - f * f

        Dim k0 As Double = 0.9996
        Dim lon0 As Double = 3 + 21.0

        ' Degrees are converted to radians with π written out; Lam is the offset from the
        ' 24-degree central meridian, e.g. a longitude of 25 gives about 0.01745 rad.
        Dim Phi_lat As Double = lat_Dd * 3.141592653589793 / 180.0
        Dim Lam_lon As Double = lon_Dd * 3.141592653589793 / 180.0
        Dim Lam_0_lon0 As Double = lon0 * 3.141592653589793 / 180.0
        Dim Lam As Double = Lam_lon - Lam_0_lon0

        Dim SinfUn As Double = Math.Sin(Phi_lat)
        Dim CosfUn As Double = Math.Cos(Phi_lat)
        Dim Eaf As Double = Math.Tan(Phi_lat)

        Dim Thessa17 As Double = a / (Math.Sqrt(1.0 - e2 * SinfUn * SinfUn))
        Dim schedia As Double = (a * (1.0 - e2)) / ((1.0 - e2 * SinfUn * SinfUn) ^ 1.5)
        ' Again N/ρ − 1, the second-eccentricity term e′²cos²φ.
        Dim CosFiThe As Double = (Thessa17 / schedia) - 1

        Dim GammaTheta As Double = 1.0 - e2 / 4.0 - 3.0 * e2 * e2 / 64.0 - 5.0 * e2 * e2 * e2 / 256.0

        Dim III As Double = 3.0 / 8.0 * (e2 + e2 * e2 / 4.0 + 15.0 * e2 * e2 * e2 / 128.0)

        ' 0.05859375 is 15/256, the same coefficient written as a fraction for III in
        ' GGM2000_to_GGRS87.
        Dim IV As Double = 0.05859375 * (e2 * e2 + 3 * e2 * e2 * e2 / 4.0)
        Dim V As Double = 35.0 * e2 * e2 * e2 / 3072.0
        ' S is the meridian arc length from the equator to the latitude; at latitude 0 it is 0.
        Dim S As Double = a * (GammaTheta * Phi_lat - III * Math.Sin(2.0 * Phi_lat) + IV * Math.Sin(4.0 * Phi_lat) - V * Math.Sin(6.0 * Phi_lat))

        Dim Eaf2 As Double = Eaf * Eaf
        Dim A2 As Double = CosFiThe
        ' L = Δλ·cosφ drives both series; on the central meridian L is 0, which gives easting
        ' 500000 and northing k0·S.
        Dim L As Double = Lam * CosfUn

        Dim N90 As Double = k0 * (S + Thessa17 * Eaf * (L * L / 2 + (5.0 - Eaf2 + 9 * A2 + 4 * A2 * A2) * L ^ 4.0 / 24.0 + (61.0 - 58.0 * Eaf2 + Eaf2 * Eaf2 + 600.0 * A2 - 330 * e2) * L ^ 6.0 / 720.0))

        Dim E97 As Double = k0 * (Thessa17 * (L + (1.0 - Eaf2 + A2) * L ^ 3.0 / 6.0 + (5.0 - 18.0 * Eaf2 + Eaf2 * Eaf2 + 72.0 * A2 + 58 * e2) * L ^ 5.0 / 120.0))

        ' A false easting of 500000 is added; the false northing is zero.
        Dim E As Double = E97 + 500000.0
        Dim n As Double = N90 + 0.0

        outE = E
        outN = n

    End Sub
    ' ============================================================
    '                       FORM LOAD
    ' ============================================================

    Private Sub Form_polygonaKtimatologioy_load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Copies the current culture, replaces its group and decimal separators and installs it on
        ' the UI thread, so later default ToString and Parse calls here use those separators; that
        ' is why the query, the text lines and the JSON pass CultureInfo.InvariantCulture
        ' explicitly.
        Dim culture As CultureInfo = CType(CultureInfo.CurrentCulture.Clone(), CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = Protector.ekyHrWWdEQ(204936)
        culture.NumberFormat.NumberDecimalSeparator = Protector.ekyHrWWdEQ(204942)

        Thread.CurrentThread.CurrentCulture = culture
        Thread.CurrentThread.CurrentUICulture = culture

        ' Positioning is optional: if the helper returns False or throws, the form keeps its
        ' designer start position and the exception is discarded.
        Try
            Dim location_0 As Point
            Dim isPositionCorrect As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, location_0)
            If isPositionCorrect = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = location_0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' ============================================================
    '            ΚΥΡΙΟΣ ΠΙΝΑΚΑΣ
    ' ============================================================

    Public PinakasKtimaPolygons As New List(Of Class_DxfToCad.ktima_polygon)


    'Κουμπι πρόσθετων επιλογών
    '=======================================================================================================
    Private Sub cbPolygon_CheckedChanged(sender As Object, e As EventArgs) Handles cbPolygon.CheckedChanged
        ' All three checkbox handlers apply the same rule. The insert button is enabled while any
        ' box is checked. cbBlock is usable only with cbKaek plus at least one polygon box;
        ' otherwise it is cleared before being disabled, so it reads False whenever these handlers
        ' disable it.
        If cbPolygon.Checked Then
            BtnInsertPolygons.Enabled = True
        End If

        ' Example: unchecking cbPolygon while cbPolygonEK is still checked leaves the button
        ' enabled, since this test needs all three unchecked.
        If cbPolygon.Checked = False And cbPolygonEK.Checked = False And cbKaek.Checked = False Then
            BtnInsertPolygons.Enabled = False
        End If

        If (cbPolygon.Checked = True Or cbPolygonEK.Checked = True) And cbKaek.Checked = True Then
            cbBlock.Enabled = True
        Else
            cbBlock.Checked = False
            cbBlock.Enabled = False
        End If
    End Sub

    Private Sub cbKaek_CheckedChanged(sender As Object, e As EventArgs) Handles cbKaek.CheckedChanged
        ' Repeats the full test rather than reacting only to this box, so the result does not
        ' depend on which checkbox changed last.
        If cbKaek.Checked Then
            BtnInsertPolygons.Enabled = True
        End If

        If cbPolygon.Checked = False And cbPolygonEK.Checked = False And cbKaek.Checked = False Then
            BtnInsertPolygons.Enabled = False
        End If

        If (cbPolygon.Checked = True Or cbPolygonEK.Checked = True) And cbKaek.Checked = True Then
            cbBlock.Enabled = True
        Else
            cbBlock.Checked = False
            cbBlock.Enabled = False
        End If
    End Sub

    Private Sub cbPolygonEK_CheckedChanged(sender As Object, e As EventArgs) Handles cbPolygonEK.CheckedChanged
        ' Same full test again, keeping the three handlers in agreement.
        If cbPolygonEK.Checked Then
            BtnInsertPolygons.Enabled = True
        End If

        If cbPolygon.Checked = False And cbPolygonEK.Checked = False And cbKaek.Checked = False Then
            BtnInsertPolygons.Enabled = False
        End If

        If (cbPolygon.Checked = True Or cbPolygonEK.Checked = True) And cbKaek.Checked = True Then
            cbBlock.Enabled = True
        Else
            cbBlock.Checked = False
            cbBlock.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Title shared by every completion and error message of the insert flow.
    ''' </summary>
    Private messageTitle As String = Protector.ekyHrWWdEQ(204054)

    ' ============================================================
    '                     INSERT BUTTON
    ' ============================================================

    Private Sub BtnInsertPolygons_Click(sender As Object, e As EventArgs) Handles BtnInsertPolygons.Click
        ' Reads a property on cadCommands by name at run time; the late-bound call and the CBool
        ' conversion run before the Try below.
        Dim is_Autocad_Run As Boolean = CBool(CallByName(cadCommands, Protector.ekyHrWWdEQ(204948), CallType.Get))
        If is_Autocad_Run = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Return
        End If

        Try

            ' Builds the DXF path, then DrawPolygonaKtimatologioy2 writes PinakasKtimaPolygons
            ' into it using the checkbox states and the height from NUD_KaekHight; a False result
            ' stops the flow before any CAD command.
            Dim DxfDocumentSavePathName4 As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()

            Dim isDxfCreated1 As Boolean = Class_DxfToCad.DrawPolygonaKtimatologioy2(PinakasKtimaPolygons, DxfDocumentSavePathName4, cbPolygon.Checked, cbPolygonEK.Checked, cbKaek.Checked, cbBlock.Checked, NUD_KaekHight.Value)

            If isDxfCreated1 = False Then
                Class_Varius.lorlefen_message5(messageTitle, Protector.ekyHrWWdEQ(204974), "")
                Exit Sub
            End If

            ' Each wait gives the CAD side time to finish a command before the next is sent; it
            ' blocks the UI thread for its duration.
            System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)



            'Open dxf file into a new cad drawing
            '_________________________________________________________________
            Try
                ' Opens the written DXF through a method looked up by name on cadCommands; a
                ' failure ends the flow with an error message and leaves the form open.
                CallByName(cadCommands, Protector.ekyHrWWdEQ(205082), CallType.Method, DxfDocumentSavePathName4)
            Catch ex As Exception
                Class_Varius.lorlefen_message5(messageTitle, Protector.ekyHrWWdEQ(205120), "")
                Exit Sub
            End Try

            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            'Close opened cad drawing
            '____________________________________________________________________
            Try
                ' If this command throws, the form is closed, but execution still continues to the
                ' completion message and the Close below.
                CallByName(cadCommands, Protector.ekyHrWWdEQ(205228), CallType.Method)
            Catch ex As Exception
                Me.Close()
            End Try

            Class_Varius.lorlefen_message5(messageTitle, Protector.ekyHrWWdEQ(205254), "")

            Me.Close()

        Catch ex As Exception
            ' Any other exception in the flow, including one from the DXF writer, shows a generic
            ' error and leaves the form open.
            Class_Varius.lorlefen_message5(messageTitle, Protector.ekyHrWWdEQ(205368), "")

        End Try
    End Sub

    ' ============================================================
    '              BUILD POLYGONS
    ' ============================================================

    Private Async Sub Form_polygonaKtimatologioy_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' -------------------------------
        ' BUILD BBOX IN WGS84
        ' -------------------------------
        Dim firstEast As Double,
            firstNorth As Double,
            secondEast As Double,
            secondNorth As Double,
            p3BLat As Double,
            p3BLng As Double,
            p4BLat As Double,
            p4BLng As Double,
            boxBLatMin As Double,
            boxBLngMin As Double,
            boxBLatMax As Double,
            boxBLngMax As Double

        ' Takes the two corners of the requested area, index 0 easting and index 1 northing,
        ' queries the service for features in that box, and fills PinakasKtimaPolygons and
        ' TB_polygon. It then hands the polygons to the map page. As an Async Sub, its exceptions
        ' reach only the Try below.
        firstEast = ParcelAreaFirstCorner(0)
        firstNorth = ParcelAreaFirstCorner(1)

        secondEast = ParcelAreaSecondCorner(0)
        secondNorth = ParcelAreaSecondCorner(1)

        Try
            TB_polygon.Clear()
            ' Clearing first means the insert button acts only on polygons from this request.
            Me.PinakasKtimaPolygons.Clear()

            ' Sets the process-wide ServicePointManager protocol to TLS 1.2 only; the assignment
            ' replaces the allowed set rather than adding to it.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            CoordTransforms.Egsa87_To_Etrs89(firstEast, firstNorth, p3BLat, p3BLng)
            CoordTransforms.Egsa87_To_Etrs89(secondEast, secondNorth, p4BLat, p4BLng)

            ' Min and max make the box independent of corner order: corners at latitudes 38.1 and
            ' 37.9 give boxBLatMin 37.9 and boxBLatMax 38.1.
            boxBLatMin = Math.Min(p3BLat, p4BLat)
            boxBLatMax = Math.Max(p3BLat, p4BLat)
            boxBLngMin = Math.Min(p3BLng, p4BLng)
            boxBLngMax = Math.Max(p3BLng, p4BLng)

            ' The invariant culture keeps a period as decimal separator in the query, despite the
            ' thread culture installed in Load.
            Dim paramsP As String = String.Format(CultureInfo.InvariantCulture, Protector.ekyHrWWdEQ(335130), boxBLatMin, boxBLngMin, boxBLatMax, boxBLngMax)
            Dim infoszlayer As String = Protector.ekyHrWWdEQ(335164) & paramsP & Protector.ekyHrWWdEQ(335604)

            Dim json_Text3 As String

            Using client As New HttpClient()
                ' GetStringAsync throws on a non-success status or after the 25-second timeout;
                ' both land in the outer Catch, which reports the error and closes the form.
                client.Timeout = TimeSpan.FromSeconds(25)
                json_Text3 = Await client.GetStringAsync(infoszlayer)
            End Using

            ' The reply is parsed as XML; malformed text throws into the same Catch.
            Dim xdoc_SearchMethod As XDocument = XDocument.Parse(json_Text3)
            Dim ns_OGC As XNamespace = Protector.ekyHrWWdEQ(335736)
            Dim ns_GML As XNamespace = Protector.ekyHrWWdEQ(335824)

            Dim polygonCount8 As Integer = 0
            Dim polygonCountEK As Integer = 0

            ' Each matching feature element becomes one ktima_polygon with fresh empty point
            ' lists, and it is added to PinakasKtimaPolygons even when no coordinates are found.
            For Each f In xdoc_SearchMethod.Descendants(ns_OGC + Protector.ekyHrWWdEQ(335888))
                Dim poly As New Class_DxfToCad.ktima_polygon
                poly.points_wgs84 = New List(Of Class_DxfToCad.WGS84Point)()
                poly.points_egsa = New List(Of Class_DxfToCad.EgsaPoint)()

                Dim kaekValue As String = ""
                ' kaek comes from the first element with the first name, falling back to the first
                ' with the second name; with neither present it stays an empty string.
                Dim eEKNode = f.Descendants(ns_OGC + Protector.ekyHrWWdEQ(335922)).FirstOrDefault()

                If eEKNode IsNot Nothing Then
                    kaekValue = eEKNode.Value.Trim()
                Else
                    Dim ApoplrostikesNode = f.Descendants(ns_OGC + Protector.ekyHrWWdEQ(335978)).FirstOrDefault()
                    If ApoplrostikesNode IsNot Nothing Then
                        kaekValue = ApoplrostikesNode.Value.Trim()
                    End If
                End If

                poly.kaek = kaekValue

                Dim wgs84_list As New List(Of Class_DxfToCad.WGS84Point)()

                ' Two geometry layouts are read: the first path yields coordinate lists consumed
                ' in pairs, and the fallback path yields one point per element.
                Dim coordsNodes = f.Descendants(ns_GML + Protector.ekyHrWWdEQ(335996)).Descendants(ns_GML + Protector.ekyHrWWdEQ(336016)).Descendants(ns_GML + Protector.ekyHrWWdEQ(336040)).ToList()

                If coordsNodes.Count > 0 Then
                    For Each coordsNode In coordsNodes
                        Dim raw As String = coordsNode.Value
                        Dim nums = Me.ParseXYListFromConsoleEK(raw)

                        Dim i As Integer
                        ' Pairs are read as (lat, lng); the Count − 2 bound drops an odd trailing
                        ' value, e.g. five numbers give i = 0 and 2, so two points.
                        For i = 0 To nums.Count - 2 Step 2
                            wgs84_list.Add(New Class_DxfToCad.WGS84Point With {.lat = nums(i), .lng = nums(i + 1)})
                        Next
                    Next
                Else
                    Dim posList = f.Descendants(ns_GML + Protector.ekyHrWWdEQ(336058)).Descendants(ns_GML + Protector.ekyHrWWdEQ(336078)).Descendants(ns_GML + Protector.ekyHrWWdEQ(336102)).ToList()

                    For Each pl In posList
                        Dim rawNums As String = pl.Value
                        Dim nums = Me.ParseXYListFromConsoleEK(rawNums)

                        ' Each fallback element contributes only its first two numbers; elements
                        ' with fewer are skipped.
                        If nums.Count >= 2 Then
                            wgs84_list.Add(New Class_DxfToCad.WGS84Point With {.lat = nums(0), .lng = nums(1)})
                        End If
                    Next
                End If

                poly.points_wgs84.AddRange(wgs84_list)

                ' Every geographic point gets a projected counterpart numbered from 1 as a string
                ' in aa, with z 0 and an empty description, so points_egsa matches points_wgs84 in
                ' count and order.
                Dim index As Integer = 1
                For Each wgsCoord In poly.points_wgs84
                    Dim eValue As Double, nValue As Double
                    CoordTransforms.LatLonEtrs89_To_Egsa87(wgsCoord.lat, wgsCoord.lng, eValue, nValue)

                    Dim ep As New Class_DxfToCad.EgsaPoint With {
                        .aa = index.ToString(),
                        .x = eValue,
                        .y = nValue,
                        .z = 0.0,
                        .description = ""
                    }
                    poly.points_egsa.Add(ep)

                    index += 1
                Next

                ' A polygon counts as EK when kaek is non-empty and contains either of two
                ' markers, ignoring case; Not IndexOf(...) < 0 is the same test as >= 0. EK
                ' polygons are only counted, while the rest are listed in TB_polygon with a header
                ' line and one line per projected point.
                Dim isEkPolygon = Not String.IsNullOrEmpty(poly.kaek) AndAlso (poly.kaek.IndexOf(Protector.ekyHrWWdEQ(336112), StringComparison.OrdinalIgnoreCase) >= 0 OrElse Not poly.kaek.IndexOf(Protector.ekyHrWWdEQ(336120), StringComparison.OrdinalIgnoreCase) < 0)

                If isEkPolygon Then
                    polygonCountEK += 1
                Else
                    TB_polygon.AppendText(Protector.ekyHrWWdEQ(336128) & poly.kaek & Environment.NewLine)

                    For Each egsaPoint In poly.points_egsa
                        Dim coordsLine As String = String.Format(CultureInfo.InvariantCulture, Protector.ekyHrWWdEQ(336142), egsaPoint.x, egsaPoint.y)
                        TB_polygon.AppendText(coordsLine & Environment.NewLine)
                    Next

                    polygonCount8 += 1
                End If

                ' Both kinds are kept, so the insert step and the map also receive EK polygons.
                Me.PinakasKtimaPolygons.Add(poly)
            Next

            ' With no features the text box holds only the fixed message; otherwise three summary
            ' lines follow the listing.
            If polygonCount8 = 0 AndAlso polygonCountEK = 0 Then
                TB_polygon.Text = Protector.ekyHrWWdEQ(336172)
            Else
                TB_polygon.AppendText(Protector.ekyHrWWdEQ(336246) & Environment.NewLine)
                TB_polygon.AppendText(Protector.ekyHrWWdEQ(336338) & polygonCount8.ToString() & Environment.NewLine)
                TB_polygon.AppendText(Protector.ekyHrWWdEQ(336384) & polygonCountEK.ToString() & Environment.NewLine)
            End If

            ' ---------- JSON Preparation ----------
            Dim jsonSb As New System.Text.StringBuilder()
            ' The JSON array is written by hand as one object per polygon, carrying kaek and its
            ' geographic points.
            jsonSb.Append("["c)

            Dim firstPoly As Boolean = True

            For Each poly2 In Me.PinakasKtimaPolygons
                ' Polygons with fewer than three points are left out of the map data because they
                ' cannot enclose an area; firstPoly changes only for emitted entries, so skipped
                ' ones leave no stray comma.
                If poly2.points_wgs84 Is Nothing OrElse poly2.points_wgs84.Count < 3 Then
                    Continue For
                End If

                If Not firstPoly Then
                    jsonSb.Append(","c)
                Else
                    firstPoly = False
                End If

                Dim kaekStr As String = If(poly2.kaek, String.Empty)
                ' Two replacements are applied to kaek before it is placed between fixed text
                ' fragments.
                kaekStr = kaekStr.Replace(Protector.ekyHrWWdEQ(336464), Protector.ekyHrWWdEQ(336470)).Replace(Protector.ekyHrWWdEQ(336478), Protector.ekyHrWWdEQ(336484))

                jsonSb.Append(Protector.ekyHrWWdEQ(336492))
                jsonSb.Append(kaekStr)
                jsonSb.Append(Protector.ekyHrWWdEQ(336514))

                Dim i As Integer
                For i = 0 To poly2.points_wgs84.Count - 1
                    Dim pt = poly2.points_wgs84(i)

                    jsonSb.Append(Protector.ekyHrWWdEQ(336538))
                    ' Invariant formatting keeps a period decimal separator in the JSON under the
                    ' custom thread culture.
                    jsonSb.Append(pt.lat.ToString(CultureInfo.InvariantCulture))
                    jsonSb.Append(Protector.ekyHrWWdEQ(336556))
                    jsonSb.Append(pt.lng.ToString(CultureInfo.InvariantCulture))
                    jsonSb.Append(Protector.ekyHrWWdEQ(336574))

                    If i < poly2.points_wgs84.Count - 1 Then
                        jsonSb.Append(","c)
                    End If
                Next

                jsonSb.Append(Protector.ekyHrWWdEQ(336580))
            Next

            jsonSb.Append("]"c)

            Dim polygonsJson As String = jsonSb.ToString()

            ' ---------- WebView2 Initialization ----------
            If WebView21 Is Nothing Then
                MessageBox.Show(Protector.ekyHrWWdEQ(336588))
                Exit Sub
            End If

            ' CoreWebView2 is Nothing until this call completes, so the settings and the event
            ' handler must come after it.
            Await WebView21.EnsureCoreWebView2Async(Nothing)
            WebView21.CoreWebView2.Settings.AreDevToolsEnabled = True

            ' ThisisBreak lets the script run once: it turns True only after ExecuteScriptAsync
            ' completes, so a failed navigation or a script exception leaves it False and a later
            ' completed navigation tries again.
            Dim ThisisBreak As Boolean = False

            ' The handler is attached before Source is set so the map page's first
            ' NavigationCompleted is not missed; it captures polygonsJson and places it between
            ' two fixed script fragments.
            AddHandler WebView21.CoreWebView2.NavigationCompleted, Async Sub(sender2 As Object, args2 As CoreWebView2NavigationCompletedEventArgs)
                                                                       If ThisisBreak Then
                                                                           Return
                                                                       End If

                                                                       If Not args2.IsSuccess Then
                                                                           MessageBox.Show(Protector.ekyHrWWdEQ(375846) & args2.HttpStatusCode.ToString())
                                                                           Return
                                                                       End If
                                                                       Try
                                                                           Dim script As String = Protector.ekyHrWWdEQ(375898) & polygonsJson & Protector.ekyHrWWdEQ(375936)
                                                                           Await WebView21.CoreWebView2.ExecuteScriptAsync(script)
                                                                           ThisisBreak = True
                                                                       Catch ex As Exception
                                                                           MessageBox.Show(Protector.ekyHrWWdEQ(376166) & ex.Message)
                                                                       End Try
                                                                   End Sub

            ' The map page is a local file under the application folder, loaded through a file
            ' Uri.
            Dim mapUrl As String = System.IO.Path.Combine(Application.StartupPath, Protector.ekyHrWWdEQ(336676))
            WebView21.Source = New Uri(mapUrl)

        Catch ex As Exception
            ' Failures above in the request, the XML, the transformations or the WebView2 setup
            ' show their message and close the form.
            MessageBox.Show(Protector.ekyHrWWdEQ(336706) & ex.Message)
            Me.Close()
            Exit Sub
        End Try
    End Sub

End Class
