Imports AutoCAD
Imports System.IO
Imports System.Diagnostics
Partial Public Class acad2025_x64
    Partial Public Class Class_CadCommands

#Region "Basic Methods"
        ''' <summary>
        ''' Every method goes through CadApp and its ActiveDocument, so it must reference a running
        ''' session before any call.
        ''' </summary>
        Private ReadOnly Property CadApp As AutoCAD.AcadApplication
            Get
                Return myAcadApp
            End Get
        End Property

#Region "Layers"
        Public Sub AddElevationStringToContourLine2(LayerNameToAddElevationString As String, TextHeight As Double)
            Dim myObjContourLine As AutoCAD.AcadEntity = Nothing
            Dim myPoint As Double()
            ' This call is outside the Try, so an error from it, such as an unknown layer name,
            ' reaches the caller. The labels go on this layer, and it stays the active layer
            ' afterwards.
            LayerActive(LayerNameToAddElevationString)
            Prompt("Select contour polyline to add elevation value")
            Prompt("click left mouse button to get elevation value of the selected contour line in the currect layer.")
            myCadUpdate()
            Try
                Dim i As Integer
                ' The loop has no exit of its own. It ends when GetEntity raises, for example when
                ' the user cancels the pick, and the empty Catch turns that into normal completion
                ' so the closing prompt still runs. The upper bound only caps the picks at 100001.
                For i = 0 To 100000
                    CadApp.ActiveDocument.Utility.GetEntity(myObjContourLine, myPoint, vbNullString)
                    ' Only lightweight polylines are labelled. Any other entity is skipped and the
                    ' loop asks for another pick.
                    If myObjContourLine.ObjectName.ToString = "AcDbPolyline" Then
                        Dim PolyLineObj As AutoCAD.AcadLWPolyline = myObjContourLine
                        Dim elev As Double
                        ' Elevation is rounded to 2 decimals before it is written, e.g. 123.456
                        ' becomes 123.46.
                        elev = System.Math.Round(PolyLineObj.Elevation, 2)
                        Dim elevation As String = elev.ToString
                        Dim pol_myPoints() As Double
                        pol_myPoints = CType(PolyLineObj.Coordinates, Double())


                        'gia euresi tou shmeiou apo to opoio myponei kalutera to kimeno me to pontiki tou site
                        'ypologizw se pio simeio tha mpei to kimeno, Elevation
                        'me tin metavlitri ws parametro ston upologismo tou simeioy.
                        Dim min_apostasi As Double = 100000000000000000 'min apostassh
                        Dim epil1, epil2 As Double, epil3, epil4 As Double 'ta simeia tis min apostasis
                        ' Coordinates holds flat x,y pairs, and j walks to the start of each
                        ' vertex from the second onward. Segment j runs from (j-2, j-1) to (j,
                        ' j+1). For example, 3 vertices give 6 values with UBound 5, so j = 2 and
                        ' 4 test two segments. The segment from the last vertex back to the first
                        ' is not among the candidates.
                        For j As Integer = 2 To UBound(pol_myPoints) Step 2
                            Dim apostasi = Pythagorio(pol_myPoints(j - 2), pol_myPoints(j - 1), pol_myPoints(j), pol_myPoints(j + 1), myPoint(0), myPoint(1))
                            ' The test is strict, so on a tie the earlier segment is kept.
                            If apostasi < min_apostasi Then
                                min_apostasi = apostasi
                                epil1 = pol_myPoints(j - 2)
                                epil2 = pol_myPoints(j - 1)
                                epil3 = pol_myPoints(j)
                                epil4 = pol_myPoints(j + 1)
                            End If
                        Next
                        ' The label's rotation comes from the two vertices of the chosen segment,
                        ' so the text follows that segment's direction rather than the whole
                        ' polyline.
                        Dim Rotation As Double = GetAngleBetwen2Points(epil1, epil2, epil3, epil4)
                        ' The text sits at the picked point, not on the polyline. An empty
                        ' alignment matches no Case in AddText, so the default left baseline
                        ' alignment applies.
                        AddText(elev, myPoint, TextHeight, "", Rotation)
                    End If
                Next
            Catch ex As Exception

            End Try

            Prompt("Elevation adding procedure is done.")
            myCadUpdate()
        End Sub
        ''' <summary>
        ''' Outputs are filled only for a raster image. A failed pick sets only returnedMessage and
        ''' returns.
        ''' </summary>
        Public Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, ByRef InsertionPoint() As Double, ByRef imageWidth As Double, ByRef imageHeight As Double, ByRef imagePath As String, ByRef imageScale As Double, ByRef returnedMessage As String, myPrompt As String)
            '    '^
            '    '^ Βασικές ιδιότητες εικόνας
            '    '^ myPrompt:=   μήνυμα που ζητά την επιλογή της εικόνας
            '    '^ returnedMessage=   μήνυμα αποτέλέσματος (Επιτυχούς ή μη επιτυχούς ανάγνωσης)
            '    '^ minPoint=  μεταβλητή πίνακας που περιλαμβάνει τις συντεταγμένες του βασικού σημείου της εικόνας
            '    '^ maxPoint=  μεταβλητή πίνακας που περιλαμβάνει τις συντεταγμένες της αντίθετης από το βασικό σημείο γωνίας της εικόνας
            '    '^ InsertionPoint()=   μεταβλητή πίνακας που περιλαμβάνει τις συντεταγμένες του αρχικού σημείου της εικόνας
            '    '^ imageWidth=  μεταβλητή που περιλαμβάνει το πλάτος της εικόνας
            '    '^ imageHeight=    μεταβλητή που περιλαμβάνει το ύψος της εικόνας 
            '    '^ imagePath=   μεταβλητή που περιλαμβάνει το path που είναι αποθηκευμένη η εικόνα
            '    '^ imageScale=     μεταβλητή που περιλαμβάνει την κλίμακα της εικόνας
            '    '^
            Dim myImage As AutoCAD.AcadEntity = Nothing
            Dim myObj As Object = New Object
            Try
                CadApp.ActiveDocument.Utility.GetEntity(myImage, myObj, myPrompt)
            Catch ex As System.Exception
                returnedMessage = "Μη επιτυχής επιλογή εικόνας"
                Exit Sub
            End Try
            Try
                ' When the pick is not a raster image, no output is assigned and returnedMessage
                ' is left as the caller passed it.
                If myImage.ObjectName = "AcDbRasterImage" Then
                    ' The success text is set before any property is read. If a read fails, the
                    ' Catch replaces it with a read-error text, and outputs assigned before the
                    ' failure keep their new values.
                    returnedMessage = "Επιτυχής ανάγνωση χαρακτηριστικών εικόνας"
