' Builds a DXF drawing of a closed parcel outline from an ordered list of points, saves it to a
' file path, and returns True on success or False if anything throws. All settings arrive by
' position in one ArrayList. The function adds optional circles, point names and edge-length
' labels, closes the point list by appending its first point, and then either saves at once or
' lays out a coordinate table whose size comes from text height and string lengths. The table has
' three layouts chosen by diastasi, followed by optional caption, area and perimeter notes and one
' final save. The helpers maxArithmosXaraktirwnAA, embadonIdioktisias and mesosOrosSimeiwn are all
' called on the closed list.
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json
Imports Emgu.CV
Imports Emgu.CV.Util
Imports Emgu.CV.Structure
Imports Emgu.CV.CvEnum
Imports netDxf
Imports System.Web.ModelBinding
Imports netDxf.Tables
Imports netDxf.Entities
Imports Clipper2Lib
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Web

Partial Public Class Class_DxfToCad

    ''' <summary>
    ''' Settings are read by position from protimisisSxediasis, so callers must fill all 18 slots (0
    ''' to 17) in exactly this order with values convertible to the declared types. A missing slot
    ''' or a failed conversion throws inside the Try, and the function returns False without writing
    ''' anything. The file is written only by doc.Save, so any failure before a save leaves no
    ''' output.
    ''' </summary>
    Public Shared Function stoixiaIdioktias2(ByVal protimisisSxediasis As ArrayList) As Boolean
        ' Set to True only after a doc.Save call returns.
        Dim epistrofi As Boolean
        Try
            ' Slot 0 is the output file path handed to doc.Save.
            Dim CADpath As String = protimisisSxediasis(0)
            ' The List is a reference type, so this is the caller's own list. The closing point
            ' appended below is therefore added to the caller's list too, and calling again with
            ' the same list appends another copy of the first point.
            Dim syntetagmenesFinal As List(Of dxfLorlefenPoint) = protimisisSxediasis(1)
            ' Used both as the circle Radius and as the base of the point-name offset.
            Dim diametros As Double = protimisisSxediasis(2)
            ' Turns on the circle layer.
            Dim kykloi As Boolean = protimisisSxediasis(3)
            Dim megethosKeimenou As Double = protimisisSxediasis(4)
            ' Turns on the point-name layer.
            Dim onomataShmeiwn As Boolean = protimisisSxediasis(5)
            ' Turns on the edge-length labels drawn beside each edge.
            Dim dieuthinseis As Boolean = protimisisSxediasis(6)
            ' Selects one of three edge-label formats; any other value falls back to the plain
            ' length.
            Dim morfiDieuthynsis As Integer = protimisisSxediasis(7)
            ' Serves both as the edge-label text height and as the distance each label is pushed
            ' off its edge.
            Dim endeixiVima As Double = protimisisSxediasis(8)
            ' When False, the drawing is saved right after the edge labels, and no table or notes
            ' are drawn.
            Dim toixos As Boolean = protimisisSxediasis(9)
            ' Top-left corner of the table together with Y0parameter. Every table rule and cell
            ' position is measured from this origin.
            Dim X0parameter As Double = protimisisSxediasis(10)
            Dim Y0parameter As Double = protimisisSxediasis(11)
            ' Table text height. It also sets the row height (2 × ypsosKeimenou) and the estimated
            ' character width used for the column widths.
            Dim ypsosKeimenou As Double = protimisisSxediasis(12)
            ' Chooses table layout 1, 2 or 3; any other value draws no table.
            Dim diastasi As Integer = protimisisSxediasis(13)
            ' Optional caption printed centred above the table.
            Dim kanadaWMRID As String = protimisisSxediasis(14)
            ' Turns on the area note under the table.
            Dim embadon As Boolean = protimisisSxediasis(15)
            ' Turns on the perimeter note.
            Dim perimetro As Boolean = protimisisSxediasis(16)
            ' Number of decimals for coordinates. Only 2 gives two-decimal X/Y cells, and every
            ' other value gives three. It also rounds and formats the largest coordinate that
            ' sizes the X and Y columns.
            Dim anakrivesDekadikaPSyst As Integer = protimisisSxediasis(17)
            ' Every entity goes into this one document, which is saved once at the end of
            ' whichever branch finishes.
            Dim doc As New DxfDocument
            ' Each point gets a circle on layer KYKLOI, centred on the point at Z 0.
            If kykloi = True Then
                Dim layer = New Layer("KYKLOI")
                For Each pt In syntetagmenesFinal
                    Dim vCenter As New netDxf.Vector3
                    vCenter.X = pt.x
                    vCenter.Y = pt.y
                    vCenter.Z = 0
                    Dim kyklos As netDxf.Entities.Circle = New netDxf.Entities.Circle()
                    ' The diametros setting goes straight into Radius with no scaling.
                    kyklos.Radius = diametros
                    kyklos.Center = vCenter
                    kyklos.Layer = layer
                    doc.AddEntity(kyklos)
                Next
            End If

            ' Each name label is shifted diametros × 1.2 up and to the right of its point, which
            ' puts it about 1.7 × diametros away diagonally, clear of a circle of radius
            ' diametros. With diametros 0.5, a point at (100, 200) gets its label at (100.6,
            ' 200.6).
            If onomataShmeiwn = True Then
                Dim layer = New Layer("ONOMA-SHMEIOU")
                For Each pt In syntetagmenesFinal
                    Dim txt As netDxf.Entities.Text = New netDxf.Entities.Text
                    Dim vCentert As New netDxf.Vector3
                    vCentert.X = pt.x + diametros * 1.2
                    vCentert.Y = pt.y + diametros * 1.2
                    vCentert.Z = 0
                    txt.Layer = layer
                    txt.Position = vCentert
                    txt.Height = megethosKeimenou
                    ' The point's aa value is the label text; the label height is
                    ' megethosKeimenou, not the table's ypsosKeimenou.
                    txt.Value = pt.aa
                    doc.AddEntity(txt)
                Next
            End If
            'βαζω βαθμιδω το πρωτο σημειο 
            syntetagmenesFinal.Add(syntetagmenesFinal(0))
            'εδω γραφω τις διευθυνσεις 
            If dieuthinseis = True Then

                Dim dieuthynsi As Double
                Dim keimenoDieuthynsis As String

                ' The first point was appended just above, so a list of n points now holds n + 1
                ' entries. This loop therefore visits n edges, the last one running from the final
                ' point back to the first. An empty list never gets this far, because reading its
                ' first element for the append throws and the function returns False.
                Dim layer = New Layer("DIEYTHYNSEIS")
                For ix = 0 To syntetagmenesFinal.Count - 2 Step 1

                    ' Length of the edge between consecutive points, rounded to two decimals
                    ' before it is formatted with one.
                    dieuthynsi = GeometryMath.Distance(syntetagmenesFinal(ix).x, syntetagmenesFinal(ix).y, syntetagmenesFinal(ix + 1).x, syntetagmenesFinal(ix + 1).y)
                    dieuthynsi = Math.Round(dieuthynsi, 2)
                    Dim vCenter As New netDxf.Vector3
                    ' The label starts at the edge midpoint and is pushed sideways further down.
                    vCenter.X = (syntetagmenesFinal(ix).x + syntetagmenesFinal(ix + 1).x) / 2
                    vCenter.Y = (syntetagmenesFinal(ix).y + syntetagmenesFinal(ix + 1).y) / 2
                    vCenter.Z = 0
                    ' The two edge endpoints are copied into Vertex objects only to feed
                    ' goniaDieuthinis.
                    Dim esdy0AbsisaAntikeimenouLlin As New DrawingCache.Data.Vertex
                    Dim esdy1AbsisaAntikeimenouLlin As New DrawingCache.Data.Vertex
                    esdy0AbsisaAntikeimenouLlin.X = syntetagmenesFinal(ix).x
                    esdy0AbsisaAntikeimenouLlin.Y = syntetagmenesFinal(ix).y
                    esdy1AbsisaAntikeimenouLlin.X = syntetagmenesFinal(ix + 1).x
                    esdy1AbsisaAntikeimenouLlin.Y = syntetagmenesFinal(ix + 1).y
                    ' The angle from goniaDieuthinis becomes the text rotation below, and the
                    ' arithmetic there treats it as radians.
                    Dim esdyAPHAntikeimenouLlin As Double =
                        Class_Mikotomi.mathMikotomi.goniaDieuthinis(esdy0AbsisaAntikeimenouLlin.X, esdy0AbsisaAntikeimenouLlin.Y, esdy1AbsisaAntikeimenouLlin.X, esdy1AbsisaAntikeimenouLlin.Y)
                    'the index represents diffeent styles of the text
                    Select Case morfiDieuthynsis
                        ' Format 1 gives the bare length with one decimal; points (0,0) and (3,4)
                        ' give "5.0".
                        Case 1
                            keimenoDieuthynsis = dieuthynsi.ToString("F1")
                        ' Format 2 puts the two point names first, so an edge from A to B of
                        ' length 5 reads "A-B-5.0".
                        Case 2
                            keimenoDieuthynsis = syntetagmenesFinal(ix).aa & "-" & syntetagmenesFinal(ix + 1).aa &
                                               "-" & dieuthynsi.ToString("F1")
                        ' Format 3 puts the names in brackets and appends π, giving "(A-B) 5.0π".
                        Case 3
                            keimenoDieuthynsis = "(" & syntetagmenesFinal(ix).aa & "-" & syntetagmenesFinal(ix + 1).aa &
                                               ") " & dieuthynsi.ToString("F1") & "π"
                        Case Else
                            ' Unknown format numbers, zero included, behave like format 1.
                            keimenoDieuthynsis = dieuthynsi.ToString("F1")

                    End Select

                    ' The rotation starts as π/2 minus the edge angle and is then wrapped into 0
                    ' to 2π by a single subtraction or addition of a full turn.
                    Dim diefthinsiAktinio As Double = -esdyAPHAntikeimenouLlin + 1.5707963267948966
                    If diefthinsiAktinio > 6.283185307179586 Then
                        diefthinsiAktinio = diefthinsiAktinio - 6.283185307179586
                    End If
                    If diefthinsiAktinio < 0 Then
                        diefthinsiAktinio = diefthinsiAktinio + 6.283185307179586
                    End If
                    ' Angles strictly between π/2 and 3π/2 would leave the text upside down, so
                    ' they are turned by π. The result then lies in 0 to π/2 or in 3π/2 to 5π/2.
                    ' For example, 2.0 rad (about 115°) becomes 5.14 rad and is written as 295°.
                    If 1.5707963267948966 < diefthinsiAktinio AndAlso diefthinsiAktinio < 4.71238898038469 Then
                        diefthinsiAktinio = diefthinsiAktinio + 3.141592653589793
                    End If
                    ' periptosiStrofis − π/2 equals −diefthinsiAktinio up to a full turn, which
                    ' sin and cos ignore. So the shift below is endeixiVima × (−sin r, cos r): one
                    ' label height along the text's own upward direction, perpendicular to the
                    ' edge.
                    Dim periptosiStrofis = 1.5707963267948966 - diefthinsiAktinio
                    If periptosiStrofis < 0 Then
                        periptosiStrofis = periptosiStrofis + 6.283185307179586
                    End If
                    ' For r = 0 the label keeps its X and moves up by endeixiVima. For r = π/2 it
                    ' moves left by endeixiVima and keeps its Y.
                    vCenter.X += (endeixiVima * Math.Sin(periptosiStrofis - 1.5707963267948966))
                    vCenter.Y += (endeixiVima * Math.Cos(periptosiStrofis - 1.5707963267948966))
                    Dim txt As netDxf.Entities.Text = New netDxf.Entities.Text
                    txt.Position = vCenter
                    txt.Layer = layer
                    txt.Value = keimenoDieuthynsis
                    ' The label height equals the offset, so the text clears the edge line by
                    ' about half its height.
                    txt.Height = endeixiVima
                    ' DXF text rotation is in degrees, so the radians are converted and rounded to
                    ' a whole degree.
                    txt.Rotation = Math.Round(diefthinsiAktinio * 360 / 6.283185307179586, 0)
                    ' MiddleCenter makes Position the centre of the label, which is the shifted
                    ' edge midpoint.
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)
                Next
            End If

            ' Without a table the drawing is complete here, so it is saved and the function
            ' returns True at once.
            If toixos = False Then
                doc.Save(CADpath)
                epistrofi = True
                Return epistrofi
            End If

            ' llin is reassigned to a fresh Line before each table rule is set up.
            Dim llin As netDxf.Entities.Line
            ' All table lines, table text, the caption and the area and perimeter notes go on this
            ' one layer.
            Dim layerSxediasis As Layer = New Layer("SXEDIASH_PINAKA")
            'βρίσκω το μέγιστο για να υπολογίσω το πλάτος.
            Dim maxOysias = syntetagmenesFinal(0).x
            ' The largest X and largest Y over the closed list are tracked; the appended first
            ' point changes neither. They are used only to size the two coordinate columns.
            Dim maxOysia = syntetagmenesFinal(0).y
            For ix = 1 To syntetagmenesFinal.Count - 1
                If syntetagmenesFinal(ix).x > maxOysias Then maxOysias = syntetagmenesFinal(ix).x
                If syntetagmenesFinal(ix).y > maxOysia Then maxOysia = syntetagmenesFinal(ix).y
            Next
            ' The larger of the two maxima is rounded and then formatted with no digit grouping,
            ' so its character count estimates the widest coordinate text. For example, 475123.456
            ' with 3 decimals gives "475123.456", which is 10 characters.
            Dim megisti_antiprosopeftiki_timi_x_to_maxOysias As Double = Math.Max(maxOysias, maxOysia)
            megisti_antiprosopeftiki_timi_x_to_maxOysias = Math.Round(megisti_antiprosopeftiki_timi_x_to_maxOysias, anakrivesDekadikaPSyst)
            Dim meCommaTheMegistiAntiprosopeftikiNoumerikiTimi As String = FormatNumber(megisti_antiprosopeftiki_timi_x_to_maxOysias.ToString, anakrivesDekadikaPSyst, TriState.False, TriState.False, TriState.False)
            'Προσδιορίζω το ευρος κατασης της στηλης της αριθμητικης αποτύπωσης της Χ και Ψ
            Dim dekadesTousXSs = meCommaTheMegistiAntiprosopeftikiNoumerikiTimi.Length
            ' The direction column is at least 12 characters wide. It grows to fit the longest
            ' "name-name-length" string with two decimals; "12-13-105.27" is exactly 12 characters
            ' and keeps the minimum.
            Dim platosStilisKeimenoDiefthinsis As Integer = 12
            For ix = 0 To syntetagmenesFinal.Count - 2 Step 1
                Dim dieuthynsi As Double = GeometryMath.Distance(syntetagmenesFinal(ix).x, syntetagmenesFinal(ix).y, syntetagmenesFinal(ix + 1).x, syntetagmenesFinal(ix + 1).y)
                dieuthynsi = Math.Round(dieuthynsi, 2)
                ' The edge text is measured the same way the layouts later write it, so the widest
                ' label fits its column.
                Dim diefthinsiNoumerikoStoixeio As Integer = (syntetagmenesFinal(ix).aa & "-" & syntetagmenesFinal(ix + 1).aa & "-" & dieuthynsi.ToString("F2")).Length
                If diefthinsiNoumerikoStoixeio > platosStilisKeimenoDiefthinsis Then
                    platosStilisKeimenoDiefthinsis = diefthinsiNoumerikoStoixeio
                End If

            Next
            ' The point-name column width in characters comes from maxArithmosXaraktirwnAA on the
            ' closed list, with a floor of 3.
            Dim platosStilisKeimenoShmeiou As Integer = maxArithmosXaraktirwnAA(syntetagmenesFinal)
            If platosStilisKeimenoShmeiou < 3 Then
                platosStilisKeimenoShmeiou = 3
            End If
            ' Character width is estimated as text height / 1.7, so a height of 1.7 gives one
            ' drawing unit per character.
            Dim platosxaraktiron As Double = ypsosKeimenou / 1.7
            ' Remains 0 when diastasi is not 1, 2 or 3. In that case the caption and the area note
            ' are centred on X0parameter.
            Dim platosPinaka As Double

            ' All layouts share these column widths: name S × w × 3, X and Y D × w × 2 each, and
            ' direction L × w × 2, where S, D and L are the character counts above and w is the
            ' character width. Rows are 2 × ypsosKeimenou tall, and the header band spans the
            ' first two text heights below Y0parameter.
            Select Case diastasi
                ' Layout 1 has one row per entry of the closed list, so the first point is listed
                ' again at the bottom. The direction column is staggered by half a row so that
                ' each edge label sits between the rows of its two points.
                Case 1
                    ' With S 3, D 10, L 12 and w 1, the width is 9 + 20 + 20 + 24 = 73 units.
                    platosPinaka = platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 4 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                    Dim shmeio0piniak = New Vector3
                    Dim shmeio1piniak = New Vector3
                    ' The top rule runs along Y0parameter across the full table width.
                    llin = New netDxf.Entities.Line
                    shmeio0piniak.X = X0parameter
                    shmeio0piniak.Y = Y0parameter
                    shmeio0piniak.Z = 0
                    shmeio1piniak.X = shmeio0piniak.X + platosPinaka
                    shmeio1piniak.Y = shmeio0piniak.Y
                    shmeio1piniak.Z = 0
                    llin.StartPoint = shmeio0piniak
                    llin.EndPoint = shmeio1piniak
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)

                    llin = New netDxf.Entities.Line
                    ' A second rule two text heights lower closes the header band, and the header
                    ' labels are centred one text height above it.
                    shmeio0piniak.Y = shmeio0piniak.Y - ypsosKeimenou * 2
                    shmeio1piniak.Y = shmeio0piniak.Y
                    llin.StartPoint = shmeio0piniak
                    llin.EndPoint = shmeio1piniak
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)

                    Dim txt As New netDxf.Entities.Text
                    Dim vCenter As New netDxf.Vector3
                    ' Each header label is centred in its column at the column start plus half the
                    ' column width. Here that is half of the name column.
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "ΠΙΝΑΚΑΣ ΣΗΜΕΙΩΝ"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    ' The X header sits at the end of the name column plus half the X column
                    ' width.
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Χ       (Ε)"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    ' The Y header sits after the name and X columns, plus half the Y column
                    ' width.
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Ψ        (Ν)"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    ' The direction header is centred over the fourth column, which starts after
                    ' the name, X and Y columns.
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Διεύθυνση"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    ' Count − 1 is inclusive, so n original points give n + 1 rows. Row ix has its
                    ' text centred at Y0 − 3h − 2h·ix and its bottom rule at Y0 − 4h − 2h·ix,
                    ' where h = ypsosKeimenou. With h 1 and Y0 0, rows centre at −3, −5 and −7.
                    For ix = 0 To syntetagmenesFinal.Count - 1
                        Dim k0keimenoSKidos As New Vector3
                        Dim k1keimenoSKidos As New Vector3
                        Dim k2keimenoSKidos As New Vector3
                        Dim k3keimenoSKidos As New Vector3
                        Dim txt0 As New netDxf.Entities.Text
                        Dim txt1 As New netDxf.Entities.Text
                        Dim txt2 As New netDxf.Entities.Text
                        Dim ax0 = syntetagmenesFinal(ix).aa
                        Dim ax1 As String
                        Dim ax2 As String
                        ' Only the value 2 selects two decimals; every other setting prints three,
                        ' whatever was used to size the columns.
                        If anakrivesDekadikaPSyst = 2 Then
                            ax1 = Math.Round(syntetagmenesFinal(ix).x, 2).ToString("F2")
                            ax2 = Math.Round(syntetagmenesFinal(ix).y, 2).ToString("F2")
                        Else
                            ax1 = Math.Round(syntetagmenesFinal(ix).x, 3).ToString("F3")
                            ax2 = Math.Round(syntetagmenesFinal(ix).y, 3).ToString("F3")
                        End If


                        ' The name, X and Y cells all share the row's centre line, and their X
                        ' positions repeat the header centres.
                        k0keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 / 2
                        k0keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k0keimenoSKidos.Z = 0
                        txt0.Value = ax0
                        txt0.Height = ypsosKeimenou
                        txt0.Position = k0keimenoSKidos
                        txt0.Layer = layerSxediasis
                        txt0.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt0)

                        k1keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 / 2
                        k1keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k1keimenoSKidos.Z = 0
                        txt1.Value = ax1
                        txt1.Height = ypsosKeimenou
                        txt1.Position = k1keimenoSKidos
                        txt1.Layer = layerSxediasis
                        txt1.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt1)

                        k2keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 / 2
                        k2keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k2keimenoSKidos.Z = 0
                        txt2.Value = ax2
                        txt2.Height = ypsosKeimenou
                        txt2.Position = k2keimenoSKidos
                        txt2.Layer = layerSxediasis
                        txt2.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt2)

                        ' Row rules stop at the end of the Y column, except under the last row,
                        ' where the rule also crosses the direction column and closes the table
                        ' bottom.
                        llin = New netDxf.Entities.Line
                        Dim bxBathmida0 = New Vector3
                        Dim bxBathmida1 = New Vector3
                        bxBathmida0.X = X0parameter
                        bxBathmida0.Y = Y0parameter - ypsosKeimenou * 4 - ix * 2 * ypsosKeimenou
                        bxBathmida0.Z = 0
                        If ix = syntetagmenesFinal.Count - 1 Then
                            bxBathmida1.X = bxBathmida0.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                            bxBathmida1.Y = bxBathmida0.Y

                            bxBathmida1.Z = 0
                        Else
                            bxBathmida1.X = bxBathmida0.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                            bxBathmida1.Y = bxBathmida0.Y

                            bxBathmida1.Z = 0
                        End If
                        llin.StartPoint = bxBathmida0
                        llin.EndPoint = bxBathmida1
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                    Next
                    ' Five vertical lines are drawn: the left edge and the boundaries after the
                    ' name, X, Y and direction columns. Each runs from Y0parameter down to the
                    ' last row's bottom rule at Y0 − 4h − (Count − 1)·2h.
                    llin = New netDxf.Entities.Line
                    Dim k0plosGrammis = New Vector3
                    Dim k1plosGrammis = New Vector3
                    k0plosGrammis.X = X0parameter
                    k0plosGrammis.Y = Y0parameter
                    k1plosGrammis.X = X0parameter
                    k1plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                    llin.StartPoint = k0plosGrammis
                    llin.EndPoint = k1plosGrammis
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    llin = New netDxf.Entities.Line
                    k0plosGrammis = New Vector3
                    k1plosGrammis = New Vector3
                    k0plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3
                    k0plosGrammis.Y = Y0parameter
                    k1plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3
                    k1plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                    llin.StartPoint = k0plosGrammis
                    llin.EndPoint = k1plosGrammis
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    llin = New netDxf.Entities.Line
                    k0plosGrammis = New Vector3
                    k1plosGrammis = New Vector3
                    k0plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2
                    k0plosGrammis.Y = Y0parameter
                    k1plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2
                    k1plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                    llin.StartPoint = k0plosGrammis
                    llin.EndPoint = k1plosGrammis
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    llin = New netDxf.Entities.Line
                    k0plosGrammis = New Vector3
                    k1plosGrammis = New Vector3
                    k0plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                    k0plosGrammis.Y = Y0parameter
                    k1plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                    k1plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                    llin.StartPoint = k0plosGrammis
                    llin.EndPoint = k1plosGrammis
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    llin = New netDxf.Entities.Line
                    k0plosGrammis = New Vector3
                    k1plosGrammis = New Vector3
                    k0plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                    k0plosGrammis.Y = Y0parameter
                    k1plosGrammis.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                    k1plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                    llin.StartPoint = k0plosGrammis
                    llin.EndPoint = k1plosGrammis
                    llin.Layer = layerSxediasis

                    doc.AddEntity(llin)
                    ' There is one direction cell per edge, n in all. Edge ix is labelled at Y0 −
                    ' 4h − 2h·ix, which is the boundary between point rows ix and ix + 1. With h 1
                    ' and Y0 0, edge 0 sits at −4, between the rows centred at −3 and −5.
                    For ix = 0 To syntetagmenesFinal.Count - 2 Step 1
                        '*** θέση για τις διευθύνσεις ***
                        Dim ax0 = ""
                        Dim diefthinsi = GeometryMath.Distance(syntetagmenesFinal(ix).x, syntetagmenesFinal(ix).y, syntetagmenesFinal(ix + 1).x, syntetagmenesFinal(ix + 1).y)
                        ' The text uses the same "name-name-length" form with two decimals that
                        ' sized the column.
                        ax0 = syntetagmenesFinal(ix).aa & "-" & syntetagmenesFinal(ix + 1).aa &
                              "-" & Math.Round(diefthinsi, 2).ToString("F2")
                        Dim txt0 As New netDxf.Entities.Text
                        Dim k0keimenoSKidos As New Vector3
                        k0keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2 / 2
                        k0keimenoSKidos.Y = Y0parameter - 4 * ypsosKeimenou - 2 * ypsosKeimenou * ix
                        txt0.Value = ax0
                        txt0.Position = k0keimenoSKidos
                        txt0.Height = ypsosKeimenou
                        txt0.Layer = layerSxediasis
                        txt0.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt0)
                        ' The direction column's rules run through the middle of the point rows,
                        ' at Y0 − 3h − 2h·ix. That is half a row off the other columns' rules, so
                        ' each staggered label is framed above and below.
                        llin = New netDxf.Entities.Line
                        Dim k0plosGrammisGia_oykatikosAriθmos = New Vector3
                        Dim k1plosGrammisGia_oykatikosAriθmos = New Vector3
                        k0plosGrammisGia_oykatikosAriθmos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                        k0plosGrammisGia_oykatikosAriθmos.Y = Y0parameter - 3 * ypsosKeimenou - 2 * ypsosKeimenou * ix
                        k1plosGrammisGia_oykatikosAriθmos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                        k1plosGrammisGia_oykatikosAriθmos.Y = Y0parameter - 3 * ypsosKeimenou - 2 * ypsosKeimenou * ix
                        llin.StartPoint = k0plosGrammisGia_oykatikosAriθmos
                        llin.EndPoint = k1plosGrammisGia_oykatikosAriθmos
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)

                        ' After the last edge, one more rule closes the direction column below
                        ' that label. It passes through the middle of the final row, which repeats
                        ' the first point.
                        If ix = syntetagmenesFinal.Count - 2 Then
                            llin = New netDxf.Entities.Line
                            Dim k0plosGrammisGia_oykatikosAriθmos2 = New Vector3
                            Dim k1plosGrammisGia_oykatikosAriθmos2 = New Vector3
                            k0plosGrammisGia_oykatikosAriθmos2.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                            k0plosGrammisGia_oykatikosAriθmos2.Y = Y0parameter - 3 * ypsosKeimenou - 2 * ypsosKeimenou * (ix + 1)
                            k1plosGrammisGia_oykatikosAriθmos2.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                            k1plosGrammisGia_oykatikosAriθmos2.Y = Y0parameter - 3 * ypsosKeimenou - 2 * ypsosKeimenou * (ix + 1)
                            llin.StartPoint = k0plosGrammisGia_oykatikosAriθmos2
                            llin.EndPoint = k1plosGrammisGia_oykatikosAriθmos2
                            llin.Layer = layerSxediasis
                            doc.AddEntity(llin)
                        End If
                    Next
                ' Layout 2 has one row per original point; Count − 2 is the last index before the
                ' appended copy. Each row also carries the edge from its point to the next one,
                ' ending with the closing edge. Width, top rules and headers match layout 1.
                Case 2
                    platosPinaka = platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 4 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                    Dim shmeio0piniak = New Vector3
                    Dim shmeio1piniak = New Vector3
                    llin = New netDxf.Entities.Line
                    shmeio0piniak.X = X0parameter
                    shmeio0piniak.Y = Y0parameter
                    shmeio0piniak.Z = 0
                    shmeio1piniak.X = shmeio0piniak.X + platosPinaka
                    shmeio1piniak.Y = shmeio0piniak.Y
                    shmeio1piniak.Z = 0
                    llin.StartPoint = shmeio0piniak
                    llin.EndPoint = shmeio1piniak
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    llin = New netDxf.Entities.Line
                    shmeio0piniak.Y = shmeio0piniak.Y - ypsosKeimenou * 2
                    shmeio1piniak.Y = shmeio0piniak.Y
                    llin.StartPoint = shmeio0piniak
                    llin.EndPoint = shmeio1piniak
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    Dim txt As New netDxf.Entities.Text
                    Dim vCenter As New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "ΠΙΝΑΚΑΣ ΣΗΜΕΙΩΝ"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Χ       (Ε)"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Ψ        (Ν)"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Διεύθυνση"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    ' Rows run over ix = 0 … n − 1 at the same heights as layout 1, without the
                    ' repeated last row.
                    For ix = 0 To syntetagmenesFinal.Count - 2
                        Dim k0keimenoSKidos As New Vector3
                        Dim k1keimenoSKidos As New Vector3
                        Dim k2keimenoSKidos As New Vector3
                        Dim k4keimenoSKidos As New Vector3
                        Dim txt0 As New netDxf.Entities.Text
                        Dim txt1 As New netDxf.Entities.Text
                        Dim txt2 As New netDxf.Entities.Text
                        Dim txt4 As New netDxf.Entities.Text
                        Dim ax0 = syntetagmenesFinal(ix).aa
                        Dim ax1 As String
                        Dim ax2 As String
                        If anakrivesDekadikaPSyst = 2 Then
                            ax1 = Math.Round(syntetagmenesFinal(ix).x, 2).ToString("F2")
                            ax2 = Math.Round(syntetagmenesFinal(ix).y, 2).ToString("F2")
                        Else
                            ax1 = Math.Round(syntetagmenesFinal(ix).x, 3).ToString("F3")
                            ax2 = Math.Round(syntetagmenesFinal(ix).y, 3).ToString("F3")
                        End If
                        k0keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 / 2
                        k0keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k0keimenoSKidos.Z = 0
                        txt0.Value = ax0
                        txt0.Height = ypsosKeimenou
                        txt0.Position = k0keimenoSKidos
                        txt0.Layer = layerSxediasis
                        txt0.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt0)

                        k1keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 / 2
                        k1keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k1keimenoSKidos.Z = 0
                        txt1.Value = ax1
                        txt1.Height = ypsosKeimenou
                        txt1.Position = k1keimenoSKidos
                        txt1.Layer = layerSxediasis
                        txt1.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt1)

                        k2keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 / 2
                        k2keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k2keimenoSKidos.Z = 0
                        txt2.Value = ax2
                        txt2.Height = ypsosKeimenou
                        txt2.Position = k2keimenoSKidos
                        txt2.Layer = layerSxediasis
                        txt2.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt2)

                        ' This is the edge from the row's point to the next point, so the last row
                        ' shows the closing edge back to the first point.
                        Dim diefthinsi = GeometryMath.Distance(syntetagmenesFinal(ix).x, syntetagmenesFinal(ix).y, syntetagmenesFinal(ix + 1).x, syntetagmenesFinal(ix + 1).y)
                        Dim keimenoDiefthinsis = syntetagmenesFinal(ix).aa & "-" & syntetagmenesFinal(ix + 1).aa &
                                   "-" & Math.Round(diefthinsi, 2).ToString("F2")

                        ' The edge text shares the row's centre line instead of being staggered as
                        ' in layout 1.
                        k4keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2 / 2
                        k4keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k4keimenoSKidos.Z = 0
                        txt4.Value = keimenoDiefthinsis
                        txt4.Height = ypsosKeimenou
                        txt4.Position = k4keimenoSKidos
                        txt4.Layer = layerSxediasis
                        txt4.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt4)
                        ' Every row rule in this layout spans all four columns.
                        llin = New netDxf.Entities.Line
                        Dim k0plosGrammis = New Vector3
                        Dim k1plosGrammis = New Vector3
                        k0plosGrammis.X = X0parameter
                        k0plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - ix * 2 * ypsosKeimenou
                        k0plosGrammis.Z = 0
                        k1plosGrammis.X = k0plosGrammis.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                        k1plosGrammis.Y = k0plosGrammis.Y
                        k1plosGrammis.Z = 0
                        llin.StartPoint = k0plosGrammis
                        llin.EndPoint = k1plosGrammis
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)

                        ' The verticals end at the bottom rule of the last drawn row, Y0 − 4h −
                        ' (Count − 2)·2h.
                        llin = New netDxf.Entities.Line
                        Dim k0plosGrammisO = New Vector3
                        Dim k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 + platosStilisKeimenoDiefthinsis * platosxaraktiron * 2
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                    Next
                ' Layout 3 is layout 2 without the direction column, so the table is as wide as
                ' the name, X and Y columns together.
                Case 3
                    platosPinaka = platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 4
                    Dim shmeio0piniak = New Vector3
                    Dim shmeio1piniak = New Vector3
                    llin = New netDxf.Entities.Line
                    shmeio0piniak.X = X0parameter
                    shmeio0piniak.Y = Y0parameter
                    shmeio0piniak.Z = 0
                    shmeio1piniak.X = shmeio0piniak.X + platosPinaka
                    shmeio1piniak.Y = shmeio0piniak.Y
                    shmeio1piniak.Z = 0
                    llin.StartPoint = shmeio0piniak
                    llin.EndPoint = shmeio1piniak
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    llin = New netDxf.Entities.Line
                    shmeio0piniak.Y = shmeio0piniak.Y - ypsosKeimenou * 2
                    shmeio1piniak.Y = shmeio0piniak.Y
                    llin.StartPoint = shmeio0piniak
                    llin.EndPoint = shmeio1piniak
                    llin.Layer = layerSxediasis
                    doc.AddEntity(llin)
                    Dim txt As New netDxf.Entities.Text
                    Dim vCenter As New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "ΠΙΝΑΚΑΣ ΣΗΜΕΙΩΝ"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Χ          (Ε)"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    txt = New netDxf.Entities.Text
                    vCenter = New netDxf.Vector3
                    vCenter.X = shmeio0piniak.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 / 2
                    vCenter.Y = shmeio0piniak.Y + ypsosKeimenou
                    vCenter.Z = 0
                    txt.Value = "Ψ           (Ν)"
                    txt.Height = ypsosKeimenou
                    txt.Position = vCenter
                    txt.Layer = layerSxediasis
                    txt.Alignment = TextAlignment.MiddleCenter
                    doc.AddEntity(txt)

                    ' One row per original point, each with its name, X and Y cells.
                    For ix = 0 To syntetagmenesFinal.Count - 2

                        Dim k0keimenoSKidos As New Vector3
                        Dim k1keimenoSKidos As New Vector3
                        Dim k2keimenoSKidos As New Vector3
                        Dim k4keimenoSKidos As New Vector3
                        Dim txt0 As New netDxf.Entities.Text
                        Dim txt1 As New netDxf.Entities.Text
                        Dim txt2 As New netDxf.Entities.Text
                        Dim txt4 As New netDxf.Entities.Text
                        Dim ax0 = syntetagmenesFinal(ix).aa
                        Dim ax1 As String
                        Dim ax2 As String
                        If anakrivesDekadikaPSyst = 2 Then
                            ax1 = Math.Round(syntetagmenesFinal(ix).x, 2).ToString("F2")
                            ax2 = Math.Round(syntetagmenesFinal(ix).y, 2).ToString("F2")
                        Else
                            ax1 = Math.Round(syntetagmenesFinal(ix).x, 3).ToString("F3")
                            ax2 = Math.Round(syntetagmenesFinal(ix).y, 3).ToString("F3")
                        End If
                        k0keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 / 2
                        k0keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k0keimenoSKidos.Z = 0
                        txt0.Value = ax0
                        txt0.Height = ypsosKeimenou
                        txt0.Position = k0keimenoSKidos
                        txt0.Layer = layerSxediasis
                        txt0.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt0)

                        k1keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 / 2
                        k1keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k1keimenoSKidos.Z = 0
                        txt1.Value = ax1
                        txt1.Height = ypsosKeimenou
                        txt1.Position = k1keimenoSKidos
                        txt1.Layer = layerSxediasis
                        txt1.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt1)

                        k2keimenoSKidos.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2 / 2
                        k2keimenoSKidos.Y = Y0parameter - ypsosKeimenou * 2 - ypsosKeimenou - ix * 2 * ypsosKeimenou
                        k2keimenoSKidos.Z = 0
                        txt2.Value = ax2
                        txt2.Height = ypsosKeimenou
                        txt2.Position = k2keimenoSKidos
                        txt2.Layer = layerSxediasis
                        txt2.Alignment = TextAlignment.MiddleCenter
                        doc.AddEntity(txt2)

                        ' Row rules end at the right edge of the Y column, which is the table's
                        ' right side in this layout.
                        Dim k0plosGrammis = New Vector3
                        Dim k1plosGrammis = New Vector3
                        k0plosGrammis.X = X0parameter
                        k0plosGrammis.Y = Y0parameter - ypsosKeimenou * 4 - ix * 2 * ypsosKeimenou
                        k0plosGrammis.Z = 0
                        k1plosGrammis.X = k0plosGrammis.X + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                        k1plosGrammis.Y = k0plosGrammis.Y
                        k1plosGrammis.Z = 0
                        llin = New netDxf.Entities.Line
                        llin.StartPoint = k0plosGrammis
                        llin.EndPoint = k1plosGrammis
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)

                        ' Four verticals are drawn: the left edge, the two inner boundaries and
                        ' the right edge at the end of the Y column. All of them reach the bottom
                        ' rule of the last row.
                        llin = New netDxf.Entities.Line
                        Dim k0plosGrammisO = New Vector3
                        Dim k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                        llin = New netDxf.Entities.Line
                        k0plosGrammisO = New Vector3
                        k1plosGrammisO = New Vector3
                        k0plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                        k0plosGrammisO.Y = Y0parameter
                        k1plosGrammisO.X = X0parameter + platosStilisKeimenoShmeiou * platosxaraktiron * 3 + dekadesTousXSs * platosxaraktiron * 2 + dekadesTousXSs * platosxaraktiron * 2
                        k1plosGrammisO.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 2) * 2 * ypsosKeimenou
                        llin.StartPoint = k0plosGrammisO
                        llin.EndPoint = k1plosGrammisO
                        llin.Layer = layerSxediasis
                        doc.AddEntity(llin)
                    Next
            End Select

            ' The caption is skipped when kanadaWMRID equals "". In Visual Basic, Nothing compares
            ' equal to "", so Nothing is skipped as well. The caption is centred on the table
            ' width, one text height above the top rule.
            If kanadaWMRID <> "" Then
                Dim txt As New netDxf.Entities.Text
                Dim vCenter As New netDxf.Vector3
                vCenter.X = X0parameter + platosPinaka / 2
                vCenter.Y = Y0parameter + ypsosKeimenou
                vCenter.Z = 0
                txt.Value = kanadaWMRID
                txt.Position = vCenter
                txt.Layer = layerSxediasis
                txt.Height = ypsosKeimenou
                txt.Alignment = TextAlignment.MiddleCenter
                doc.AddEntity(txt)
            End If
            ' The area value comes from embadonIdioktisias applied to the closed list.
            If embadon = True Then
                Dim txt As New netDxf.Entities.Text
                Dim vCenter As New netDxf.Vector3
                Dim optV As String
                Dim embadonStoxeidwmenisApotmisis = embadonIdioktisias(syntetagmenesFinal)
                vCenter.X = X0parameter + platosPinaka / 2
                ' The note lands two text heights below the table bottom in every layout. Layout 1
                ' ends at Y0 − 4h − (Count − 1)·2h, so its note is 2h lower still. Layouts 2 and 3
                ' end one row higher, at Count − 2, so using Count − 1 already places the note 2h
                ' below. Any other diastasi leaves Y unassigned by this Select Case.
                Select Case diastasi
                    Case 1
                        vCenter.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou - ypsosKeimenou * 2
                    Case 2
                        vCenter.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                    Case 3
                        vCenter.Y = Y0parameter - ypsosKeimenou * 4 - (syntetagmenesFinal.Count - 1) * 2 * ypsosKeimenou
                End Select
                vCenter.Z = 0
                ' The text lists the original point names joined by "-" and then repeats the first
                ' one, so points A, B, C read "A-B-C-A". The area follows with two decimals.
                optV =
                     "(Ε) Εμβαδόν  " &
                    "ΤΜΗΜΑΤΟΣ ΔΙΚΤΥΟΥ ΜΕ ΒΕΡΤΙΚΕΣ ΚΟΡΥΦΕΣ " &
                    "ΚΑΙ ΟΡΙΑ ΤΟΥΣ ΤΑ " &
                    "ΣΗΜΕΙΑ : "
                ' The loop stops at Count − 2 to skip the appended copy, and the first name is
                ' added once after it.
                For ix2 = 0 To syntetagmenesFinal.Count - 2
                    optV &= syntetagmenesFinal(ix2).aa & "-"
                Next
                optV &= syntetagmenesFinal(0).aa & "    ΪΣΟΥΤΑΙ ΜΕ " & embadonStoxeidwmenisApotmisis.ToString("F2") & " ΤΕΤΡΑΓΩΝΙΚΑ ΜΕΤΡΑ (m²)."
                txt.Value = optV
                txt.Height = ypsosKeimenou
                txt.Position = vCenter
                txt.Layer = layerSxediasis
                txt.Alignment = TextAlignment.MiddleCenter

                doc.AddEntity(txt)
            End If
            ' The perimeter is summed directly as Euclidean lengths over all n edges, including
            ' the closing one; a 10 by 10 square gives 40.00. Unlike GeometryMath.Distance in the
            ' table, these lengths are not rounded one by one before they are added.
            If perimetro = True Then
                Dim txt As New netDxf.Entities.Text
                Dim embadonStoxeidwmenisApotmisis As Double = 0
                ' Edges run from ix2 to ix2 + 1 up to the appended first point, so the closing
                ' edge is counted.
                For ix2 = 0 To syntetagmenesFinal.Count - 2
                    embadonStoxeidwmenisApotmisis += Math.Sqrt((syntetagmenesFinal(ix2 + 1).x - syntetagmenesFinal(ix2).x) ^ 2 + (syntetagmenesFinal(ix2 + 1).y - syntetagmenesFinal(ix2).y) ^ 2)
                Next
                Dim optV As String

                optV =
                     "(Π) Περίμετρος  " &
                    "ΤΜΗΜΑΤΟΣ ΔΙΚΤΥΟΥ ΜΕ ΒΕΡΤΙΚΕΣ ΚΟΡΥΦΕΣ " &
                    "ΚΑΙ ΟΡΙΑ ΤΟΥΣ ΤΑ " &
                    "ΣΗΜΕΙΑ : "
                For ix2 = 0 To syntetagmenesFinal.Count - 2
                    optV &= syntetagmenesFinal(ix2).aa & "-"
                Next
                ' The text uses the same point-name list as the area note, followed by the
                ' perimeter with two decimals.
                optV &= syntetagmenesFinal(0).aa & "    ΪΣΟΥΤΑΙ ΜΕ " & embadonStoxeidwmenisApotmisis.ToString("F2") & " ΜΕΤΡΑ"
                Dim vCenter As New netDxf.Vector3
                ' This note is placed at the point returned by mesosOrosSimeiwn, not relative to the
                ' table. It does not move with X0parameter and Y0parameter.
                vCenter = mesosOrosSimeiwn(syntetagmenesFinal)
                txt.Value = optV
                txt.Height = ypsosKeimenou
                txt.Alignment = TextAlignment.MiddleCenter
                txt.Layer = layerSxediasis
                txt.Position = vCenter
                doc.AddEntity(txt)
            End If
            ' This is the single save for the table path. An exception from Save is caught like
            ' any other and yields False.
            doc.Save(CADpath)
            epistrofi = True
        Catch ex As Exception
            ' Every failure lands here and is reported only as False: a bad parameter slot, an
            ' empty point list, a helper error or a save error. The exception itself is discarded.
            epistrofi = False
        End Try
        Return epistrofi
    End Function

End Class