#Region "Returned properties"
                    Dim RasterImage As AutoCAD.AcadRasterImage
                    RasterImage = myImage
                    imageWidth = RasterImage.Width
                    imageHeight = RasterImage.Height
                    imagePath = RasterImage.ImageFile
                    imageScale = RasterImage.ScaleFactor
                    InsertionPoint = RasterImage.Origin
                    ' Both corner arrays are filled through the ByRef arguments.
                    RasterImage.GetBoundingBox(minPoint, maxPoint)
#End Region
                End If
            Catch ex As System.Exception
                returnedMessage = "Σφάλμα ανάγνωσης χαρακτηριστικών εικόνας"
            End Try
        End Sub
        Public Sub LayerAdd(layerName As String) 'Δημιουργεί στρώμα
            '    '^
            '    '^ Δημιουργεί στρώμα
            '    '^
            CadApp.ActiveDocument.Layers.Add(layerName)
            myCadUpdate()
        End Sub
        Public Sub LayerAddWithColorAndLineWeight(layerName As String, CadVersion As String, Optional RGB_color As String = "", Optional AC_color As String = "", Optional Lineweight As Integer = 0) 'Δημιουργεί στρώμα
            '#############################################################################################
            '########################## Ρυθμίσεις χαρακτηριστικών στρώματος ##############################
            '#############################################################################################
            Select Case CadVersion
                ' Colour and lineweight are applied only for "2010". With "2010" and an empty
                ' RGB_color, the layer is added without a colour. Any other version string just adds
                ' the layer.
                Case "2010"
                    If RGB_color <> "" Then
                        Dim rgbParts() As String ' Split parts
                        ' RGB_color is read as "r,g,b", e.g. "255,0,0". Fewer than three parts
                        ' make the index at the next call fail.
                        rgbParts = RGB_color.Split(",")
                        Dim RGBColor As AutoCAD.AcadAcCmColor
                        ' The colour object is created from this ProgID, which must be registered
                        ' by the running AutoCAD or the call fails.
                        RGBColor = CadApp.Application.GetInterfaceObject("AutoCAD.AcCmColor.16")
                        RGBColor.SetRGB(rgbParts(0), rgbParts(1), rgbParts(2))
                        Dim LayerObj As AutoCAD.AcadLayer = CadApp.ActiveDocument.Layers.Add(layerName)
                        LayerObj.TrueColor = RGBColor
                        ' For an Integer, Nothing is 0, so this test means Lineweight <> 0.
                        If Lineweight <> Nothing Then
                            Select Case Lineweight
                                ' Only 30 maps to a fixed weight of 0.30 mm. Every other non-zero
                                ' value sets the default lineweight.
                                Case 30
                                    LayerObj.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWt030
                                Case Else
                                    LayerObj.Lineweight = AutoCAD.ACAD_LWEIGHT.acLnWtByLwDefault
                            End Select
                        End If
                        myCadUpdate()
                    Else
                        CadApp.ActiveDocument.Layers.Add(layerName)
                    End If
                Case Else
                    CadApp.ActiveDocument.Layers.Add(layerName)
            End Select


        End Sub
        Public Sub LayerActive(layerName As String) 'Ενεργοποιειστρώμα
            '    '^
            '    '^ Ενεργοποιεί το στρώμα στο οποίο θα τοποθετηθεί η επόμενη γραφική οντότητα σχεδιάσης (κύκλος,γραμμή κ.α.)
            CadApp.ActiveDocument.ActiveLayer = CadApp.ActiveDocument.Layers.Item(layerName)
        End Sub
        Public Function GetListOfAllLayersName() As List(Of String)
            Dim AllLayersName As New List(Of String)
            Dim LayersObj As AutoCAD.AcadLayers = CadApp.ActiveDocument.Layers
            Dim LayerObj As AutoCAD.AcadLayer
            Dim i As Integer
            ' Items are taken by zero-based index, so the list follows the collection's order.
            For i = 0 To LayersObj.Count - 1
                LayerObj = LayersObj.Item(i)
                AllLayersName.Add(LayerObj.Name.ToString)
            Next
            Return AllLayersName
        End Function
        Public Function GetActiveLayerName() As String 'Επιστρέφει το όνομα του ενεργού στρώματος
            '^
            '^ Επιστρέφει το όνομα του ενεργού στρώματος
            '^
            Return CadApp.ActiveDocument.ActiveLayer.Name.ToString
        End Function
        ''' <summary>
        ''' LayerOn reports whether the layer is switched on (visible). It says nothing about which
        ''' layer is current.
        ''' </summary>
        Public Function IsLayerOn(LayerName As String) As Boolean 'Ελέγχει αν το επιλεγμένο στρώμα είναι ενεργό
            '        '^
            '        '^ Επιστρέφει '.t.' αν το ζητούμενο στρώμα είναι ανοικτό αλλιώς επιστρέφει '.f.'
            '        '^
            Return CadApp.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function
        Public Sub layerOnOff(LayerName As String, OnOff As Boolean) 'Ενεργοποιεί ή απενεργοποιεί ένα στρώμα
            '        '^
            '        '^ Απενεργοποιεί ή ενεργοποιεί το στρώμα
            '        '^
            CadApp.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            myCadUpdate()
        End Sub
        ''' <summary>
        ''' Unlike Layers.Item, this returns False for a missing name instead of raising. Call it
        ''' before LayerActive, IsLayerOn or layerOnOff when the name may be absent.
        ''' </summary>
        Public Function LayerExists(LayerName As String) As Boolean
            '^
            '^ Ελέγχει την ύπαρξη του "layerName" στο ανοιχτό "cad" αρχείο και επιστρέφει logical true ή false.
            '^
            For Each myLayer As AutoCAD.AcadLayer In CadApp.ActiveDocument.Layers
                If myLayer.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function
#End Region
#Region "Point"
        Public Function GetPoint(myPromt As String) As Double()
            '        '^
            '        '^ Επιστρέφει ένα πίνακα με τις συντεταγμένες ενός σημείου που ορίζει ο χρήστης.
            '        '^
            Dim myPoint(0 To 2) As Double
            ' The base point is omitted, so no rubber band line is drawn from an earlier point.
            ' The preallocated array is replaced by the returned one, and a cancelled pick raises.
            myPoint = CadApp.ActiveDocument.Utility.GetPoint(, myPromt)
            Return myPoint
        End Function
        Public Function GetPoint2(myPromt As String, StartPoint As Double()) As Double()
            '        '^
            '        '^ Επιστρέφει ένα πίνακα με τις συντεταγμένες ενός σημείου που ορίζει ο χρήστης.
            '        '^
            Dim myPoint(0 To 2) As Double
            ' The rubber band line is drawn from StartPoint while the user picks.
            myPoint = CadApp.ActiveDocument.Utility.GetPoint(StartPoint, myPromt)
            Return myPoint
        End Function
        Public Function GetCorner(FirstPoint() As Double, myPromt As String) As Double()
            '        '^
            '        '^ Δέχεται από το χρήστη τη δεύτερη γωνία ενός ορθογωνίου
            '        '^ (Σχεδιάζει ορθογώνιο με βάση το πρώτο σημείο 
            '        '^ που ο χρήστης έχει ήδη επιλέξει)
            '        '^ FirstPoint= Πίνακας με τις συντεταγμένες του πρώτου σημείου (γωνίας) του ορθογωνίου.
            '        '^ myPromt=   Μήνυμα που ζητά από το χρήστη να επιλέξει τη  γωνία που θα ορίσει το ορθογώνιο.
            Dim mPoint(0 To 2) As Double
            ' A rectangle is previewed from FirstPoint to the cursor while the user picks the
            ' opposite corner.
            mPoint = CadApp.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)
            GetCorner = mPoint
        End Function
#End Region
#Region "Text and Mtext"
        Public Sub AddText(TextString As String, inpoint() As Double, textHeight As Double, Optional alignment As String = "default", Optional rotation As Double = 0, Optional RotateBasePoint() As Double = Nothing, Optional RotateAngle As Double = 0)
            '        '^
            '        '^ Σχεδιάζει κείμενο
            '        '^ TextString=   Κείμενο που θα προστεθεί στο σχέδιο
            '        '^ inpoint()=    Πίνακας που περιλαμβάνει τις συντεταγμένες του σημείου τοποθέτησης του κειμένου στο σχέδιο.
            '        '^ textHeight=  Ύψος προστιθέμενου κειμένου
            '        '^ alignment=  Καθορίζει την στοίχιση του κειμένου ως προς τις συντεταγμένες του βασικού σημείου
            '        '^            επιτρεπτά σχήματα "bottomleft","bottomcenter","bottomright","center",
            '        '^            "middleleft","middleright","middlecenter",
            '        '^            "topright","topcenter","middle"
            '        '^ rotation=   Γωνία περιστροφής του κειμένου ως προς τον άξονα Χ. (default 0)
            '        '^ RotateBasePoint=   Πίνακας με τις συντεταγμένες του σημείου που ορίζεται
            '        '^                   το κέντρο περιστροφής του κειμένου
            '        '^ RotateAngle=    Γωνία περιστροφής του κειμένου ως προς το σημείο που
            '        '^                καθορίζεται από την παράμετρο RotateBasePoint
            '        '^ Παράδειγμα χρήσης:
            '        '^ AddText("Test",GetPoint("Δώσε σημείο"),10,"center",0,{0,0},90)
            '        '^ Προσθέτει το εν λόγω κείμενο στο σύστημα συντεταγμένων που καθορίζεται
            '        '^ στο σημείο επιλογής του χρήστη, με ύψος 10 ως προς το ορίζοντα άξονα,
            '        '^ με βάση το κέντρο του οποίου (center) και με γωνία περιστροφής της
            '        '^ τάξεως της μοίρας (90) ως προς την αρχή του αριστερόστροφου
            '        '^ ορθογωνίου συστήματος συντεταγμένων (0,0).
            '        '^
            Dim myText As AutoCAD.AcadText = CadApp.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            Select Case alignment
                ' "bottomleft", and any string matched by no Case (including the default "default"
                ' and ""), keeps left baseline alignment with inpoint as the insertion point.
                Case "bottomleft"
                Case "bottomcenter"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    ' For any alignment other than left baseline, AutoCAD positions the text by
                    ' TextAlignmentPoint, so it must be set after each alignment change or the
                    ' text does not sit at inpoint.
                    myText.TextAlignmentPoint = inpoint
                Case "bottomright"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.TextAlignmentPoint = inpoint
                Case "center"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentCenter
                    myText.TextAlignmentPoint = inpoint
                Case "middleleft"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    myText.TextAlignmentPoint = inpoint
                Case "middleright"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleRight
                    myText.TextAlignmentPoint = inpoint
                Case "middlecenter"
                    myText.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleCenter
                    myText.TextAlignmentPoint = inpoint
                Case "topright"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentTop
                    myText.TextAlignmentPoint = inpoint
                Case "topcenter"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentTop
                    myText.TextAlignmentPoint = inpoint
                Case "middle"
                    myText.HorizontalAlignment = AutoCAD.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = AutoCAD.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint
            End Select
            ' Rotation is in radians. A value of 0 leaves the text's existing rotation as it is.
            If rotation <> 0 Then
                myText.Rotation = rotation
            End If
            ' Rotate turns the text about RotateBasePoint on top of any rotation set above. A
            ' non-zero RotateAngle therefore needs RotateBasePoint to be given.
            If RotateAngle <> 0 Then
                myText.Rotate(RotateBasePoint, RotateAngle)
            End If
            myCadUpdate()
        End Sub
        Public Sub AddMtext(InsertionPoint As Double(), TextWidth As Double, TextString As String, TextHeight As Double)
            '        '^
            '        '^ Σχεδιάζει Textbox
            '        '^ InsertionPoint=  Πίνακας που περιλαμβάνει τις συντεταγμένες του κάτω-αριστερού σημείου του ορθογωνίου.
            '        '^ TextWidth=   Πλάτος του TextBox
            '        '^ TextString=  Κείμενο που θα περιέχει το TextBox
            '        '^ TextHeight=  Ύψος προστιθέμενου κειμένου
            '        '^
            Dim myText As AutoCAD.AcadMText = CadApp.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
            ' The height is set after creation. TextWidth controls where lines wrap.
            myText.Height = TextHeight
            myCadUpdate()
        End Sub
#End Region
#Region "Point"
        Public Sub AddPoint(InsertionPoint As Double())
            '        '^
            '        '^ Σχεδιάζει Σημείο
            '        '^ InsertionPoint()=  Πίνακας που περιλαμβάνει τις συντεταγμένες του σημείου
            '        '^
            CadApp.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)
            myCadUpdate()
        End Sub
#End Region
#Region "Line"
        Public Sub AddLine(StartPoint As Double(), EndPoint As Double())
            '        '^
            '        '^ Σχεδιάζει γραμμή
            '        '^ StartPoint=  Πίνακας που περιλαμβάνει τις συντεταγμένες του πρώτου σημείου.
            '        '^ EndPoint=    Πίνακας που περιλαμβάνει τις συντεταγμένες του τελευταίου σημείου.
            '        '^
            CadApp.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
            myCadUpdate()
        End Sub

#End Region
#Region "Circle"
        Public Sub AddCircle(simio_isagogis_kuklou As Double(), aktina As Double)
            '        '^
            '        '^ Σχεδιάζει κύκλο
            '        '^ simio_isagogis_kuklou=   Πίνακας που περιλαμβάνει τις συντεταγμένες του σημείου τοποθέτησης του κύκλου στο σχέδιο.
            '        '^ aktina=                      Ακτίνα του κύκλου
            '        '^
            CadApp.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
            myCadUpdate()
        End Sub
#End Region
#Region "Polyline"
        Public Sub AddLightWeightPolyline(PinakasSyntetagmenon As Double(), Optional closed As Boolean = False, Optional elevation As Double = 0, Optional zoomToLine As Boolean = False)
            '        '^
            '        '^ Δημιουργία νέας ανοικτής ή κλειστής πολυγραμμής
            '        '^ PinakasSyntetagmenon()= Πίνάκας ο οποίος δέχεται τις συντεταγμένες των κορυφών της πολυγραμμής.
            '        '^                  Το πρώτο σημείο θα πρέπει να δίνεται δύο φορές, μία για αρχή και μία για πέρας
            '        '^                  της γραμμής.
            '        '^ closed=    Για ανοικτή πολυγραμμή: true ή false (default=false)
            '        '^ elevation=   Υψομετρικές αποτιμήσεις (default=0)
            '        '^ zoomToLine=  Ενεργοποίηση ή όχι της λειτουργείας αντί εικόνε στο χώρο εργασίας στα όρια. της πολυγραμμής (default= false)
            '        '^ Παράδειγμα:   Array(1,2,0,3,4,0,5,6,0,1,2,0)
            '        '^               Ανοικτή πολυγραμμή τεσσάρων κορυφών με υψόμετρο 0
            '        '^ Παράδειγμα χρήσης:   AddPolyline(Array(1,2,0,4,5,0,6,7,0,1,2,0))
            '        '^
            Dim myPoly As AutoCAD.AcadLWPolyline = CadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            myPoly.Elevation = elevation
            myPoly.Closed = closed
            ' The update runs before the zoom, so the new polyline is drawn before the view moves
            ' to its bounding box.
            myCadUpdate()
            If zoomToLine = True Then
                Dim MinPoint() As Double
                Dim MaxPoint() As Double
                myPoly.GetBoundingBox(MinPoint, MaxPoint)
                CadApp.ZoomWindow(MinPoint, MaxPoint)
            End If
        End Sub
        Public Sub AddContourLine(PinakasSyntetagmenon As Double(), Elevation As Double)

            ' The polyline stays open and only its elevation is set. Use AddLightWeightPolyline
            ' when it must be closed.
            CadApp.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon).Elevation = Elevation
            myCadUpdate()
        End Sub
#End Region
#Region "3Dface"
        Public Sub Add3DFace(p1 As Double(), p2 As Double(), p3 As Double(), p4 As Double())
            '        '^
            '        '^ Σχεδιάζει τρίγωνο ή τετράπλευρο ορθογώνιο
            '        '^ p1= πίνακας(x,y,z) που περιλαμβάνει τις συντεταγμένες της πρώτης κορυφής του τριγώνου
            '        '^ p2= πίνακας(x,y,z) που περιλαμβάνει τις συντεταγμένες της δεύτερης κορυφής του τριγώνου
            '        '^ p3= πίνακας(x,y,z) που περιλαμβάνει τις συντεταγμένες της τρίτης κορυφής του τριγώνου
            '        '^ p4= πίνακας(x,y,z) που περιλαμβάνει τις συντεταγμένες της τέταρτης κορυφής του τριγώνου
            CadApp.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)
            myCadUpdate()
        End Sub

#End Region
#Region "View porperties"
        ''' <summary>
        ''' p1 and p2 are opposite corners of the window.
        ''' </summary>
        Public Sub zoomWindow(p1 As Double(), p2 As Double())
            '        '^
            '        '^ Πρόκειται για ανάλογες εντολές ZOOM WINDOW στό AutoCad
            '        '^ p1(x,y,z)= Πίνακας δηλώσεως των συντεταγμένων της επάνω δεξιάς γωνίας του παραθύρου
            '        '^ p2(x,y,z)= Πίνακας δηλώσεως των συντεταγμένων της κάτω αριστερής γωνίας του παραθύρου
            '        '^
            '        '^ Παράδειγμα χρήσης:   zoomWindow({-100,0,0},{100,100,0})
            CadApp.ZoomWindow(p1, p2)
        End Sub
#End Region
        Public Sub myAppActivate()
            '        '    ===================================================================================================
            '        '    =====================  Πρόγραμμα που ενεργοποιεί τη Cad εφαρμογή.  ================================
            '        '    ===================================================================================================
            AppActivate(Process.GetProcessesByName("acad")(0).MainWindowTitle)
        End Sub
        Public Sub myCadUpdate()
            '        '    ===================================================================================================
            '        '    =====================  Πρόγραμμα ενημέρωσης του  Cad εγγράφου.  ===================================
            '        '    ===================================================================================================
            CadApp.Update()
        End Sub
        ''' <summary>
        ''' Each entry is one vertex as "x, y" rounded to 3 decimals. For a closed polyline the
        ''' first vertex is not repeated. Any other entity returns an empty list and leaves
        ''' LineLength unchanged.
        ''' </summary>
        Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0) As List(Of String)
            '        '    ===================================================================================================
            '        '    =====================  Πρόγραμμα αποθήκευσης συντεταγμένων γραμμής. ===============================
            '        '    ===================================================================================================
            '        '    # LineLength: Μήκος επιλεγμένης γραμμής
            '        '    #============================================================================
            '        '    # This function permits to select a CAd type polyline (LightWeightPolyline)
            '        '    # and stores its coordinates in an array of strings.
            '        '    #============================================================================
            Dim mGetLineCoordinates As New List(Of String)
            Dim myObj As AutoCAD.AcadEntity = Nothing
            Dim myPoint As Object
            ' There is no Try here, so a cancelled pick raises to the caller.
            CadApp.ActiveDocument.Utility.GetEntity(myObj, myPoint, "Επέλεξε γραμμή που επιθυμείς να υπάρξει αποθήκευση σύνταξεμένων της κορυφών της.")
            If myObj.ObjectName = "AcDbPolyline" Then
                Dim myPoly As AutoCAD.AcadLWPolyline
                myPoly = myObj
                Dim polVal() As Double 'πίνακας συντεταγμένων
                polVal = myPoly.Coordinates 'Δήλωση πίνακα  σημείων της γραμμής
                For i As Integer = 0 To UBound(polVal) Step 2
                    ' The & operator converts Double to text with the current culture. Under a
                    ' culture with a comma decimal separator this gives e.g. "12,346, 7,1", which
                    ' makes the pair separator ambiguous.
                    Dim mycoord As String = Math.Round(polVal(i), 3) & ", " & Math.Round(polVal(i + 1), 3)
                    mGetLineCoordinates.Add(mycoord)
                Next
                LineLength = myPoly.Length
            Else
                If myObj.ObjectName = "AcDbLine" Then
                    Dim myLine As AutoCAD.AcadLine
                    myLine = myObj
                    Dim StartPoint() As Double
                    StartPoint = myLine.StartPoint
                    Dim EndPoint() As Double
                    EndPoint = myLine.EndPoint
                    mGetLineCoordinates.Add(Math.Round(StartPoint(0), 3) & ", " & Math.Round(StartPoint(1), 3))
                    mGetLineCoordinates.Add(Math.Round(EndPoint(0), 3) & ", " & Math.Round(EndPoint(1), 3))
                    LineLength = myLine.Length
                Else
                    CadApp.ActiveDocument.Utility.Prompt("Το επιλεγόμενο στοιχείο δεν αποτελεί πολυγραμμή")
                    Return mGetLineCoordinates
                End If
            End If
            Return mGetLineCoordinates
        End Function
        Public Function GetLineCoordinates2() As List(Of String)
            '        '    ===================================================================================================
            '        '    =====================  Πρόγραμμα αποθήκευσης συντεταγμένων γραμμής. ===============================
            '        '    ===================================================================================================
            '        '    #============================================================================
            '        '    # This function permits to select a CAd type polyline (LightWeightPolyline)
            '        '    # and stores its coordinates in an array of strings.
            '        '    #============================================================================
            Dim mGetLineCoordinates As New List(Of String)
            Dim myObj As AutoCAD.AcadEntity = Nothing
            Dim myPoint As Object
            CadApp.ActiveDocument.Utility.GetEntity(myObj, myPoint, "Επέλεξε γραμμή που επιθυμείς να υπάρξει αποθήκευση σύνταξεμένων της κορυφών της.")
            If myObj.ObjectName = "AcDbPolyline" Then
                Dim myPoly As AutoCAD.AcadLWPolyline
                myPoly = myObj
                Dim polVal() As Double 'πίνακας συντεταγμένων
                polVal = myPoly.Coordinates 'Δήλωση πίνακα  σημείων της γραμμής
                Dim m_Max As Integer = UBound(polVal)
                Dim i As Integer = 0
                Do While i <= m_Max
                    Dim mycoord As String = Math.Round(polVal(i), 3) & ", " & Math.Round(polVal(i + 1), 3)
                    mGetLineCoordinates.Add(mycoord)
                    i += 2
                Loop
                ' A closed polyline gets its first vertex appended again, so the list ends where
                ' it starts. GetLineCoordinates does not do this.
                If myPoly.Closed = True Then
                    mGetLineCoordinates.Add(Math.Round(polVal(0), 3) & ", " & Math.Round(polVal(1), 3))
                End If
            Else
                If myObj.ObjectName = "AcDbLine" Then
                    Dim myLine As AutoCAD.AcadLine
                    myLine = myObj
                    Dim StartPoint() As Double
                    StartPoint = myLine.StartPoint
                    Dim EndPoint() As Double
                    EndPoint = myLine.EndPoint
                    mGetLineCoordinates.Add(Math.Round(StartPoint(0), 3) & ", " & Math.Round(StartPoint(1), 3))
                    mGetLineCoordinates.Add(Math.Round(EndPoint(0), 3) & ", " & Math.Round(EndPoint(1), 3))
                Else
                    CadApp.ActiveDocument.Utility.Prompt("Το επιλεγόμενο στοιχείο δεν αποτελεί πολυγραμμή")
                    Return mGetLineCoordinates
                End If
            End If
            Return mGetLineCoordinates
        End Function
        Public Function GetAngle(myPromt As String) As Double
            '        '^
            '        '^ Επιστρέφει τη γωνία μεταξύ δύο συντεταγμένων σημείων που ορίζουν οι δύο κορυφές.
            '        '^
            Return CadApp.ActiveDocument.Utility.GetAngle(, myPromt)
        End Function

#End Region
    End Class
End Class
