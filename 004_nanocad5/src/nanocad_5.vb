''' <summary>
''' Drives a nanoCAD instance over COM to draw entities, read picks back, import surveyed points and
''' export a chosen set of entities to a KML file. connect2Cad stores the application in my_autocad,
''' which every drawing command then uses. Selection sets are recreated under fixed names, deleting
''' any old set of the same name first. Point import builds LorlefenPoint block references with AA,
''' IPSOMETRO and KODIKOS attributes, which the height, list and DTM methods later read back by tag.
''' The KML export runs in order: a selection method fills SelectedCadObjects and a layer snapshot,
''' IndexAllEntities copies the entities into typed lists, and FromAutocadEntitiesToKmlEntities
''' builds Document, folder and style objects that writeKml turns into text.
''' </summary>
Public Class nanocad_5

    ''' <summary>
    ''' Every member that touches the drawing goes through my_autocad, so connect2Cad has to succeed
    ''' before any other command is called. The lists below hold plain copies of entity data, so the
    ''' KML stage works from these copies instead of reading the picked entities again.
    ''' </summary>
    Public Class Class_CadCommands

        ''' <summary>
        ''' COM handle to the running application. connect2Cad assigns it,
        ''' getLorlefenPointLayersColor assigns it again through connect2Cad, and every other method
        ''' only reads it.
        ''' </summary>
        Dim my_autocad As nanoCAD.Application


        ' Layer Color
        Dim LayerColorSimio = "acWhite"
        Dim LayerColorArithmisiSimiou = "acWhite"
        Dim LayerColorIpsometroSimiou As String = "acWhite"
        Dim LayerColorKodikosSimiou As String = "acWhite"

        ''' <summary>
        ''' Snapshot of every layer's name, colour, on state, freeze state and lineweight, taken
        ''' when a KML selection starts. findMylayerColor resolves by-layer colours from it, and
        ''' IndexAllEntities copies from it the layers that actually hold selected entities.
        ''' </summary>
        Private TempListOfLayers As New List(Of nanocad_5.Class_CadCommands.mylayer)
        ''' <summary>
        ''' Subset of TempListOfLayers holding only the layers that carry at least one indexed
        ''' entity. FromAutocadEntitiesToKmlEntities makes one folder from each entry, so the order
        ''' of this list is the folder order in the file.
        ''' </summary>
        Private myListOfLayers As New List(Of nanocad_5.Class_CadCommands.mylayer)
        ''' <summary>
        ''' Per-type copies of the selected entities. IndexAllEntities clears and refills them, and
        ''' the ListOfSelected properties expose the same list objects.
        ''' </summary>
        Dim myListOfLwPolylines As New List(Of nanocad_5.Class_CadCommands.mylwPoliline)
        Dim myListOfPoints As New List(Of nanocad_5.Class_CadCommands.myPoint)
        Dim myListOf3dPolylines As New List(Of nanocad_5.Class_CadCommands.my3dPolyline)
        Dim myListOfLines As New List(Of nanocad_5.Class_CadCommands.myLine)
        Dim myListOfTexts As New List(Of nanocad_5.Class_CadCommands.myText)
        Dim myListOfMTexts As New List(Of nanocad_5.Class_CadCommands.myMText)
        Dim myListOfCircles As New List(Of nanocad_5.Class_CadCommands.myCircle)
        Dim myListOf3dFaces As New List(Of nanocad_5.Class_CadCommands.my3dFace)
        ''' <summary>
        ''' Selection shared between the selection methods and IndexAllEntities. exportDwgToDxf,
        ''' selectEntitiesToExportToKml and selectAllEntitiesWindow each recreate it under the name
        ''' SelectedCadObjects, so whichever of them ran last decides what gets indexed.
        ''' </summary>
        Dim SelectedCadObjects As nanoCAD.SelectionSet

#Region " Εντολές 'Cad'"
        ' ***************************************************************************************
        ' ***********************  Άνοιγμα ή σύνδεση με  Autocad  *******************************
        ' ***************************************************************************************
        Function connect2Cad() As Boolean

            ' Creates the application object from the nanoCAD.Application ProgID and makes both it
            ' and its Application window visible. Any failure here makes the function return False
            ' at once, before the window activation below is tried.
            Try
                my_autocad = Activator.CreateInstance(Type.GetTypeFromProgID("nanoCAD.Application"), True)
                my_autocad.Visible = True
                my_autocad.Application.Visible = True

            Catch ex As Exception
                connect2Cad = False
                Exit Function

            End Try

            ' Bringing the window to the front is optional. myAppActivate throws when it finds no
            ' matching process, and that error is swallowed, so the return value depends only on
            ' the COM connection above.
            Try
                myAppActivate()
            Catch ex As Exception
            End Try
            connect2Cad = True

        End Function
        ' ***************************************************************************************************
        ' ************************** Εισαγωγή αρχείου *.dxf στο Cad *****************************************
        ' ***************************************************************************************************
        Sub LoadDxfTodWG_File(ByVal Docfilepath As String)
            ' The file is imported at the origin with scale 1, so its entities keep their own
            ' coordinates and size.
            Dim dblPoint(2) As Double
            dblPoint(0) = 0
            dblPoint(1) = 0
            dblPoint(2) = 0
            Dim sngFactor As Single
            sngFactor = 1.0

            ' Import takes the insertion point as a three-element Double array and a uniform scale
            ' factor. Any error, such as a missing file, reaches the caller because nothing here
            ' catches it.
            my_autocad.ActiveDocument.Import(Docfilepath, dblPoint, sngFactor)

        End Sub
        ' ***************************************************************************************
        ' ***********************  Εξαγωγή του *.dwg σκαριφήματος σε *.dxf **********************
        ' ***************************************************************************************
        Sub exportDwgToDxf(ByVal filepath As String)
            Dim myfilepath As String
            Dim myDrawingName As String

            myDrawingName = my_autocad.ActiveDocument.Name

            ' Adding a selection set under a name that already exists raises an error. The catch
            ' therefore deletes the old set and adds it again, with a half-second pause before and
            ' after the delete.
            Try
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                System.Threading.Thread.Sleep(500)
                my_autocad.ActiveDocument.SelectionSets("SelectedCadObjects").Delete()
                System.Threading.Thread.Sleep(500)
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try

            ' acSelectionSetAll puts every entity of the drawing in the set. Because this is the
            ' shared SelectedCadObjects, a later IndexAllEntities would index the whole drawing
            ' rather than an earlier pick.
            SelectedCadObjects.Select(nanoCAD.AcSelect.acSelectionSetAll)


            ' The last four characters are cut off as the extension, since Export adds its own
            ' extension from its second argument: "site.dwg" becomes "site" and the file is
            ' written as site.dxf. A path shorter than four characters makes Substring throw.
            Dim filepathlen As Integer
            filepathlen = filepath.Length
            filepathlen = filepathlen - 4
            myfilepath = filepath.Substring(0, filepathlen)

            my_autocad.ActiveDocument.Export(myfilepath, "dxf", SelectedCadObjects)

        End Sub
        ''' <summary>
        ''' Unlike exportDwgToDxf, the user picks the entities here. The selection set gets a
        ''' generated name so it cannot clash with a leftover set, and it is deleted again after the
        ''' export.
        ''' </summary>
        Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)

            Dim myfilepath As String
            Dim selectionSetName As String
            ' Pool of characters for the random part of the selection set name.
            Dim lista As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
            Dim SelectFromScreenCadObjects As nanoCAD.SelectionSet
            Dim chars1, chars2, chars3, chars4, chars5, chars6, chars7 As String
            Dim timeSting As String
            ' yyyyMMddHHmmss yields 14 digits, and six random characters follow, so every
            ' generated name is 20 characters long.
            timeSting = Date.Now.ToString("yyyyMMddHHmmss")
            Dim charIndex As Integer
            Dim random As New Random()
            ' Random.Next(0, 35) returns an index from 0 to 34, and Substring takes the single
            ' character at that position in lista.
            charIndex = random.Next(0, 35)
            chars1 = lista.Substring(charIndex, 1)
            Randomize()
            charIndex = random.Next(0, 35)
            chars2 = lista.Substring(charIndex, 1)
            Randomize()
            charIndex = random.Next(0, 35)
            chars3 = lista.Substring(charIndex, 1)
            Randomize()
            charIndex = random.Next(0, 35)
            chars4 = lista.Substring(charIndex, 1)
            Randomize()
            charIndex = random.Next(0, 35)
            chars5 = lista.Substring(charIndex, 1)
            charIndex = random.Next(0, 35)
            chars6 = lista.Substring(charIndex, 1)
            ' The timestamp comes first, then the six random characters in the order they were
            ' drawn.
            selectionSetName = timeSting + chars1 + chars2 + chars3 + chars4 + chars5 + chars6
            SelectFromScreenCadObjects = my_autocad.ActiveDocument.SelectionSets.Add(selectionSetName)

            ' Pauses for timeToWaitCad milliseconds before the on-screen pick begins.
            System.Threading.Thread.Sleep(timeToWaitCad)

            ' SelectOnScreen returns when the user ends the pick. An empty pick still goes on to
            ' the export below.
            SelectFromScreenCadObjects.SelectOnScreen()

            ' The extension is stripped the same way as in exportDwgToDxf: four characters come
            ' off the end, and Export appends ".dxf".
            Dim filepathlen As Integer
            filepathlen = filePath.Length
            filepathlen = filepathlen - 4
            myfilepath = filePath.Substring(0, filepathlen)

            ' Shows the number of picked entities in a message box, which blocks until the user
            ' closes it, so the export waits for that too.
            MsgBox(SelectFromScreenCadObjects.Count)
            my_autocad.ActiveDocument.Export(myfilepath, "dxf", SelectFromScreenCadObjects)
            ' Removes the generated selection set once the export has run, so these sets do not
            ' build up in the document.
            SelectFromScreenCadObjects.Delete()

        End Sub
        ' ***************************************************************************************
        ' ***********************  Όνομα του ενεργού σχεδίου ************************************
        ' ***************************************************************************************
        Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            ' On any error the ByRef argument keeps the value the caller passed in, so a caller
            ' can only detect failure by comparing against its own initial value.
            Try
                ActiveDrawingName = my_autocad.ActiveDocument.Name

            Catch ex As Exception
            End Try
        End Sub
        ' ***************************************************************************************
        ' ************************** Εισαγωγή κειμένου στο σχέδιο  ******************************
        ' ***************************************************************************************
        Sub AddText2(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = 0)
            ' Same steps as AddText. The text is created with inpoint as its left-baseline
            ' insertion point, and then alignment, rotation and the rotation about a base point
            ' are applied in that order.
            Dim myText As OdaX.AcadText
            myText = my_autocad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

            'Δυνατές επιλογές Alignment:
            'acAlignmentLeft
            'acAlignmentCenter
            'acAlignmentRight
            'acAlignmentTopLeft
            'acAlignmentBaseline
            'acAlignmentBottomLeft
            'acAlignmentMiddleLeft
            'acAlignmentMiddleCenter
            'acAlignmentMiddleRight
            'acAlignmentBottomRight
            'acAlignmentTopCenter
            'acAlignmentTopRight}
            'Default value; not meaningful to set this parameter to this value
            'Left
            'Center
            'Right
            'Aligned - Left and Right alignment. The text is fit proportionally between the left and right insertion points and the text height is adjusted to preserve the height from baseline to cap line.
            'Middle-The text is centered between the left and right points, and the text height is adjusted from the default so that the text fits exactly between the two points.
            'Fit - Left and right alignment. The text is fit between the left and right insertion points with a fixed text height.

            Select Case alignment
                ' "default", and any string not listed below, leave the text left-aligned on
                ' inpoint. Every other case also sets TextAlignmentPoint to inpoint, because for
                ' non-left alignments the text is placed by that point rather than by
                ' InsertionPoint, and this keeps it anchored where the caller asked.
                Case "default"
                Case "Center"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentCenter
                    myText.TextAlignmentPoint = inpoint
                Case "MiddleCenter"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentMiddleCenter
                    myText.TextAlignmentPoint = inpoint
                Case "MiddleRight"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentMiddleRight
                    myText.TextAlignmentPoint = inpoint
                Case "MiddleLeft"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentMiddleLeft
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalRight"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalCenter"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalLeft"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentLeft
                    myText.TextAlignmentPoint = inpoint
                ' Horizontal and vertical alignment are set separately here. Right plus Middle
                ' puts the middle of the text's right edge on inpoint.
                Case "HorizontalRightVerticalMidle"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.VerticalAlignment = OdaX.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalTop"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = OdaX.AcVerticalAlignment.acVerticalAlignmentTop
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalMiddle"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = OdaX.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint

            End Select

            ' rotation is an absolute angle in radians, applied about the text's own alignment
            ' point. Zero is treated as "not set" and leaves the default of 0.
            If rotation <> 0 Then
                myText.Rotation = rotation
            End If

            'δυνατές επιλογές για την εντολή RotateBasePoint
            'Το βασικό σημείο στο οποίο περιστρέφονται δύο σημεία πάνω απο δύο άξονες που έχουν
            'κεντρο το 0,0,0. Είναι το κέντρο περιστροφής στο χώρο.

            If RotateAngle <> 0 Then
                ' Rotate turns the whole text about RotateBasePoint by RotateAngle radians, on top
                ' of any Rotation set above. A non-zero RotateAngle therefore needs a real base
                ' point as well.
                myText.Rotate(RotateBasePoint, RotateAngle)
            End If

            ' Refreshes the display after the insertion. Every Add method in this class ends with
            ' the same refresh.
            myCadUpdate()
        End Sub
        ' ***************************************************************************************
        ' ************************************** Εντολές Ανάγνωσης απο το Cad *******************
        ' ***************************************************************************************
        Function SelectBreakLinesForDtm2() As ArrayList
            ' Returns a two-element ArrayList: a status string ("none", "notLine" or "Line")
            ' followed by the list of encoded lines. This lets the caller tell an empty pick from
            ' a pick containing the wrong entity type.
            Const breaklinesSelectionSet As String = "breaklines"
            Dim line_ent As OdaX.AcadEntity
            Dim breaklinestSel As nanoCAD.SelectionSet
            Dim i As Integer

            Dim breaklinesList As New List(Of String)
            Dim returnValue As New ArrayList

            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each breaklinestSel In my_autocad.ActiveDocument.SelectionSets
                ' Any old set named breaklines is deleted first, because SelectionSets.Add fails
                ' on a name that is already in use.
                If breaklinestSel.Name = "breaklines" Then

                    my_autocad.ActiveDocument.SelectionSets(breaklinesSelectionSet).Delete()
                    Exit For
                End If
            Next

            'Προσθήκη νέου SelectionSet με όνομα breaklines
            breaklinestSel = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")

            'παράκληση για επιλογή γραμμών
            Prompt(vbCrLf & "Επιλέξτε τη/τις breakilne:")

            'Επιλογή γραμμών
            breaklinestSel.SelectOnScreen()

            'Έλεγχος αν δεν έγινε καμία επιλογή και τέλος διαδικασίας
            System.Threading.Thread.Sleep(200)

            ' A pick with nothing in it clears the set and returns "none" with the empty list.
            If breaklinestSel.Count = 0 Then
                breaklinestSel.Clear()
                returnValue.Add("none")
                returnValue.Add(breaklinesList)
                Return returnValue
            End If

            Dim xline As String

            ' Each picked entity must be a plain line. The first one that is not a line ends the
            ' scan with "notLine", returning the lines collected so far in pick order.
            For i = 0 To breaklinestSel.Count - 1

                line_ent = breaklinestSel(i)
                ' EntityName identifies the entity type. SelectBreakLinesForDtm tests ObjectName
                ' for the same purpose.
                If line_ent.EntityName = "AcDbLine" Then
                    Dim mline As OdaX.AcadLine
                    mline = breaklinestSel(i)
                    Dim startpoint(0 To 2) As Double
                    Dim endpoint(0 To 2) As Double

                    startpoint = mline.StartPoint
                    endpoint = mline.EndPoint

                    ' Each line is encoded as six values joined by "@": start x, y, z, then end x,
                    ' y, z. A line from (1,2,0) to (3,4,0) gives "1@2@0@3@4@0". CStr follows the
                    ' current culture, so decimals carry that culture's separator.
                    xline = CStr(startpoint(0)) + "@" + CStr(startpoint(1)) + "@" + CStr(startpoint(2)) + "@" +
                            CStr(endpoint(0)) + "@" + CStr(endpoint(1)) + "@" + CStr(endpoint(2))
                    breaklinesList.Add(xline)

                Else
                    Prompt(vbCrLf)
                    myCadUpdate()
                    returnValue.Add("notLine")
                    returnValue.Add(breaklinesList)

                    Return returnValue
                End If

            Next i

            ' "Line" means every picked entity was a line and every one of them is in the list.
            returnValue.Add("Line")
            returnValue.Add(breaklinesList)

            Return returnValue

        End Function
        ' ***************************************************************************************
        ' ************************** Εντολή Purge *****************************************
        ' ***************************************************************************************
        Public Sub PurgeDrawing()
            ' PurgeAll removes unreferenced named objects, such as empty layers and block
            ' definitions with no references.
            my_autocad.ActiveDocument.PurgeAll()
        End Sub
        ' ***************************************************************************************
        ' ************************** Εντολή αλλαγής ύψους κειμένου σημείων Lorlefen *****************
        ' *************************************************************************************
        Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String

            ' Finds every LorlefenPoint reference in the drawing, asks for a new text height, and
            ' scales each reference about its insertion point so that its first attribute reaches
            ' that height. The result is always a message string for the caller to show.
            Dim selection_set As nanoCAD.SelectionSet
            Dim returnstr As String
            Dim filterType(0) As Short
            Dim filterData(0) As Object
            Dim firstPointTextHeigh As Double


            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each selection_set In my_autocad.ActiveDocument.SelectionSets
                ' "test ss" is also used by the other LorlefenPoint methods, so any leftover set
                ' of that name is removed before it is added again.
                If selection_set.Name = "test ss" Then

                    my_autocad.ActiveDocument.SelectionSets("test ss").Delete()
                    Exit For
                End If
            Next

            'Προσθήκη νέου SelectionSet με όνομα test ss


            selection_set = my_autocad.ActiveDocument.SelectionSets.Add("test ss")

            'εντολή Select
            filterType(0) = 2
            ' Filter group code 2 is the DXF block name. With acSelectionSetAll, the set holds the
            ' references to the LorlefenPoint block found in the drawing.
            filterData(0) = "LorlefenPoint"
            selection_set.Select(nanoCAD.AcSelect.acSelectionSetAll, , , filterType, filterData)

            System.Threading.Thread.Sleep(timeWaitOrderExecute)

            ' With no references found, the method returns a message without prompting for a
            ' height.
            If selection_set.Count = 0 Then
                Return "Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο"
            ElseIf selection_set.Count > 0 Then

                Dim lorlefenPointBlock As OdaX.AcadBlockReference
                Dim i As Integer
                Dim attributesVariant As Object

                Dim newTextHeight As Double

                Try
                    ' GetReal raises an error when the user cancels, and the catch turns that into
                    ' the same message as an input of zero. Comparing a Double with Nothing tests
                    ' for 0.
                    newTextHeight = GetReal("Δώστε το νέο ύψος text των σημείων:")

                    If newTextHeight = Nothing Then
                        returnstr = "Δεν δώσατε ύψος Text"
                        Return returnstr
                    End If

                Catch ex As Exception
                    returnstr = "Δεν δώσατε ύψος Text"
                    Return returnstr

                End Try

                ' Scales each reference in turn. The factor is computed again for every block from
                ' that block's own current attribute height.
                For i = 0 To selection_set.Count - 1
                    Dim attribute As OdaX.AcadAttributeReference
                    lorlefenPointBlock = selection_set(i)
                    attributesVariant = lorlefenPointBlock.GetAttributes
                    ' Only attribute 0, the first one GetAttributes returns, sets the factor. At
                    ' height 2 with a new height of 5, the factor is 2.5. Running again with 5
                    ' gives a factor of 1, so repeated runs settle on the target height instead of
                    ' compounding.
                    attribute = attributesVariant(0)
                    firstPointTextHeigh = attribute.Height
                    ' When changePointsTextHeightWait is set, each block waits
                    ' timeWaitOrderExecute milliseconds before it is scaled.
                    If changePointsTextHeightWait = True Then
                        System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    End If
                    ' ScaleEntity resizes the whole reference: the point marker, the attribute
                    ' heights and the attribute offsets from the insertion point all grow or
                    ' shrink by the same factor.
                    lorlefenPointBlock.ScaleEntity(lorlefenPointBlock.InsertionPoint, newTextHeight / firstPointTextHeigh)


                Next i

            End If
            myCadUpdate()
            Return "Η αλλαγή ύψους Text των σημείων ολοκληρώθηκε "
        End Function
        ' ***************************************************************************************
        ' ************************** Εντολή Επιλογής γραμμής και επιστροφής των συντεταγμένων ****
        ' ***************************************************************************************
        Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer
            ' Appends the picked entity's coordinates to LineCoords and returns a code: 1 for a
            ' polyline or line, 2 for any other entity, and 3 when the pick fails or is cancelled.
            ' LineCoords is not cleared first, so values from earlier calls stay in front.
            Dim object1 As OdaX.AcadEntity

            Try

                Dim pt As Object = New Object
                my_autocad.ActiveDocument.Utility.GetEntity(object1, pt, "Επιλέξτε γραμμή:")

                If object1.EntityName = "AcDbPolyline" Then

                    Dim myPoly As OdaX.AcadLWPolyline
                    myPoly = object1

                    Dim x As Integer
                    Dim dbPoints() As Double
                    ' A lightweight polyline's Coordinates is a flat array of x,y pairs, so a
                    ' three-vertex polyline adds six values.
                    dbPoints = myPoly.Coordinates
                    For x = 0 To UBound(dbPoints)
                        LineCoords.Add(dbPoints(x))
                    Next x


                    Return 1
                ElseIf object1.EntityName = "AcDbLine" Then
                    Dim myLine As OdaX.AcadLine
                    myLine = object1
                    Dim startpoint(0 To 2) As Double
                    Dim endpoint(0 To 2) As Double
                    startpoint = myLine.StartPoint
                    endpoint = myLine.EndPoint

                    ' For a line only x and y are kept, start point first, giving four values in
                    ' the same x,y layout as a polyline. The z values are dropped.
                    LineCoords.Add(startpoint(0))
                    LineCoords.Add(startpoint(1))
                    LineCoords.Add(endpoint(0))
                    LineCoords.Add(endpoint(1))
                    Return 1
                Else
                    Return 2

                End If

            Catch ex As Exception
                Return 3

            End Try

        End Function
        ' *****************************************************************************************************************
        ' *********************************  Εντολή επιλογής οντοτήτων από το Cad για εξαγωγή στο Kml   *******************
        ' *****************************************************************************************************************
        Public Sub selectEntitiesToExportToKml()
            ' First step of the KML export. It snapshots the layers, then lets the user pick the
            ' entities into SelectedCadObjects. IndexAllEntities has to run afterwards to turn the
            ' pick into the typed lists.
            Prompt("Έλεγχος των Layer σχεδίου, παρακαλώ περιμένετε...")
            Prompt(vbCrLf)


            ' The snapshot is rebuilt from scratch, so layers deleted since the last export drop
            ' out and new layers appear.
            TempListOfLayers.Clear()

            Dim mylayer As OdaX.AcadLayer
            For Each mylayer In my_autocad.ActiveDocument.Layers
                Dim myclayer As New Class_CadCommands.mylayer
                myclayer.LayerName = mylayer.Name
                ' ColorIndex.ToString gives an enum name such as "acRed" for the named colours and
                ' a number string such as "30" for the others. The colour lookups accept both
                ' forms.
                myclayer.LayerColor = mylayer.TrueColor.ColorIndex.ToString
                myclayer.LayerOn = mylayer.LayerOn
                myclayer.layerFreeze = mylayer.Freeze
                myclayer.Layerlineweight = mylayer.Lineweight
                TempListOfLayers.Add(myclayer)

            Next


            ' Uses the same delete-and-add-again handling for an existing name as exportDwgToDxf,
            ' here without the pauses.
            Try
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets("SelectedCadObjects").Delete()
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try


            ' The on-screen pick decides the contents of SelectedCadObjects. An empty pick leaves
            ' IndexAllEntities with nothing to index.
            SelectedCadObjects.SelectOnScreen()


        End Sub
        ' ******************************************************************************************************
        ' *********************************  Εντολή αναγραφής υψομέτρου σε καμπύλη ισοβάθμων ******************
        ' ******************************************************************************************************
        Sub AddElevationStringToContourLine2(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            ' Makes the target layer current so every label lands on it, then repeatedly asks for
            ' a polyline and writes its elevation on it until the user presses Esc.
            LayerActive(LayerNameToAddElevationString)
            Prompt(vbCrLf & "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό: ")
            Prompt(vbCrLf)
            myCadUpdate()
            Dim myCounter As Integer
            Dim ElevationString As String
            Dim ContourLine As OdaX.AcadLWPolyline
            Dim pickPoint() As Double
            Dim entity1 As OdaX.AcadEntity
            Dim MyDistanceFromLine, rotation As Double
            Dim i As Integer
            Dim elevation As Double
            Dim MinDistance As Double
            Dim MyLineCoordinates() As Double
            Dim x1, y1, x2, y2 As Double
            Try
                ' The upper bound only caps the number of labels. In practice the loop ends when
                ' GetEntity raises an error on Esc, and the empty catch absorbs it before the
                ' final prompt.
                For myCounter = 0 To 100000
                    my_autocad.ActiveDocument.Utility.GetEntity(entity1, pickPoint, "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό ")


                    ' Unlike AddElevationStringToContourLine, this version accepts a lightweight
                    ' polyline on any layer. Other entity types are skipped without a message, and
                    ' the loop asks again.
                    If entity1.ObjectName.ToString = "AcDbPolyline" Then
                        ContourLine = entity1
                        ' The elevation is rounded to two decimals, so 123.456 becomes 123.46, and
                        ' that number becomes the label.
                        elevation = Math.Round(ContourLine.Elevation, 2)

                        ElevationString = elevation.ToString

                        MyLineCoordinates = ContourLine.Coordinates

                        ' The minimum starts at 1E17 so the first segment always replaces it. With
                        ' i at 2, the first segment runs from vertex 0 (indices 0,1) to vertex 1
                        ' (indices 2,3); each later step moves one vertex along.
                        MinDistance = 100000000000000000
                        For i = 2 To UBound(MyLineCoordinates) Step 2
                            ' distance_point_from_line_segment receives the two segment ends and
                            ' the pick point. The segment with the smallest value keeps its end
                            ' points in x1, y1, x2, y2.
                            MyDistanceFromLine = distance_point_from_line_segment(MyLineCoordinates(i - 2), MyLineCoordinates(i - 1), MyLineCoordinates(i), MyLineCoordinates(i + 1), pickPoint(0), pickPoint(1))
                            If MyDistanceFromLine < MinDistance Then
                                MinDistance = MyDistanceFromLine
                                x1 = MyLineCoordinates(i - 2)
                                y1 = MyLineCoordinates(i - 1)
                                x2 = MyLineCoordinates(i)
                                y2 = MyLineCoordinates(i + 1)

                            End If
                        Next i
                        ' The label is centred on the pick point and turned by the angle that
                        ' text_rotation returns for the chosen segment.
                        rotation = text_rotation(x1, y1, x2, y2)
                        ' elevation is a Double passed to a String parameter, so it is converted
                        ' with the current culture's decimal separator.
                        AddText(elevation, pickPoint, TextHeight, "MiddleCenter", rotation)

                    End If
                Next myCounter
            Catch ex As Exception

            End Try
            Prompt(vbCrLf)
            myCadUpdate()

        End Sub
        ' ***************************************************************************************
        ' ************************** Εντολή επιλογής εικόνας και επιστροφής των ιδιοτήτων της ***
        ' ********************************************************************************
        Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, ByRef InsertionPoint() As Double, ByRef imageWidth As Double, ByRef imageHeight As Double, ByRef imagePath As String, ByRef imageScale As Double, ByRef returnedMessage As String, ByVal myPrompt As String)

            ' Returns a picked raster image's data through ByRef arguments. returnedMessage is
            ' "error" when the pick fails or reading a property throws, and "ok" for an image. It
            ' is left as the caller set it when the pick is some other entity.
            Dim x As Object = New Object
            Dim object1 As OdaX.AcadEntity
            Dim myImage As OdaX.AcadRasterImage
            Try

                my_autocad.ActiveDocument.Utility.GetEntity(object1, x, myPrompt)

            Catch ex As Exception
                returnedMessage = "error"

                Exit Sub
            End Try

            Try
                ' ObjectName "AcDbRasterImage" identifies an image. For any other entity all ByRef
                ' outputs are left untouched.
                If object1.ObjectName = "AcDbRasterImage" Then
                    returnedMessage = "ok"

                    myImage = object1
                    imageWidth = myImage.Width
                    imageHeight = myImage.Height
                    imagePath = myImage.ImageFile
                    imageScale = myImage.ScaleFactor
                    ' Origin is the image's insertion corner. Width and Height above are its size
                    ' in drawing units.
                    InsertionPoint = myImage.Origin
                    ' GetBoundingBox fills minPoint and maxPoint with the lower-left and
                    ' upper-right corners of the image's extent.
                    myImage.GetBoundingBox(minPoint, maxPoint)

                End If

            Catch ex As Exception

                returnedMessage = "error"

            End Try

        End Sub
#End Region
#Region "Εντολές εισαγωγής αντικειμένων στο Cad"

        ' ***************************************************************************************
        ' **********************************  Υποδοχή νεου Layer. ******************************
        ' ***************************************************************************************
        Sub LayerAdd(ByVal layerName As String)
            Dim xlayer As OdaX.AcadLayer
            ' Adds the named layer and refreshes the display.
            ' createLorlefenReferencePointAndAddPoints wraps its calls in Try and ignores
            ' failures, while other callers let errors through.
            xlayer = my_autocad.ActiveDocument.Layers.Add(layerName)
            myCadUpdate()

        End Sub
        ' ***************************************************************************************
        ' **********************************  Νέο Layer με Χρώμα και Πάχος ******************************
        ' ***************************************************************************************
        Sub LayerAddWithColorAndLineWeight(ByVal layerName As String, ByVal CadVersion As String, Optional ByVal RGB_color As String = "", Optional ByVal AC_color As String = "", Optional ByVal Lineweight As Integer = 0)

            ' CadVersion must equal "AutoCad 2010-2012" exactly for the colour and lineweight to
            ' apply. Any other value adds a plain layer and skips the display refresh.
            Select Case CadVersion

                Case "AutoCad 2010-2012"

                    ' An empty RGB string adds the layer without a colour and leaves this branch.
                    If RGB_color = "" Then
                        my_autocad.ActiveDocument.Layers.Add(layerName)
                        Exit Select
                    End If


                    ' RGB_color is expected as three integers separated by commas, for example
                    ' "255,128,0". Fewer parts, or parts that are not numbers, make the code below
                    ' throw.
                    Dim RGB_colorCode() As String = RGB_color.Split(CChar(","))
                    ' GetInterfaceObject creates a colour object from the given ProgID. That
                    ' ProgID, including its version suffix, has to be registered on the machine.
                    Dim RGBapp As OdaX.AcadAcCmColor = my_autocad.Application.GetInterfaceObject("AutoCAD.AcCmColor.18") 'Change the number at the end to indicate the version of Autocad you are using. In this case Autocad 2010-2012
                    RGBapp.SetRGB((CInt(RGB_colorCode(0))), (CInt(RGB_colorCode(1))), (CInt(RGB_colorCode(2))))

                    Dim xlayer As OdaX.AcadLayer
                    xlayer = my_autocad.ActiveDocument.Layers.Add(layerName)
                    xlayer.TrueColor = RGBapp
                    If Lineweight <> 0 Then
                        ' Only 30 maps to a real weight. Every other non-zero value sets the layer
                        ' to the default lineweight.
                        Select Case Lineweight
                            Case 30
                                xlayer.Lineweight = OdaX.ACAD_LWEIGHT.acLnWt030
                            Case Else
                                xlayer.Lineweight = OdaX.ACAD_LWEIGHT.acLnWtByLwDefault
                        End Select

                    End If
                    myCadUpdate()

                Case Else
                    Dim ylayer As OdaX.AcadLayer
                    ylayer = my_autocad.ActiveDocument.Layers.Add(layerName)

            End Select


        End Sub
        ' ***************************************************************************************
        ' **********************************  Ενεργοποίηση Layer. ******************************
        ' ***************************************************************************************
        Sub LayerActive(ByVal layerName As String)

            ' Makes the named layer current, so entities added afterwards go on it. Layers.Item
            ' raises an error for a name that does not exist, so the layer has to be added before
            ' this is called.
            my_autocad.ActiveDocument.ActiveLayer = _
            my_autocad.ActiveDocument.Layers.Item(layerName)

        End Sub
        ' ***************************************************************************************
        ' **********************************  Παρατίθεται Λίστα με Layers  **********************
        ' ***************************************************************************************
        Function GetListOfAllLayersName() As List(Of String)
            ' Returns the layer names in the layers collection's own index order.
            Dim xLayers As OdaX.AcadLayers
            Dim xLayer As OdaX.AcadLayer
            Dim i As Integer

            Dim listOfLayers As New List(Of String)
            xLayers = my_autocad.ActiveDocument.Layers

            For i = 0 To xLayers.Count - 1
                xLayer = xLayers.Item(i)
                listOfLayers.Add(xLayer.Name.ToString)
            Next
            Return listOfLayers
        End Function
        ' ***************************************************************************************
        ' ******************* Παράθεση του ονόματος του ενεργού Layer ***************************
        ' ***************************************************************************************
        Function GetActiveLayerName() As String
            Dim xLayer As OdaX.AcadLayer
            ' ActiveLayer is the layer that new entities are placed on.
            xLayer = my_autocad.ActiveDocument.ActiveLayer
            Return xLayer.Name.ToString
        End Function
        ' ***************************************************************************************
        ' **********************************  Είναι εμφανές ή όχι ένα Layer?  *******************
        ' ***************************************************************************************
        Function IsLayerOn(ByVal LayerName As String) As Boolean

            ' LayerOn reports visibility only. A frozen layer still reports its own on/off value
            ' here.
            IsLayerOn = my_autocad.ActiveDocument.Layers _
                .Item(LayerName).LayerOn
        End Function
        ' ***************************************************************************************
        ' ******************* Ορισμός εμφάνισης ενός Layer *************************************
        ' ***************************************************************************************
        Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)

            ' Switches the layer's visibility and refreshes, so the change shows at once.
            my_autocad.ActiveDocument.Layers _
            .Item(LayerName).LayerOn = OnOff
            myCadUpdate()
        End Sub
        ' ***************************************************************************************
        ' **********************************  Υπάρχει Layer?  **********************************
        ' ***************************************************************************************
        Function LayerExists(ByVal LayerName As String) As Boolean
            ' A linear scan by name. It answers without raising an error for a missing layer,
            ' unlike Layers.Item.
            Dim xlayer As OdaX.AcadLayer
            For Each xlayer In my_autocad.ActiveDocument.Layers
                If xlayer.Name = LayerName Then
                    LayerExists = True
                    Exit Function
                End If
            Next
            LayerExists = False
        End Function
        ' *****************************************************************************
        ' *********************  Επιστροφή συντεταγμένων ενός σημείου **************************
        ' *****************************************************************************

        Function GetPoint(ByVal myPromt As String) As Double()

            ' With no base point, Utility.GetPoint returns a three-element array of the picked
            ' world coordinates. Esc raises an error, which reaches the caller because nothing
            ' here catches it.
            Dim returnPoint(2) As Double

            returnPoint = my_autocad.ActiveDocument.Utility.GetPoint(, myPromt)

            GetPoint = returnPoint

        End Function
        ' *****************************************************************************
        ' *********************  Επιστροφή συντεταγμένων ενός σημείου **************************
        ' *****************************************************************************

        Function GetPoint2(ByVal myPromt As String, ByVal StartPoint() As Double) As Double()

            Dim returnPoint(2) As Double

            ' StartPoint gives the prompt a base point, so a rubber-band line is drawn from it
            ' while the user picks.
            returnPoint = my_autocad.ActiveDocument.Utility.GetPoint(StartPoint, myPromt)

            GetPoint2 = returnPoint

        End Function
        ' *****************************************************************************
        ' *********************  Επιστροφή συντεταγμένων απέναντι γωνίας ορθογωνίου **************************
        ' *****************************************************************************

        Function GetCorner(ByVal FirstPoint() As Double, ByVal myPromt As String) As Double()

            Dim LastPoint(2) As Double

            ' GetCorner draws a rectangle from FirstPoint and returns the opposite corner.
            ' SelectLorlefenPointsForDtm pairs it with GetPoint to define a crossing window.
            LastPoint = my_autocad.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)

            GetCorner = LastPoint

        End Function
        ' *****************************************************************************
        ' *********************  Εισαγωγή κειμένου στο σχέδιο  ************************
        ' *****************************************************************************

        Sub AddText(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = 0)
            Dim myText As OdaX.AcadText
            ' This is the text method the contour labelling commands call, always with
            ' "MiddleCenter" and a rotation taken from the contour segment.
            myText = my_autocad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

            'Δυνατές επιλογές Alignment:
            'acAlignmentLeft
            'acAlignmentCenter
            'acAlignmentRight
            'acAlignmentTopLeft
            'acAlignmentBaseline
            'acAlignmentBottomLeft
            'acAlignmentMiddleLeft
            'acAlignmentMiddleCenter
            'acAlignmentMiddleRight
            'acAlignmentBottomRight
            'acAlignmentTopCenter
            'acAlignmentTopRight}
            'Default value; not meaningful to set this parameter to this value
            'Left
            'Center
            'Right
            'Aligned - Left and Right alignment. The text is fit proportionally between the left and right insertion points and the text height is adjusted to preserve the height from baseline to cap line.
            'Middle-The text is centered between the left and right points, and the text height is adjusted from the default so that the text fits exactly between the two points.
            'Fit - Left and right alignment. The text is fit between the left and right insertion points with a fixed text height.

            Select Case alignment
                ' "default" performs no action. Any alignment string that does not match one of
                ' the cases below behaves the same way, leaving left-baseline text at inpoint.
                Case "default"
                Case "Center"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentCenter
                    myText.TextAlignmentPoint = inpoint
                ' The MiddleCenter case is the one the contour labels use: the middle of the text
                ' lands exactly on the pick point.
                Case "MiddleCenter"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentMiddleCenter
                    myText.TextAlignmentPoint = inpoint
                Case "MiddleRight"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentMiddleRight
                    myText.TextAlignmentPoint = inpoint
                Case "MiddleLeft"
                    myText.Alignment = OdaX.AcAlignment.acAlignmentMiddleLeft
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalRight"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalCenter"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalLeft"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentLeft
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalRightVerticalMidle"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentRight
                    myText.VerticalAlignment = OdaX.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalTop"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = OdaX.AcVerticalAlignment.acVerticalAlignmentTop
                    myText.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalMiddle"
                    myText.HorizontalAlignment = OdaX.AcHorizontalAlignment.acHorizontalAlignmentCenter
                    myText.VerticalAlignment = OdaX.AcVerticalAlignment.acVerticalAlignmentMiddle
                    myText.TextAlignmentPoint = inpoint

            End Select

            ' A rotation of 0 is not written. A caller cannot reset a rotation through this
            ' argument, but a new text starts at 0 anyway.
            If rotation <> 0 Then
                myText.Rotation = rotation
            End If

            'δυνατές επιλογές για την εντολή RotateBasePoint
            'Το βασικό σημείο στο οποίο περιστρέφονται δύο σημεία πάνω απο δύο άξονες που έχουν
            'κεντρο το 0,0,0. Είναι το κέντρο περιστροφής στο χώρο.

            If RotateAngle <> 0 Then
                myText.Rotate(RotateBasePoint, RotateAngle)
            End If

            myCadUpdate()
        End Sub
        ' *****************************************************************************
        ' *********************  Εισαγωγή κειμένου στο σχέδιο  ************************
        ' *****************************************************************************
        Sub AddMtext(ByVal InsertionPoint() As Double, ByVal TextWidth As Double, ByVal TextString As String, ByVal TextHeight As Double)
            Dim myText As OdaX.AcadMText
            ' TextWidth sets the wrapping width of the multiline text box. The height is set after
            ' creation because AddMText takes no height argument.
            myText = my_autocad.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
            myText.Height = TextHeight

            myCadUpdate()
        End Sub

        ' *****************************************************************************
        ' *********************  Εισαγωγή Σημείου (point) στο σχέδιο  *****************
        ' *****************************************************************************
        Sub AddPoint(ByVal InsertionPoint() As Double)

            Dim myPoint As OdaX.AcadPoint
            ' Adds a point entity at InsertionPoint on the active layer and refreshes the display.
            myPoint = my_autocad.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)

            myCadUpdate()
        End Sub
        ' *****************************************************************************
        ' *********************  Εισαγωγή Γραμμής (line) στο σχέδιο  ******************
        ' *****************************************************************************
        Sub AddLine(ByVal StartPoint() As Double, ByVal EndPoint() As Double)

            Dim newCadLine As OdaX.AcadLine
            ' The line runs from StartPoint to EndPoint. ReverseLines relies on this order when it
            ' swaps the two ends.
            newCadLine = my_autocad.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)

            myCadUpdate()
        End Sub
        ' *****************************************************************************
        ' *********************  Εισαγωγή Κύκλου (circle) στο σχέδιο  ******************
        ' *****************************************************************************
        Sub AddCircle(ByVal simio_isagogis_kuklou() As Double, ByVal aktina As Double)

            Dim myCircle As OdaX.AcadCircle

            ' simio_isagogis_kuklou is the centre as a three-element array and aktina is the
            ' radius.
            myCircle = my_autocad.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)


            myCadUpdate()
        End Sub
        ' *****************************************************************************
        ' *********************  Εισαγωγή Lightweight polyline (ελαφρειά πολύγραμμη) στο σχέδιο **************
        ' *****************************************************************************
        Sub AddLightWeightPolyline(ByVal PinakasSyntetagmenon() As Double, Optional ByVal closed As Boolean = False, Optional ByVal elevation As Double = 0, Optional ByVal zoomToLine As Boolean = False)

            Dim myLine As OdaX.AcadLWPolyline
            ' PinakasSyntetagmenon is a flat x,y list, so the vertices (0,0), (10,0), (10,5) are
            ' passed as 0,0,10,0,10,5. elevation gives every vertex the same z, and closed adds a
            ' segment from the last vertex back to the first.
            myLine = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            myLine.Elevation = elevation
            myLine.Closed = closed
            Dim MinPoint() As Double
            Dim MaxPoint() As Double

            myCadUpdate()

            ' When zoomToLine is set, the view zooms to the new polyline's bounding box. This
            ' happens after the display refresh above.
            If zoomToLine = True Then
                myLine.GetBoundingBox(MinPoint, MaxPoint)
                my_autocad.ZoomWindow(MinPoint, MaxPoint)
            End If

        End Sub


        ' *****************************************************************************
        ' *********************  Εισαγωγή Contour line (ισοϋψής καμπύλης) στο σχέδιο  **************
        ' *****************************************************************************
        Sub AddContourLine(ByVal PinakasSyntetagmenon() As Double, ByVal Elevation As Double)

            Dim myLine As OdaX.AcadLWPolyline
            ' Same as AddLightWeightPolyline without closing or zooming. The contour height is
            ' stored as the polyline's Elevation, which the labelling commands read back.
            myLine = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
            myLine.Elevation = Elevation
            myCadUpdate()

        End Sub
        ' *****************************************************************************
        ' *********************  Εισαγωγή Τριγώνου (3d Face) στο σχέδιο  **************
        ' *****************************************************************************
        Sub Add3DFace(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)

            Dim my3dFace As OdaX.Acad3DFace
            ' A 3D face always has four corners. A triangle is drawn by passing the same point as
            ' p3 and p4.
            my3dFace = my_autocad.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)


            myCadUpdate()

        End Sub

        Sub zoomWindow(ByVal p1() As Double, ByVal p2() As Double)

            ' Zooms the view so the rectangle between p1 and p2 fills the window.
            my_autocad.ZoomWindow(p1, p2)

        End Sub
        ' ***************************************************************************************
        ' **********************************  Ενεργοποίηση παραθύρου του Autocad  **************
        ' ******************************************************************************************
        Sub myAppActivate()
            ' Takes the first process named "acad" and activates its main window by title. With no
            ' such process, myAcad(0) throws, and every caller in this class wraps the call in
            ' Try.
            Dim myAcad() As Process = Process.GetProcessesByName("acad")
            Dim titleb As String = myAcad(0).MainWindowTitle
            AppActivate(titleb)
        End Sub
        ' *****************************************************************************
        ' *********************  Εντολή ενημέρωσης του Cad *******************
        ' *****************************************************************************
        Sub myCadUpdate()
            ' Forces a redraw. Most drawing commands here end with this so changes show while a
            ' loop is still running.
            my_autocad.Update()
        End Sub

        '*****************************************************************************
        '*********************  Εντολή επιστροφής συντεταγμένων γραμμής *****************
        '*****************************************************************************
        Function GetLineCoordinates(Optional ByRef LineLength As Double = Nothing) As List(Of String)
            ' Returns "x,y" strings rounded to three decimals, for example 12.34567 becomes
            ' "12.346", and passes the length back through LineLength. For any other entity it
            ' prints a message and returns an empty list with LineLength untouched.
            Dim returnedList As New List(Of String)

            Dim object1 As OdaX.AcadEntity
            ' The pick point is not needed, so Nothing is passed. Esc raises an error that reaches
            ' the caller.
            my_autocad.ActiveDocument.Utility.GetEntity(object1, Nothing, "Επιλέξτε γραμμή:")
            If object1.ObjectName() = "AcDbPolyline" Then
                Dim myPoly As OdaX.AcadLWPolyline
                myPoly = object1
                Dim dbPoints() As Double
                dbPoints = myPoly.Coordinates
                ' gia dwdimensional
                Dim x As Integer
                Dim x1 As String
                ' Step 2 walks the x,y pairs. A lightweight polyline has one Elevation rather than
                ' a z per vertex, so no z appears in the result.
                For x = 0 To UBound(dbPoints) Step 2
                    x1 = Math.Round(dbPoints(x), 3) & "," & Math.Round(dbPoints(x + 1), 3)
                    returnedList.Add(x1)
                Next x
                LineLength = myPoly.Length
                Return returnedList
            ElseIf object1.ObjectName() = "AcDbLine" Then
                Dim ptStart(0 To 2) As Double
                Dim ptEnd(0 To 2) As Double
                Dim cadLine As OdaX.AcadLine
                cadLine = object1
                ptStart = cadLine.StartPoint
                ptEnd = cadLine.EndPoint
                returnedList.Add(Math.Round(ptStart(0), 3) & "," & Math.Round(ptStart(1), 3))
                returnedList.Add(Math.Round(ptEnd(0), 3) & "," & Math.Round(ptEnd(1), 3))
                LineLength = cadLine.Length
                Return returnedList
            Else
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Δεν επιλέξατε γραμμή")
                Return returnedList
            End If

        End Function
        '*****************************************************************************
        '*********************  Εντολή επιστροφής συντεταγμένων γραμμής *****************
        '*****************************************************************************
        Function GetLineCoordinates2() As List(Of String)
            ' Same output format as GetLineCoordinates, but without the length, and a closed
            ' polyline gets its first vertex repeated at the end. A closed square therefore
            ' returns five points, the last equal to the first.
            Dim returnedList As New List(Of String)

            Dim object1 As OdaX.AcadEntity
            my_autocad.ActiveDocument.Utility.GetEntity(object1, Nothing, "Επιλέξτε γραμμή:")
            If object1.ObjectName() = "AcDbPolyline" Then
                Dim myPoly As OdaX.AcadLWPolyline
                myPoly = object1
                Dim dbPoints() As Double
                dbPoints = myPoly.Coordinates
                ' gia dwdimensional
                Dim x As Integer
                Dim x1 As String
                For x = 0 To UBound(dbPoints) Step 2
                    x1 = Math.Round(dbPoints(x), 3) & "," & Math.Round(dbPoints(x + 1), 3)
                    returnedList.Add(x1)
                Next x
                If myPoly.Closed = True Then
                    returnedList.Add(Math.Round(dbPoints(0), 3) & "," & Math.Round(dbPoints(1), 3))
                End If
            ElseIf object1.ObjectName() = "AcDbLine" Then
                Dim ptStart(0 To 2) As Double
                Dim ptEnd(0 To 2) As Double
                Dim cadLine As OdaX.AcadLine
                cadLine = object1
                ptStart = cadLine.StartPoint
                ptEnd = cadLine.EndPoint
                returnedList.Add(Math.Round(ptStart(0), 3) & "," & Math.Round(ptStart(1), 3))
                returnedList.Add(Math.Round(ptEnd(0), 3) & "," & Math.Round(ptEnd(1), 3))
            Else
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf & "Δεν επιλέξατε γραμμή")
                Return returnedList
            End If

            Return returnedList

        End Function

        ' *****************************************************************************
        ' *********************   Εντολή επιστροφής γωνίας  ***********************************
        ' *****************************************************************************
        Function GetAngle(myPromt As String) As Double

            Dim myAngle As Double

            ' The angle comes back in radians, entered by typing or by picking two points.
            myAngle = my_autocad.ActiveDocument.Utility.GetAngle(, myPromt)

            GetAngle = myAngle

        End Function


        ' *****************************************************************************
        ' *********************   Εντολή αντιστροφής φοράς γραμμής/ων  ***********************************
        ' *****************************************************************************
        Sub ReverseLines()


            ' Lets the user pick lines and polylines and replaces each with a reversed copy that
            ' carries over the layer, colour, linetype, linetype scale, lineweight and thickness.
            ' Other entity types in the pick are left as they are.
            Dim selection_set As nanoCAD.SelectionSet

            'εντολή chek for previous insert of this selection set and erase it
            For Each selection_set In my_autocad.ActiveDocument.SelectionSets
                ' Any leftover set of this name is deleted before Add, which would fail on an
                ' existing name.
                If selection_set.Name = "grammes gia antistrofi" Then

                    my_autocad.ActiveDocument.SelectionSets("grammes gia antistrofi").Delete()
                    Exit For
                End If
            Next

            'δημιουργία του selection set με προσθήκη
            selection_set = my_autocad.ActiveDocument.SelectionSets.Add("grammes gia antistrofi")
            'προσωρινή αλλαγή χρώματος γραμμών
            selection_set.Highlight(True)

            'εντολή Select
            selection_set.SelectOnScreen()
            'επαναφορά χρώματος γραμμών
            selection_set.Highlight(False)
            'Αντιστροφή των επιλεγμένων γραμμών
            Dim i As Integer
            Dim mypolyline As OdaX.AcadLWPolyline
            Dim cadLine As OdaX.AcadLine
            Dim ListOfSimio As ArrayList
            Dim simio1 As simio
            Dim mypolyCoordinates() As Double
            Dim pinakas1() As Double
            Dim myNewPolyline As OdaX.AcadLWPolyline
            Dim myNewline As OdaX.AcadLine
            Dim ColorName As OdaX.AcadAcCmColor
            Dim Closed As Boolean
            Dim LayerName As String
            Dim LinetypeName As String
            Dim LinetypeScale As Double
            Dim LineWidth As OdaX.ACAD_LWEIGHT
            Dim ThicknessNumber As Double
            Dim LinetypeGeneration As Boolean
            ' Walks the pick by index. Each reversed entity is a new object outside the set, so
            ' the indexes of the remaining entries are not affected.
            For i = 0 To selection_set.Count - 1


                If selection_set(i).ObjectName = "AcDbPolyline" Then

                    'Επιλογή των αρχικών ιδιοτήτων polyline

                    mypolyline = selection_set(i)

                    'Tα αρχικά χαρακτηριστικά της αρχικής πολυγραμμής
                    mypolyCoordinates = mypolyline.Coordinates
                    ' Every property is read before Delete, because the original entity is gone
                    ' afterwards and only these copies remain.
                    ColorName = mypolyline.TrueColor
                    LayerName = mypolyline.Layer
                    LinetypeName = mypolyline.Linetype
                    LinetypeScale = mypolyline.LinetypeScale
                    LineWidth = mypolyline.Lineweight
                    ThicknessNumber = mypolyline.Thickness
                    Closed = mypolyline.Closed
                    LinetypeGeneration = mypolyline.LinetypeGeneration
                    Dim polylineElevation As Double = mypolyline.Elevation
                    ' vertexCount counts x,y pairs with integer division: 8 values give 4
                    ' vertices. GetBulge(k) is the arc value of the segment that starts at vertex
                    ' k.
                    Dim vertexCount As Integer = mypolyCoordinates.Length \ 2
                    Dim bulges(vertexCount - 1) As Double
                    For k As Integer = 0 To vertexCount - 1
                        bulges(k) = mypolyline.GetBulge(k)
                    Next
                    mypolyline.Delete()

                    Dim myPoint As New simio
                    ListOfSimio = New ArrayList()
                    ' Each x,y pair is added to ListOfSimio in drawing order. Reverse then puts
                    ' the last vertex first.
                    For x = 0 To mypolyCoordinates.Length - 1 Step 2
                        myPoint.x = mypolyCoordinates(x)
                        myPoint.y = mypolyCoordinates(x + 1)
                        ListOfSimio.Add(myPoint)
                    Next

                    'Αντίστροφή φορά των σημείων
                    ListOfSimio.Reverse()

                    ' περνάμε τα σημεία στη νέα μετρήση
                    ReDim pinakas1(mypolyCoordinates.Length - 1)

                    ' The reversed entries are written back as flat x,y pairs, so entry x fills
                    ' positions 2x and 2x+1 of pinakas1.
                    For x = 0 To ListOfSimio.Count - 1

                        simio1 = ListOfSimio(x)
                        pinakas1(x * 2) = simio1.x
                        pinakas1(x * 2 + 1) = simio1.y

                    Next x

                    'Εισαγωγή πολύγραμμής
                    myNewPolyline = my_autocad.ActiveDocument.ModelSpace.AddLightWeightPolyline(pinakas1)

                    'Αντιστοίχιση χαρακτηριστικών
                    myNewPolyline.TrueColor = ColorName
                    myNewPolyline.Layer = LayerName
                    myNewPolyline.Linetype = LinetypeName
                    myNewPolyline.LinetypeScale = LinetypeScale
                    myNewPolyline.Lineweight = LineWidth
                    myNewPolyline.Thickness = ThicknessNumber
                    myNewPolyline.Closed = Closed
                    myNewPolyline.LinetypeGeneration = LinetypeGeneration
                    myNewPolyline.Elevation = polylineElevation
                    ' Each segment runs the other way, so its bulge changes sign; the closing
                    ' segment keeps its place at the last vertex.
                    For k As Integer = 0 To vertexCount - 1
                        ' With 4 vertices, the new segment 0 takes -old 2, segment 1 takes -old 1,
                        ' segment 2 takes -old 0, and segment 3, the closing one, takes -old 3.
                        myNewPolyline.SetBulge(k, -bulges(If(k < vertexCount - 1, vertexCount - 2 - k, vertexCount - 1)))
                    Next

                    myNewPolyline.Update()


                ElseIf selection_set(i).ObjectName = "AcDbLine" Then
                    'Επιλογή των αρχικών ιδιοτήτων line

                    'Tα αρχικά χαρακτηριστικά της αρχικής γραμμής
                    Dim StartSimio(2) As Double
                    Dim EndSimio(2) As Double

                    cadLine = selection_set(i)
                    ColorName = cadLine.TrueColor
                    LayerName = cadLine.Layer
                    LinetypeName = cadLine.Linetype
                    LinetypeScale = cadLine.LinetypeScale
                    LineWidth = cadLine.Lineweight
                    ThicknessNumber = cadLine.Thickness
                    ' Both ends are read before Delete. The new line then runs from the old end to
                    ' the old start.
                    StartSimio = cadLine.StartPoint
                    EndSimio = cadLine.EndPoint

                    cadLine.Delete()

                    'Εισαγωγή γραμμής
                    myNewline = my_autocad.ActiveDocument.ModelSpace.AddLine(EndSimio, StartSimio)


                    'Αντιστοίχιση χαρακτηριστικών
                    myNewline.TrueColor = ColorName
                    myNewline.Layer = LayerName
                    myNewline.Linetype = LinetypeName
                    myNewline.LinetypeScale = LinetypeScale
                    myNewline.Lineweight = LineWidth
                    myNewline.Thickness = ThicknessNumber
                    myNewline.Update()

                End If
            Next i
        End Sub

        ' *****************************************************************************
        ' *********************  Εντολή εισαγωγής εικόνας  *****************************
        ' *****************************************************************************
        Sub AddRaster(ByVal ImagePath As String, ByVal InsertionPoint() As Double, ByVal klimaka As Double, ByVal rotation As Double)

            Dim myRaster As OdaX.AcadRasterImage
            ' klimaka is the scale factor and rotation is in radians. The image is inserted with
            ' its origin at InsertionPoint.
            myRaster = my_autocad.ActiveDocument.ModelSpace.AddRaster(ImagePath, InsertionPoint, klimaka, rotation)

            myCadUpdate()

        End Sub

        ' *****************************************************************************
        ' *********************  Εντολή σύντομης ενημέρωσης χρήστη *******************
        ' *****************************************************************************
        Sub Prompt(ByVal myPrompt As String)
            ' Writes to the command line and refreshes the display, so progress text shows up
            ' during long loops.
            my_autocad.ActiveDocument.Utility.Prompt(myPrompt)
            myCadUpdate()
        End Sub
        ' *****************************************************************************
        ' *********************  Εντολή Επιστροφή του Path για το τρέχον drawing *************
        ' *****************************************************************************
        Function myCadPath() As String
            ' Returns the folder of the active drawing as the document reports it.
            myCadPath = my_autocad.ActiveDocument.Path
        End Function

        ' *****************************************************************************
        ' *********************  Εντολή επιλογής αριθμού από το χρήστη *******************
        ' *****************************************************************************
        Function GetReal(myPromt As String) As Double
            Dim object1 As Double
            ' Esc raises an error here. changeLorlefenPointsTextHeight2 catches it, while
            ' changeLorlefenPointsTextHeight lets it reach its caller.
            object1 = my_autocad.ActiveDocument.Utility.GetReal(myPromt)
            GetReal = object1
        End Function
        ' *****************************************************************************
        ' *********************  Εντολή επιλογής λέξης-κλειδιού από το χρήστη *******************
        ' *****************************************************************************
        Function GetKeyWord(ByVal myPromt1 As String, ByVal myPromt2 As String) As String
            Dim object1 As String
            Try
                ' InitializeUserInput with bits 0 and the keyword list in myPromt1 limits
                ' GetKeyword to those words. Any error, including Esc, makes the function return
                ' "error".
                my_autocad.ActiveDocument.Utility.InitializeUserInput(0, myPromt1)
                object1 = my_autocad.ActiveDocument.Utility.GetKeyword("" & vbCr & myPromt2)
                GetKeyWord = object1
            Catch ex As Exception
                GetKeyWord = "error"
            End Try


        End Function
        ' *****************************************************************************
        ' *********************  Εντολή επιστροφής ενός string απο το χρήστη ************
        ' *****************************************************************************
        Function GetString(myPromt As String) As String

            Dim sReturn As String
            ' A first argument of 0 means the input ends at the first space, so only a single word
            ' can be entered.
            sReturn = my_autocad.ActiveDocument.Utility.GetString(0, myPromt)
            Return sReturn

        End Function
        ' *****************************************************************************
        ' *********************  Εντολή επιστροφής συντεταγμένων L.W. Polilyne *********
        ' *****************************************************************************

        Sub getCoordinatesFromLwPolyline(ByRef pinakasSyntetagmenon() As Double, ByRef returnedMessage As String, ByVal myPrompt As String)


            ' Returns the picked polyline's flat x,y array through pinakasSyntetagmenon.
            ' returnedMessage is "error" for a failed or cancelled pick, "nolwpolyline" for
            ' another entity type and "ok" on success.
            Dim object1 As OdaX.AcadEntity
            Dim myLwPolyline As OdaX.AcadLWPolyline
            Dim x As Object = New Object

            Try

                my_autocad.ActiveDocument.Utility.GetEntity(object1, x, myPrompt)

            Catch ex As Exception

                returnedMessage = "error"
                Exit Sub

            End Try
            System.Threading.Thread.Sleep(200)
            ' Any entity that is not a lightweight polyline leaves the array untouched.
            If Not object1.ObjectName() = "AcDbPolyline" Then
                returnedMessage = "nolwpolyline"
                Exit Sub
            End If
            System.Threading.Thread.Sleep(200)
            myLwPolyline = object1
            ' The result holds x,y pairs only, two values per vertex, with no z.
            pinakasSyntetagmenon = myLwPolyline.Coordinates
            returnedMessage = "ok"

        End Sub

        ' *****************************************************************************
        ' *********************  Εντολή επιλογής breaklines για δημιουργία DTM *********
        ' *****************************************************************************

        Function SelectBreakLinesForDtm() As Object

            ' Returns only the list of encoded lines. An empty pick and a pick stopped by a
            ' non-line both give a list, so the caller cannot tell these apart except through the
            ' message the user sees.
            Const breaklinesSelectionSet As String = "breaklines"
            Dim line_ent As OdaX.AcadEntity
            Dim breaklinestSel As nanoCAD.SelectionSet
            Dim i As Integer

            Dim breaklinesList As New List(Of String)

            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each breaklinestSel In my_autocad.ActiveDocument.SelectionSets
                ' Removes a leftover breaklines set before adding a new one.
                If breaklinestSel.Name = "breaklines" Then

                    my_autocad.ActiveDocument.SelectionSets(breaklinesSelectionSet).Delete()
                    Exit For
                End If
            Next

            'Προσθήκη νέου SelectionSet με όνομα breaklines
            breaklinestSel = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")

            'παράκληση για επιλογή γραμμών
            Prompt(vbCrLf & "Επιλέξτε τη/τις breakilne:")

            'Επιλογή γραμμών
            breaklinestSel.SelectOnScreen()

            'Έλεγχος αν δεν έγινε καμία επιλογή και τέλος διαδικασίας
            If breaklinestSel.Count = 0 Then
                breaklinestSel.Clear()
                Return breaklinesList
            End If

            Dim xline As String

            For i = 0 To breaklinestSel.Count - 1

                line_ent = breaklinestSel(i)
                ' ObjectName identifies the entity type here. SelectBreakLinesForDtm2 uses
                ' EntityName.
                If line_ent.ObjectName.ToString = "AcDbLine" Then
                    Dim mline As OdaX.AcadLine
                    mline = breaklinestSel(i)
                    Dim startpoint(0 To 2) As Double
                    Dim endpoint(0 To 2) As Double

                    startpoint = mline.StartPoint
                    endpoint = mline.EndPoint

                    ' Each line uses the same "x1@y1@z1@x2@y2@z2" encoding as
                    ' SelectBreakLinesForDtm2, formatted with the current culture.
                    xline = CStr(startpoint(0)) + "@" + CStr(startpoint(1)) + "@" + CStr(startpoint(2)) + "@" +
                            CStr(endpoint(0)) + "@" + CStr(endpoint(1)) + "@" + CStr(endpoint(2))
                    breaklinesList.Add(xline)

                Else
                    ' A non-line shows a modal message and returns the lines gathered so far,
                    ' which may be none.
                    lorlefen_message("H breakline πρέπει να είναι της μορφής Line και όχι π.χ. Polyline.", "")
                    Prompt(vbCrLf & "Δεν επιλέχτηκαν breakline ")
                    Prompt(vbCrLf)
                    myCadUpdate()
                    Return breaklinesList
                End If

            Next i
            Return breaklinesList

        End Function
        ' ***************************************************************************************
        ' **********************************  Αναγραφή υψομέτρου σε Contour line  ****************
        ' ***************************************************************************************
        Sub AddElevationStringToContourLine(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)
            ' Same labelling loop as AddElevationStringToContourLine2, but only polylines on the
            ' layers K_iso or D_iso are labelled.
            LayerActive(LayerNameToAddElevationString)
            Prompt(vbCrLf & "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό: ")
            Prompt(vbCrLf)
            myCadUpdate()
            Dim myCounter As Integer
            Dim ElevationString As String
            Dim ContourLine As OdaX.AcadLWPolyline
            Dim pickPoint() As Double
            Dim entity1 As OdaX.AcadEntity
            Dim MyDistanceFromLine, rotation As Double
            Dim i As Integer
            Dim elevation As Double
            Dim MinDistance As Double
            Dim MyLineCoordinates() As Double
            Dim x1, y1, x2, y2 As Double
            Try
                ' The loop ends through the error GetEntity raises on Esc, absorbed by the empty
                ' catch below.
                For myCounter = 0 To 100000
                    my_autocad.ActiveDocument.Utility.GetEntity(entity1, pickPoint, "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό ")


                    ' A polyline on another layer, or any other entity on these layers, is skipped
                    ' silently and the loop asks again.
                    If (entity1.Layer = "K_iso" Or entity1.Layer = "D_iso") AndAlso entity1.ObjectName.ToString = "AcDbPolyline" Then
                        ContourLine = entity1
                        elevation = Math.Round(ContourLine.Elevation, 2)

                        ElevationString = elevation.ToString

                        MyLineCoordinates = ContourLine.Coordinates

                        ' The nearest-segment search works as in AddElevationStringToContourLine2:
                        ' the segment with the smallest distance to the pick sets the label angle.
                        MinDistance = 100000000000000000
                        For i = 2 To UBound(MyLineCoordinates) Step 2
                            MyDistanceFromLine = distance_point_from_line_segment(MyLineCoordinates(i - 2), MyLineCoordinates(i - 1), MyLineCoordinates(i), MyLineCoordinates(i + 1), pickPoint(0), pickPoint(1))
                            If MyDistanceFromLine < MinDistance Then
                                MinDistance = MyDistanceFromLine
                                x1 = MyLineCoordinates(i - 2)
                                y1 = MyLineCoordinates(i - 1)
                                x2 = MyLineCoordinates(i)
                                y2 = MyLineCoordinates(i + 1)

                            End If
                        Next i
                        rotation = text_rotation(x1, y1, x2, y2)
                        AddText(elevation, pickPoint, TextHeight, "MiddleCenter", rotation)

                    End If
                Next myCounter
            Catch ex As Exception

            End Try
            Prompt(vbCrLf)
            myCadUpdate()

        End Sub
        ' *****************************************************************************
        ' *********************  εισαγωγή συμειων απο txt αρχείο στο Lorlefen *****************
        ' *****************************************************************************

        Sub createLorlefenReferencePointAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)
            ' Imports surveyed points from pinakas_Simion as references to the LorlefenPoint
            ' block. The block and its layers are created only when the drawing holds no such
            ' references yet.
            Dim selection_set As nanoCAD.SelectionSet

            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each selection_set In my_autocad.ActiveDocument.SelectionSets
                If selection_set.Name = "test ss" Then

                    my_autocad.ActiveDocument.SelectionSets("test ss").Delete()
                    Exit For
                End If
            Next


            ' Every pause in this method is skipped when time_wait_order_execute is 0 or negative.
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If


            ' "test ss" is shared with the other LorlefenPoint methods, so any previous set of
            ' that name was dropped above before this Add.
            selection_set = my_autocad.ActiveDocument.SelectionSets.Add("test ss")

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim filterType(0) As Short
            Dim filterData(0) As Object
            'εντολή Select
            filterType(0) = 2
            filterData(0) = "LorlefenPoint"

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' The block-name filter (group code 2) finds existing references. Their count picks
            ' one of the two branches below.
            selection_set.Select(nanoCAD.AcSelect.acSelectionSetAll, , , filterType, filterData)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' No LorlefenPoint reference exists anywhere in the drawing. Only then is the block
            ' definition rebuilt from scratch with the requested text height. When references do
            ' exist, the Else branch reuses the existing definition as it is, and textHeight has
            ' no effect there.
            If selection_set.Count = 0 Then
                Dim i As Integer
                Dim blockIndex As Integer = -1
                Dim blockToBeDelete As OdaX.AcadBlock

                ' Looks up the old definition by index, since the Blocks collection is walked
                ' without a name lookup.
                For i = 0 To my_autocad.ActiveDocument.Blocks.Count - 1

                    blockToBeDelete = my_autocad.ActiveDocument.Blocks.Item(i)

                    If blockToBeDelete.Name = "LorlefenPoint" Then
                        blockIndex = i
                        Exit For
                    End If

                Next

                If time_wait_order_execute > 0 Then

                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' A block definition can only be deleted while nothing references it. This branch
                ' runs only when the selection found no references.
                If blockIndex >= 0 Then
                    my_autocad.ActiveDocument.Blocks.Item(blockIndex).Delete()
                End If
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If


                ' Each layer is added inside its own Try, and failures are ignored, so a layer
                ' that cannot be added does not stop the import. LayerActive below still needs
                ' each layer to exist.
                Try

                    LayerAdd("Lorlefen_ΣΗΜΕΙΟ")

                Catch ex As Exception

                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Try

                    LayerAdd("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
                Catch ex As Exception

                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If


                Try


                    LayerAdd("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
                Catch ex As Exception

                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Try

                    LayerAdd("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
                Catch ex As Exception

                End Try

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim myPoint1(2) As Double
                Dim myPointBegin(2) As Double



                myPointBegin(0) = 0
                myPointBegin(1) = 0
                myPointBegin(2) = 0

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The active layer is switched before each part is added, so the point marker and
                ' each attribute sit on their own layer inside the definition.
                LayerActive("Lorlefen_ΣΗΜΕΙΟ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' The definition's base point is the origin, so the attribute positions below are
                ' offsets that move along with each inserted reference.
                Dim blockPoint As OdaX.AcadBlock = my_autocad.ActiveDocument.Blocks.Add(myPointBegin, "LorlefenPoint")
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' The point marker sits exactly at the base point, so each inserted reference
                ' places it on the surveyed coordinate.
                blockPoint.AddPoint(myPointBegin)

                ' The attribute layout is relative to the block base point, with h the text
                ' height. Number sits at (h/2, 1.3h), elevation at (h/2, 0) and code at (h/2,
                ' -1.3h). For h = 2 that is (1, 2.6), (1, 0) and (1, -2.6).
                ' changeLorlefenPointsTextHeight rebuilds the same layout for a new height.
                myPoint1(0) = myPointBegin(0) + textHeight / 2
                myPoint1(1) = myPointBegin(1) + textHeight * 1.3
                myPoint1(2) = myPointBegin(2)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim idAAAtt As OdaX.AcadAttribute
                ' The arguments are height 1, normal mode, an empty prompt, the position, the tag
                ' and a default of " ". The tags AA, IPSOMETRO and KODIKOS are what later methods
                ' match on, and the loop below replaces the height.
                idAAAtt = blockPoint.AddAttribute(1, OdaX.AcAttributeMode.acAttributeModeNormal, "", myPoint1, "AA", " ")

                myPoint1(0) = myPointBegin(0) + textHeight / 2
                myPoint1(1) = myPointBegin(1)
                myPoint1(2) = myPointBegin(2)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                LayerActive("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Dim idIPSOMETROAtt As OdaX.AcadAttribute
                idIPSOMETROAtt = blockPoint.AddAttribute(1, OdaX.AcAttributeMode.acAttributeModeNormal, "", myPoint1, "IPSOMETRO", " ")

                myPoint1(0) = myPointBegin(0) + textHeight / 2
                myPoint1(1) = myPointBegin(1) - textHeight * 1.3
                myPoint1(2) = myPointBegin(2)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' Same effect as LayerActive, written out directly.
                my_autocad.ActiveDocument.ActiveLayer = _
                my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                Dim idKODIKOSAtt As OdaX.AcadAttribute
                idKODIKOSAtt = blockPoint.AddAttribute(1, OdaX.AcAttributeMode.acAttributeModeNormal, "", myPoint1, "KODIKOS", " ")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                ' References go on Lorlefen_Point. This LayerAdd is not wrapped in Try, so a
                ' failure here stops the import.
                LayerAdd("Lorlefen_Point")
                LayerActive("Lorlefen_Point")

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                Dim pointstr As String  'μια μεταβλητή σε string
                Dim AA As String
                Dim xcoord, ycoord, zcoord As Double
                Dim pointarr() As String
                Dim Kodikos As String


                For i = 0 To pinakas_Simion.Count - 1   'κάνουμε έναν loop
                    pointstr = pinakas_Simion(i) 'βάζουμε στην μεταβλητή pointstr το επόμενο στοιχείο της λίστας μας
                    pointarr = pointstr.Split(CChar("@"))  'Παίρνουμε το στοιχείο και το χωρίζουμε στις 5 πληροφορίες που έχει

                    AA = pointarr(0)
                    ' Assigning the string fields to Double variables converts them with the
                    ' current culture. The elevation text is therefore the number formatted again:
                    ' "105.30" shows as "105.3".
                    xcoord = pointarr(1)
                    ycoord = pointarr(2)
                    zcoord = pointarr(3)
                    Kodikos = pointarr(4)

                    myPointBegin(0) = CDbl(xcoord)
                    myPointBegin(1) = CDbl(ycoord)

                    ' When hasElevation is False the reference sits at z 0, but the IPSOMETRO text
                    ' still shows the elevation read from the entry.
                    If hasElevation = False Then
                        myPointBegin(2) = 0
                    Else
                        myPointBegin(2) = CDbl(zcoord)
                    End If


                    ' In this branch the definition's default values and heights are changed
                    ' before each insertion, so the new reference is created with this point's
                    ' texts. This relies on InsertBlock filling the attribute references from the
                    ' definition's defaults.
                    idAAAtt.TextString = AA
                    idAAAtt.Height = textHeight
                    idIPSOMETROAtt.TextString = zcoord.ToString
                    idIPSOMETROAtt.Height = textHeight
                    idKODIKOSAtt.TextString = Kodikos
                    idKODIKOSAtt.Height = textHeight

                    ' Scale 1 on all three axes and rotation 0. Reflection.Missing.Value leaves
                    ' the last optional argument out.
                    my_autocad.ActiveDocument.ModelSpace.InsertBlock(myPointBegin, "LorlefenPoint", 1, 1, 1, 0, Reflection.Missing.Value)
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    ' The progress message counts from 1, so the fifth entry prints 5.
                    my_autocad.ActiveDocument.Utility.Prompt(vbCrLf + " Εισαγωγή " & i + 1 & " σημείων")
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)

                    End If
                Next


                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf + "Η εισαγωγή των σημείων ολοκληρώθηκε")
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf)

                Try
                    myAppActivate()
                Catch ex As Exception
                End Try
            Else
                Dim i As Integer
                Dim pointstr As String  'μια μεταβλητή σε string
                Dim AA As String
                Dim xcoord, ycoord, zcoord As Double
                Dim pointarr() As String
                Dim Kodikos As String
                Dim newLocation(2) As Double
                Dim block As OdaX.AcadBlockReference
                Dim attributesVariant As Object
                Dim attribute As OdaX.AcadAttributeReference
                Dim attributeAA As OdaX.AcadAttributeReference
                Dim attributeIpsometro As OdaX.AcadAttributeReference
                Dim attributeKodikos As OdaX.AcadAttributeReference

                block = selection_set(0)

                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                ' The existing definition is reused unchanged. Lorlefen_Point is activated without
                ' LayerAdd, so it has to exist already.
                LayerActive("Lorlefen_Point")
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If

                For i = 0 To pinakas_Simion.Count - 1   'κάνουμε έναν loop
                    pointstr = pinakas_Simion(i) 'βάζουμε στην μεταβλητή pointstr το επόμενο στοιχείο της λίστας μας
                    pointarr = pointstr.Split(CChar("@"))  'Παίρνουμε το στοιχείο και το χωρίζουμε στις 5 πληροφορίες που έχει

                    AA = pointarr(0)
                    xcoord = pointarr(1)
                    ycoord = pointarr(2)
                    zcoord = pointarr(3)
                    Kodikos = pointarr(4)

                    newLocation(0) = CDbl(xcoord)
                    newLocation(1) = CDbl(ycoord)
                    If hasElevation = False Then
                        newLocation(2) = 0
                    Else
                        newLocation(2) = CDbl(zcoord)
                    End If

                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)

                    End If
                    ' Here the values go onto each reference after it has been inserted, matched
                    ' by tag, and the shared definition is left untouched.
                    block = my_autocad.ActiveDocument.ModelSpace.InsertBlock(newLocation, "LorlefenPoint", 1, 1, 1, 0, Reflection.Missing.Value)
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)

                    End If
                    attributesVariant = block.GetAttributes
                    ' GetAttributes returns the reference's attributes. Matching by TagString
                    ' makes the result independent of their order.
                    For j As Integer = 0 To UBound(attributesVariant)

                        attribute = attributesVariant(j)

                        If attribute.TagString = "AA" Then
                            attributeAA = attribute

                        ElseIf attribute.TagString = "IPSOMETRO" Then
                            attributeIpsometro = attribute
                        ElseIf attribute.TagString = "KODIKOS" Then
                            attributeKodikos = attribute
                        End If
                    Next j

                    ' No height is set in this branch, so the new references keep the heights from
                    ' the existing definition, whatever textHeight was passed.
                    attributeAA.TextString = AA
                    attributeIpsometro.TextString = zcoord.ToString
                    attributeKodikos.TextString = Kodikos


                    my_autocad.ActiveDocument.Utility.Prompt(vbCrLf + " Εισαγωγή " & i + 1 & " σημείων")
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)
                    End If
                    myCadUpdate()
                    If time_wait_order_execute > 0 Then
                        System.Threading.Thread.Sleep(time_wait_order_execute)

                    End If

                Next
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf + "Η εισαγωγή των σημείων ολοκληρώθηκε")
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf)

                Try
                    myAppActivate()
                Catch ex As Exception
                End Try

            End If

        End Sub
        ''' <summary>
        ''' Same steps as the first branch of createLorlefenReferencePointAndAddPoints, without
        ''' looking for existing references, deleting an old definition or adding layers. The four
        ''' attribute layers and Lorlefen_Point therefore have to exist already.
        ''' </summary>
        Sub createLorlefenPointBlockAndAddPoints(ByVal textHeight As Double, ByVal hasElevation As Boolean, ByVal pinakas_Simion As List(Of String), ByVal time_wait_order_execute As Integer)

            Dim myPoint1(2) As Double
            Dim myPointBegin(2) As Double

            myPointBegin(0) = 0
            myPointBegin(1) = 0
            myPointBegin(2) = 0

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_ΣΗΜΕΙΟ")

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim blockPoint As OdaX.AcadBlock = my_autocad.ActiveDocument.Blocks.Add(myPointBegin, "LorlefenPoint")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            blockPoint.AddPoint(myPointBegin)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            ' The base point is the origin, so these offsets match the other creation method. For
            ' a textHeight of 2.5, AA sits at (1.25, 3.25, 0), IPSOMETRO at (1.25, 0, 0) and
            ' KODIKOS at (1.25, -3.25, 0).
            myPoint1(0) = myPointBegin(0) + textHeight / 2
            myPoint1(1) = myPointBegin(0) + textHeight * 1.3
            myPoint1(2) = myPointBegin(0)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            Dim idAAAtt As OdaX.AcadAttribute
            idAAAtt = blockPoint.AddAttribute(1, OdaX.AcAttributeMode.acAttributeModeNormal, "", myPoint1, "AA", " ")

            myPoint1(0) = myPointBegin(0) + textHeight / 2
            myPoint1(1) = myPointBegin(0)
            myPoint1(2) = myPointBegin(0)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim idIPSOMETROAtt As OdaX.AcadAttribute
            idIPSOMETROAtt = blockPoint.AddAttribute(1, OdaX.AcAttributeMode.acAttributeModeNormal, "", myPoint1, "IPSOMETRO", " ")

            myPoint1(0) = myPointBegin(0) + textHeight / 2
            myPoint1(1) = myPointBegin(0) - textHeight * 1.3
            myPoint1(2) = myPointBegin(0)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim idKODIKOSAtt As OdaX.AcadAttribute
            idKODIKOSAtt = blockPoint.AddAttribute(1, OdaX.AcAttributeMode.acAttributeModeNormal, "", myPoint1, "KODIKOS", " ")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            LayerActive("Lorlefen_Point")
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            Dim i As Integer
            Dim pointstr As String
            Dim AA As String
            Dim xcoord, ycoord, zcoord As Double
            Dim pointarr() As String
            Dim Kodikos As String

            ' Parses every entry as "AA@x@y@z@code" and inserts one reference per entry, setting
            ' the definition's defaults first, as in the method above.
            For i = 0 To pinakas_Simion.Count - 1   'κάνουμε έναν loop
                pointstr = pinakas_Simion(i)  'βάζουμε στην μεταβλητή pointstr το επόμενο στοιχείο της λίστας μας
                pointarr = pointstr.Split(CChar("@"))  'Παίρνουμε το στοιχείο και το χωρίζουμε στις 5 πληροφορίες που έχει

                AA = pointarr(0)
                xcoord = pointarr(1)
                ycoord = pointarr(2)
                zcoord = pointarr(3)
                Kodikos = pointarr(4)


                myPointBegin(0) = CDbl(xcoord)
                myPointBegin(1) = CDbl(ycoord)
                If hasElevation = False Then
                    myPointBegin(2) = 0
                Else
                    myPointBegin(2) = CDbl(zcoord)
                End If



                ' Changing the definition's TextString and Height right before InsertBlock is what
                ' gives each new reference its own number, elevation and code.
                idAAAtt.TextString = AA
                idAAAtt.Height = textHeight
                idIPSOMETROAtt.TextString = zcoord.ToString
                idIPSOMETROAtt.Height = textHeight
                idKODIKOSAtt.TextString = Kodikos
                idKODIKOSAtt.Height = textHeight
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)

                End If
                my_autocad.ActiveDocument.ModelSpace.InsertBlock(myPointBegin, "LorlefenPoint", 1, 1, 1, 0, Reflection.Missing.Value)
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                my_autocad.ActiveDocument.Utility.Prompt(vbCrLf + " Εισαγωγή " & i + 1 & " σημείων")
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
                myCadUpdate()
                If time_wait_order_execute > 0 Then
                    System.Threading.Thread.Sleep(time_wait_order_execute)
                End If
            Next
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            my_autocad.ActiveDocument.Utility.Prompt(vbCrLf + "Η εισαγωγή των σημείων ολοκληρώθηκε")
            my_autocad.ActiveDocument.Utility.Prompt(vbCrLf)

            Try
                myAppActivate()

            Catch ex As Exception

            End Try
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            myCadUpdate()


        End Sub
        ''' <summary>
        ''' Appends a three-element coordinate array for every POINT entity in the drawing to
        ''' ListofCadPoints. The list is not cleared, so repeated calls add duplicates.
        ''' </summary>
        Sub getListOfCadPoints(ByRef ListofCadPoints As ArrayList, Optional ByVal time_wait_order_execute As Integer = 100)
            Dim selection_set As nanoCAD.SelectionSet

            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each selection_set In my_autocad.ActiveDocument.SelectionSets
                If selection_set.Name = "test ss2" Then

                    my_autocad.ActiveDocument.SelectionSets("test ss2").Delete()
                    Exit For
                End If
            Next


            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If


            selection_set = my_autocad.ActiveDocument.SelectionSets.Add("test ss2")


            Dim filterType(0) As Short
            Dim filterData(0) As Object
            'εντολή Select
            filterType(0) = 0
            ' Group code 0 filters by entity type, so only POINT entities enter the set.
            filterData(0) = "Point"

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            selection_set.Select(nanoCAD.AcSelect.acSelectionSetAll, , , filterType, filterData)
            ' The typed loop variable casts each entry to a point, which the type filter above
            ' makes possible.
            For Each xpoint As OdaX.AcadPoint In selection_set
                Dim pointCoords(2) As Double
                pointCoords = xpoint.Coordinates
                ListofCadPoints.Add(pointCoords)
            Next
        End Sub
        Sub getListOfLorlefenPoints(ByRef ListofTaximetrikon As List(Of String), ByRef listofStaseon As List(Of String), Optional ByVal time_wait_order_execute As Integer = 100)
            ' These are cleared for every block, so a block missing a tag gives an empty value.
            Dim AA As String
            Dim Ipsometro As String
            Dim Kodikos As String
            ' The same block-name filter as the other LorlefenPoint methods selects every
            ' reference in the drawing.
            Dim selection_set As nanoCAD.SelectionSet

            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each selection_set In my_autocad.ActiveDocument.SelectionSets
                If selection_set.Name = "test ss" Then

                    my_autocad.ActiveDocument.SelectionSets("test ss").Delete()
                    Exit For
                End If
            Next


            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If


            selection_set = my_autocad.ActiveDocument.SelectionSets.Add("test ss")


            Dim filterType(0) As Short
            Dim filterData(0) As Object
            'εντολή Select
            filterType(0) = 2
            filterData(0) = "LorlefenPoint"

            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If
            selection_set.Select(nanoCAD.AcSelect.acSelectionSetAll, , , filterType, filterData)
            If time_wait_order_execute > 0 Then
                System.Threading.Thread.Sleep(time_wait_order_execute)
            End If

            ' With no references found, both lists are left as they are.
            If selection_set.Count > 0 Then
                For Each xpoint As OdaX.AcadBlockReference In selection_set
                    Dim pointCoords


                    pointCoords = xpoint.InsertionPoint


                    Dim attributesVariant As Object
                    Dim attribute As OdaX.AcadAttributeReference


                    attributesVariant = xpoint.GetAttributes
                    AA = Nothing
                    Ipsometro = Nothing
                    Kodikos = Nothing
                    For j As Integer = 0 To UBound(attributesVariant)

                        attribute = attributesVariant(j)

                        If attribute.TagString = "AA" Then
                            AA = attribute.TextString

                        ElseIf attribute.TagString = "IPSOMETRO" Then
                            Ipsometro = attribute.TextString

                        ElseIf attribute.TagString = "KODIKOS" Then
                            Kodikos = attribute.TextString

                        End If
                    Next j

                    ' IsNumeric picks the list: AA "15" goes to ListofTaximetrikon and "S1" to
                    ' listofStaseon. A block without an AA tag has AA Nothing, which IsNumeric
                    ' rejects. Entries read "AA@x@y@elevation@code", with x and y from the
                    ' insertion point and the elevation from the attribute text, not from z.
                    If IsNumeric(AA) Then
                        Dim pointData As String = AA & "@" & pointCoords(0) & "@" & pointCoords(1) & "@" & Ipsometro & "@" & Kodikos
                        ListofTaximetrikon.Add(pointData)


                    Else
                        Dim pointData As String = AA & "@" & pointCoords(0) & "@" & pointCoords(1) & "@" & Ipsometro & "@" & Kodikos
                        listofStaseon.Add(pointData)

                    End If

                Next

            End If
        End Sub
        Sub changeLorlefenPointsTextHeight()
            Dim selection_set As nanoCAD.SelectionSet

            'εντολή chek for previous insert of this selection set and erase it
            For Each selection_set In my_autocad.ActiveDocument.SelectionSets
                If selection_set.Name = "test ss" Then

                    my_autocad.ActiveDocument.SelectionSets("test ss").Delete()
                    Exit For
                End If
            Next


            ' Recreates the shared "test ss" set after the leftover one was deleted above.
            selection_set = my_autocad.ActiveDocument.SelectionSets.Add("test ss")

            Dim filterType(0) As Short
            Dim filterData(0) As Object


            'εντολή Select
            filterType(0) = 2
            filterData(0) = "LorlefenPoint"

            selection_set.Select(nanoCAD.AcSelect.acSelectionSetAll, , , filterType, filterData)

            ' With no references found, the user gets a modal message and nothing is prompted.
            If selection_set.Count = 0 Then

                lorlefen_message("Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο", "")
                Exit Sub

            ElseIf selection_set.Count > 0 Then

                Dim newTextHeight As Double
                Dim lorlefenPointBlock As OdaX.AcadBlockReference
                ' GetReal is not inside a Try here, so Esc raises an error that reaches the
                ' caller.
                newTextHeight = GetReal("Δώστε το νέο ύψος text των σημείων:")
                For Each lorlefenPointBlock In selection_set

                    Dim newLocationAA() As Double = New Double(2) {}
                    Dim newLocation() As Double = New Double(2) {}
                    Dim newLocationKodikos() As Double = New Double(2) {}
                    Dim centerx As Object
                    Dim attributesVariant As Object
                    Dim attribute As OdaX.AcadAttributeReference

                    ' Positions are absolute, built from the insertion point. At insertion (100,
                    ' 200, 0) and a new height of 3, AA goes to (101.5, 203.9, 0), IPSOMETRO to
                    ' (101.5, 200, 0) and KODIKOS to (101.5, 196.1, 0).
                    centerx = lorlefenPointBlock.InsertionPoint

                    attributesVariant = lorlefenPointBlock.GetAttributes
                    For j As Integer = 0 To UBound(attributesVariant)
                        attribute = attributesVariant(j)

                        If attribute.TagString = "AA" Then

                            ' Unlike changeLorlefenPointsTextHeight2, this version does not scale
                            ' the block. It moves each attribute back to the standard layout for
                            ' the new height and clears its rotation. The point marker keeps its
                            ' size.
                            newLocationAA(0) = centerx(0) + newTextHeight / 2
                            newLocationAA(1) = centerx(1) + newTextHeight * 1.3
                            newLocationAA(2) = centerx(2)

                            attribute.InsertionPoint = newLocationAA

                            attribute.Height = newTextHeight
                            ' Setting Rotation to 0 undoes any earlier turning of the attribute,
                            ' so every point ends in the same upright layout.
                            attribute.Rotation = 0

                        ElseIf attribute.TagString = "IPSOMETRO" Then

                            newLocation(0) = centerx(0) + newTextHeight / 2
                            newLocation(1) = centerx(1)
                            newLocation(2) = centerx(2)


                            attribute.InsertionPoint = newLocation

                            attribute.Height = newTextHeight
                            attribute.Rotation = 0
                        ElseIf attribute.TagString = "KODIKOS" Then

                            newLocationKodikos(0) = centerx(0) + newTextHeight / 2
                            newLocationKodikos(1) = centerx(1) - newTextHeight * 1.3
                            newLocationKodikos(2) = centerx(2)


                            attribute.InsertionPoint = newLocationKodikos

                            attribute.Height = newTextHeight
                            attribute.Rotation = 0

                        End If

                    Next j

                Next
            End If
            ' A single refresh after all blocks have changed.
            myCadUpdate()
        End Sub
        ''' <summary>
        ''' Reports whether the LorlefenPoint definition exists, checked by a linear scan by name.
        ''' It returns True even when no reference to the block is left in the drawing.
        ''' </summary>
        Function checkIfdcadPointBlockExist() As Boolean
            Dim blockname As String

            blockname = "LorlefenPoint"
            For i As Integer = 0 To my_autocad.ActiveDocument.Blocks.Count - 1


                Dim blockk As OdaX.AcadBlock

                blockk = my_autocad.ActiveDocument.Blocks.Item(i)

                If blockk.Name = blockname Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Collects DTM input from a crossing window: first the LorlefenPoint references, then
        ''' plain POINT entities, all as "x@y@z" strings in that order.
        ''' </summary>
        Function SelectLorlefenPointsForDtm(Optional ByVal time_wait_order_execute As Integer = 75) As List(Of String)


            SelectLorlefenPointsForDtm = New List(Of String)

            Dim realLorlefenPointSelectionSet As nanoCAD.SelectionSet

            'Διαγραφή παλιού SelectionSet αν υπάρχει
            For Each realLorlefenPointSelectionSet In my_autocad.ActiveDocument.SelectionSets
                If realLorlefenPointSelectionSet.Name = "simia gia dimiourgia DTM" Then

                    my_autocad.ActiveDocument.SelectionSets("simia gia dimiourgia DTM").Delete()
                    Exit For
                End If
            Next

            ' Each fixed pause is time_wait_order_execute milliseconds, 75 by default, and unlike
            ' the other methods here it is not skipped at 0.
            System.Threading.Thread.Sleep(time_wait_order_execute)

            'Προσθήκη νέου SelectionSet με όνομα simia gia dimiourgia DTM
            realLorlefenPointSelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("simia gia dimiourgia DTM")

            System.Threading.Thread.Sleep(time_wait_order_execute)

            'Προσδιορισμός των μεθόδων για τον προσδιορισμό του τύπου των οντοτήτων που θα επιλεγούν
            Dim filterType(0) As Short
            Dim filterData(0) As Object
            filterType(0) = 2
            filterData(0) = "LorlefenPoint"
            Dim p1 As Double()
            Dim p2 As Double()
            ' p1 and p2 are picked once and reused for the second pass, so both passes cover the
            ' same window.
            p1 = GetPoint("επιλέξτε την πρώτη γωνία: ")
            p2 = GetCorner(p1, "επιλέξτε την άλλη γωνία: ")

            System.Threading.Thread.Sleep(time_wait_order_execute)

            'Επιλογή LorlefenPoints  προς εισαγωγή στο dtm
            realLorlefenPointSelectionSet.Select(nanoCAD.AcSelect.acSelectionSetCrossing, p1, p2, filterType, filterData)

            System.Threading.Thread.Sleep(time_wait_order_execute)

            Prompt(vbCrLf & " Παρακαλώ περιμένετε: ")

            Dim i As Integer

            System.Threading.Thread.Sleep(time_wait_order_execute)

            For Each xpoint As OdaX.AcadBlockReference In realLorlefenPointSelectionSet

                System.Threading.Thread.Sleep(time_wait_order_execute)
                ' i keeps counting across both passes, so the last message shows the total number
                ' of points selected.
                Prompt(vbCrLf & "Σημεία που επιλέχθηκαν: " & i + 1)

                System.Threading.Thread.Sleep(time_wait_order_execute)

                Dim attributesVariant As Object
                Dim attribute As OdaX.AcadAttributeReference

                Dim pointCoords() As Double
                Dim MyPointt As String


                ' The insertion point gives x and y. The height comes from the IPSOMETRO text
                ' instead of z, so references placed at z 0 still carry their elevation.
                pointCoords = xpoint.InsertionPoint


                ' A block with no IPSOMETRO tag gets elevation 0.
                Dim Ipsometro As Double = 0

                attributesVariant = xpoint.GetAttributes
                System.Threading.Thread.Sleep(time_wait_order_execute)
                For j As Integer = 0 To UBound(attributesVariant)
                    attribute = attributesVariant(j)

                    If attribute.TagString = "IPSOMETRO" Then
                        Try
                            ' Assigning the text to a Double converts it with the current culture.
                            ' Text that is not a number throws and is caught as 0.
                            Ipsometro = attribute.TextString
                        Catch ex As Exception
                            Ipsometro = 0
                        End Try

                    End If
                Next j

                MyPointt = pointCoords(0) & "@" & pointCoords(1) & "@" & Ipsometro
                SelectLorlefenPointsForDtm.Add(MyPointt)
                i = i + 1
            Next


            Dim realSelectionSet As nanoCAD.SelectionSet

            For Each realSelectionSet In my_autocad.ActiveDocument.SelectionSets
                ' The second pass uses its own set name, so the first set stays intact while this
                ' one is built.
                If realSelectionSet.Name = "simia gia dimiourgia DTM3" Then

                    my_autocad.ActiveDocument.SelectionSets("simia gia dimiourgia DTM3").Delete()
                    Exit For
                End If
            Next

            System.Threading.Thread.Sleep(time_wait_order_execute)

            'Προσθήκη νέου SelectionSet με όνομα simia gia dimiourgia DTM3

            realSelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("simia gia dimiourgia DTM3")

            System.Threading.Thread.Sleep(time_wait_order_execute)

            Dim filterType3(0) As Short
            Dim filterData3(0) As Object
            ' Group code 0 with "Point" limits this pass to POINT entities.
            filterType3(0) = 0
            filterData3(0) = "Point"


            System.Threading.Thread.Sleep(time_wait_order_execute)

            realSelectionSet.Select(nanoCAD.AcSelect.acSelectionSetCrossing, p1, p2, filterType3, filterData3)

            System.Threading.Thread.Sleep(time_wait_order_execute)

            For Each xpoint As OdaX.AcadPoint In realSelectionSet

                System.Threading.Thread.Sleep(time_wait_order_execute)
                Prompt(vbCrLf & "Σημεία που επιλέχθηκαν: " & i + 1)

                System.Threading.Thread.Sleep(time_wait_order_execute)
                Dim pointCoords(2) As Double
                Dim MyPointt As String
                pointCoords = xpoint.Coordinates

                ' Plain points keep their own z as the height.
                MyPointt = pointCoords(0) & "@" & pointCoords(1) & "@" & pointCoords(2)
                SelectLorlefenPointsForDtm.Add(MyPointt)
                i = i + 1

            Next

        End Function

#End Region

        ' ***************************************************************************************
        ' ************************** Λίστες επιλεγμένων οντοτήτων ******************************
        ' ***************************************************************************************
        Public ReadOnly Property XTempListOfLayers As List(Of nanocad_5.Class_CadCommands.mylayer)
            Get
                ' Returns the same list object the class refills, not a copy, so callers see each
                ' IndexAllEntities run and can change the list in place.
                Return TempListOfLayers
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLayers As List(Of nanocad_5.Class_CadCommands.mylayer)
            Get
                ' This list decides which layers become KML folders. Changing it from outside
                ' changes what the export writes.
                Return myListOfLayers
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLwPolylines As List(Of nanocad_5.Class_CadCommands.mylwPoliline)
            Get
                Return myListOfLwPolylines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedPoints As List(Of nanocad_5.Class_CadCommands.myPoint)
            Get
                Return myListOfPoints
            End Get
        End Property

        Public ReadOnly Property ListOfSelected3dPolylines As List(Of nanocad_5.Class_CadCommands.my3dPolyline)
            Get
                Return myListOf3dPolylines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedLines As List(Of nanocad_5.Class_CadCommands.myLine)
            Get
                Return myListOfLines
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedTexts As List(Of nanocad_5.Class_CadCommands.myText)
            Get
                Return myListOfTexts
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedMTexts As List(Of nanocad_5.Class_CadCommands.myMText)
            Get
                Return myListOfMTexts
            End Get
        End Property

        Public ReadOnly Property ListOfSelectedCircles As List(Of nanocad_5.Class_CadCommands.myCircle)
            Get
                Return myListOfCircles
            End Get
        End Property

        Public ReadOnly Property ListOfSelected3dFaces As List(Of nanocad_5.Class_CadCommands.my3dFace)
            Get
                Return myListOf3dFaces
            End Get
        End Property

        ' *****************************************************************************************************************
        ' *********************************  Επιλογή οντοτήτων με παράθυρο για εξαγωγή στο Kml   **************************
        ' *****************************************************************************************************************
        Public Sub selectAllEntitiesWindow()
            Try
                ' Same layer snapshot as selectEntitiesToExportToKml, but the entities come from a
                ' rectangle picked with two corners instead of a free pick.
                myAppActivate()
            Catch ex As Exception
            End Try

            Prompt("Έλεγχος των Layer σχεδίου, παρακαλώ περιμένετε...")
            Prompt(vbCrLf)

            TempListOfLayers.Clear()

            Dim mylayer As OdaX.AcadLayer
            For Each mylayer In my_autocad.ActiveDocument.Layers
                Dim myclayer As New Class_CadCommands.mylayer
                myclayer.LayerName = mylayer.Name
                myclayer.LayerColor = mylayer.TrueColor.ColorIndex.ToString
                myclayer.LayerOn = mylayer.LayerOn
                myclayer.layerFreeze = mylayer.Freeze
                myclayer.Layerlineweight = mylayer.Lineweight
                TempListOfLayers.Add(myclayer)
            Next

            Dim p1(2) As Double
            Dim p2(2) As Double
            ' GetPoint and GetCorner raise an error on Esc, which reaches the caller before the
            ' selection set is touched.
            p1 = my_autocad.ActiveDocument.Utility.GetPoint(, "Επιλέξτε περιοχή για εξαγωγή σε Kml:")
            p2 = my_autocad.ActiveDocument.Utility.GetCorner(p1, "Επιλέξτε περιοχή για εξαγωγή σε Kml:")

            Try
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets("SelectedCadObjects").Delete()
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try

            ' Crossing takes every entity inside the rectangle or touching its border, with no
            ' type filter.
            SelectedCadObjects.Select(nanoCAD.AcSelect.acSelectionSetCrossing, p1, p2)

        End Sub

        ' *****************************************************************************************************************
        ' *********************************  Καταγραφή των επιλεγμένων οντοτήτων σε λίστες   ******************************
        ' *****************************************************************************************************************
        Public Sub IndexAllEntities()
            ' Clears every typed list, copies each selected entity into the list for its
            ' ObjectName, and then rebuilds myListOfLayers. It needs SelectedCadObjects and
            ' TempListOfLayers from one of the selection methods first.
            myListOf3dFaces.Clear()
            myListOf3dPolylines.Clear()
            myListOfCircles.Clear()
            myListOfLayers.Clear()
            myListOfLines.Clear()
            myListOfLwPolylines.Clear()
            myListOfMTexts.Clear()
            myListOfPoints.Clear()
            myListOfTexts.Clear()

            Dim i As Integer
            Dim attributeKodikos As OdaX.AcadAttributeReference
            Dim attributeIpsometro As OdaX.AcadAttributeReference
            Dim attributeAA As OdaX.AcadAttributeReference

            For i = 0 To SelectedCadObjects.Count - 1
                Dim objectName As String = SelectedCadObjects(i).ObjectName

                ' An ObjectName that matches none of the cases, such as an arc or hatch, is
                ' skipped and never reaches the KML.
                Select Case objectName
                    Case "AcDbPolyline"
                        Dim newLwPoly As New mylwPoliline
                        Dim polyEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cadLwPoly As OdaX.AcadLWPolyline = polyEntity
                        newLwPoly.Closed = cadLwPoly.Closed
                        newLwPoly.Coordinates = cadLwPoly.Coordinates
                        ' A lightweight polyline has one Elevation for all its vertices, kept
                        ' apart from its flat x,y Coordinates. The export uses it as the z of
                        ' every vertex.
                        newLwPoly.Elevation = cadLwPoly.Elevation
                        newLwPoly.LayerName = cadLwPoly.Layer
                        newLwPoly.lineweight = cadLwPoly.Lineweight
                        newLwPoly.Color = cadLwPoly.TrueColor.ColorIndex.ToString
                        myListOfLwPolylines.Add(newLwPoly)

                    Case "AcDbPoint"
                        Dim newPoint As New myPoint
                        Dim pointEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cadPoint As OdaX.AcadPoint = pointEntity
                        ' Coordinates is read three times, once per axis, each read returning a
                        ' fresh array.
                        newPoint.x = cadPoint.Coordinates(0)
                        newPoint.y = cadPoint.Coordinates(1)
                        newPoint.z = cadPoint.Coordinates(2)
                        newPoint.Color = cadPoint.TrueColor.ColorIndex.ToString
                        newPoint.LayerName = cadPoint.Layer
                        myListOfPoints.Add(newPoint)

                    Case "AcDb3dPolyline"
                        Dim new3dPoly As New my3dPolyline
                        Dim poly3dEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cad3dPoly As OdaX.Acad3DPolyline = poly3dEntity
                        new3dPoly.Closed = cad3dPoly.Closed
                        ' A 3D polyline's Coordinates is a flat list of x,y,z triples.
                        new3dPoly.Coordinates = cad3dPoly.Coordinates
                        new3dPoly.LayerName = cad3dPoly.Layer
                        new3dPoly.lineweight = cad3dPoly.Lineweight
                        new3dPoly.Color = cad3dPoly.TrueColor.ColorIndex.ToString
                        myListOf3dPolylines.Add(new3dPoly)

                    Case "AcDbLine"
                        Dim newLine As New myLine
                        Dim lineEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cadLine As OdaX.AcadLine = lineEntity
                        newLine.x1 = cadLine.StartPoint(0)
                        newLine.y1 = cadLine.StartPoint(1)
                        newLine.z1 = cadLine.StartPoint(2)
                        newLine.x2 = cadLine.EndPoint(0)
                        newLine.y2 = cadLine.EndPoint(1)
                        newLine.z2 = cadLine.EndPoint(2)
                        newLine.LayerName = cadLine.Layer
                        newLine.Color = cadLine.TrueColor.ColorIndex.ToString
                        myListOfLines.Add(newLine)

                    Case "AcDbText"
                        Dim newText As New myText
                        Dim textEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cadText As OdaX.AcadText = textEntity
                        newText.x = cadText.InsertionPoint(0)
                        newText.y = cadText.InsertionPoint(1)
                        newText.z = cadText.InsertionPoint(2)
                        newText.Height = cadText.Height
                        newText.Color = cadText.TrueColor.ColorIndex.ToString
                        newText.LayerName = cadText.Layer
                        ' regexMystring strips the text before it becomes a KML placemark name.
                        newText.TextString = regexMystring(cadText.TextString)
                        myListOfTexts.Add(newText)

                    Case "AcDbMText"
                        Dim newMText As New myMText
                        Dim mtextEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cadMText As OdaX.AcadMText = mtextEntity
                        newMText.x = cadMText.InsertionPoint(0)
                        newMText.y = cadMText.InsertionPoint(1)
                        newMText.z = cadMText.InsertionPoint(2)
                        newMText.Height = cadMText.Height
                        newMText.Color = cadMText.TrueColor.ColorIndex.ToString
                        newMText.LayerName = cadMText.Layer
                        newMText.TextString = regexMystring(cadMText.TextString)
                        myListOfMTexts.Add(newMText)

                    Case "AcDbCircle"
                        Dim newCircle As New myCircle
                        Dim circleEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cadCircle As OdaX.AcadCircle = circleEntity
                        newCircle.x = cadCircle.Center(0)
                        newCircle.y = cadCircle.Center(1)
                        newCircle.z = cadCircle.Center(2)
                        newCircle.Radius = cadCircle.Radius
                        newCircle.Color = cadCircle.TrueColor.ColorIndex.ToString
                        newCircle.LayerName = cadCircle.Layer
                        newCircle.lineweight = cadCircle.Lineweight
                        myListOfCircles.Add(newCircle)

                    Case "AcDbFace"
                        Dim new3dFace As New my3dFace
                        Dim faceEntity As OdaX.AcadEntity = SelectedCadObjects(i)
                        Dim cad3dFace As OdaX.Acad3DFace = faceEntity
                        ' A 3D face's Coordinates holds twelve values, the four corners as x,y,z
                        ' in order.
                        new3dFace.x1 = cad3dFace.Coordinates(0)
                        new3dFace.y1 = cad3dFace.Coordinates(1)
                        new3dFace.z1 = cad3dFace.Coordinates(2)
                        new3dFace.x2 = cad3dFace.Coordinates(3)
                        new3dFace.y2 = cad3dFace.Coordinates(4)
                        new3dFace.z2 = cad3dFace.Coordinates(5)
                        new3dFace.x3 = cad3dFace.Coordinates(6)
                        new3dFace.y3 = cad3dFace.Coordinates(7)
                        new3dFace.z3 = cad3dFace.Coordinates(8)
                        new3dFace.x4 = cad3dFace.Coordinates(9)
                        new3dFace.y4 = cad3dFace.Coordinates(10)
                        new3dFace.z4 = cad3dFace.Coordinates(11)
                        new3dFace.Color = cad3dFace.TrueColor.ColorIndex.ToString
                        new3dFace.LayerName = cad3dFace.Layer
                        new3dFace.lineweight = cad3dFace.Lineweight
                        myListOf3dFaces.Add(new3dFace)

                    Case "AcDbBlockReference"
                        Dim blockInsertion(2) As Double
                        ' Block references are only kept when they carry the point tags. Their
                        ' attributes become separate text entries so the labels show in the KML.
                        Dim blockRef As OdaX.AcadBlockReference = SelectedCadObjects(i)
                        blockInsertion = blockRef.InsertionPoint
                        Dim attributesVariant As Object = blockRef.GetAttributes
                        Dim isLorlefenPoint As Boolean = False
                        ' A block counts as a Lorlefen point if it carries at least one of the
                        ' three tags. The reference variables are cleared for every block, and a
                        ' text is added below only for a tag that this block carries.
                        attributeAA = Nothing
                        attributeIpsometro = Nothing
                        attributeKodikos = Nothing
                        For j As Integer = 0 To UBound(attributesVariant)
                            Dim attribute As OdaX.AcadAttributeReference = attributesVariant(j)
                            If attribute.TagString = "AA" Then
                                attributeAA = attribute
                                isLorlefenPoint = True
                            ElseIf attribute.TagString = "IPSOMETRO" Then
                                attributeIpsometro = attribute
                                isLorlefenPoint = True
                            ElseIf attribute.TagString = "KODIKOS" Then
                                attributeKodikos = attribute
                                isLorlefenPoint = True
                            End If
                        Next j

                        If isLorlefenPoint = False Then
                            Continue For
                        End If

                        Dim lorlefenPoint As New myPoint
                        lorlefenPoint.x = blockInsertion(0)
                        lorlefenPoint.y = blockInsertion(1)
                        lorlefenPoint.z = blockInsertion(2)
                        ' Runs once per point block and reconnects through connect2Cad each time.
                        ' If any one of the four layers is missing, all four colours become
                        ' "acWhite".
                        getLorlefenPointLayersColor()
                        lorlefenPoint.Color = LayerColorSimio
                        ' These layer names carry the "Lorlefen_" prefix used by the point import.
                        ' The KML export walks only the layers that appear in ListOfSelectedLayers,
                        ' which are built from the drawing's layers. So these points and texts are
                        ' exported only if the drawing has layers with exactly these names.
                        lorlefenPoint.LayerName = "Lorlefen_ΣΗΜΕΙΟ"
                        ' The point takes the block's insertion point and the colour of the
                        ' Lorlefen_ΣΗΜΕΙΟ layer, whatever the reference's own colour is.
                        myListOfPoints.Add(lorlefenPoint)

                        If attributeAA IsNot Nothing Then
                            Dim aaText As New myText
                            ' Each text uses the attribute's own position and height, so the
                            ' labels keep their offsets from the point.
                            Dim aaInsertion As Object = attributeAA.InsertionPoint
                            aaText.x = aaInsertion(0)
                            aaText.y = aaInsertion(1)
                            aaText.z = aaInsertion(2)
                            aaText.Height = attributeAA.Height
                            aaText.Color = LayerColorArithmisiSimiou
                            aaText.LayerName = "Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ"
                            aaText.TextString = regexMystring(attributeAA.TextString)
                            myListOfTexts.Add(aaText)
                        End If

                        If attributeIpsometro IsNot Nothing Then
                            Dim ipsometroText As New myText
                            Dim ipsometroInsertion As Object = attributeIpsometro.InsertionPoint
                            ipsometroText.x = ipsometroInsertion(0)
                            ipsometroText.y = ipsometroInsertion(1)
                            ipsometroText.z = ipsometroInsertion(2)
                            ipsometroText.Height = attributeIpsometro.Height
                            ipsometroText.Color = LayerColorIpsometroSimiou
                            ipsometroText.LayerName = "Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ"
                            ipsometroText.TextString = regexMystring(attributeIpsometro.TextString)
                            myListOfTexts.Add(ipsometroText)
                        End If

                        If attributeKodikos IsNot Nothing Then
                            Dim kodikosText As New myText
                            Dim kodikosInsertion As Object = attributeKodikos.InsertionPoint
                            kodikosText.x = kodikosInsertion(0)
                            kodikosText.y = kodikosInsertion(1)
                            kodikosText.z = kodikosInsertion(2)
                            kodikosText.Height = attributeKodikos.Height
                            kodikosText.Color = LayerColorKodikosSimiou
                            kodikosText.LayerName = "Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ"
                            kodikosText.TextString = regexMystring(attributeKodikos.TextString)
                            myListOfTexts.Add(kodikosText)
                        End If

                End Select
            Next i

            ' Rebuilds the layer list. A TempListOfLayers entry is added once as soon as any list
            ' holds an entity on that layer name. Contains compares the same mylayer objects, so a
            ' layer found in several lists is still added once, and the order follows
            ' TempListOfLayers.
            myListOfLayers.Clear()

            Dim k As Integer
            For Each xLayer As mylayer In TempListOfLayers

                For k = 0 To myListOfLwPolylines.Count - 1
                    Dim xLwPoly As New mylwPoliline
                    xLwPoly = myListOfLwPolylines(k)
                    If xLwPoly.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOfPoints.Count - 1
                    Dim xPoint As New myPoint
                    xPoint = myListOfPoints(k)
                    If xPoint.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOf3dPolylines.Count - 1
                    Dim x3dPoly As New my3dPolyline
                    x3dPoly = myListOf3dPolylines(k)
                    If x3dPoly.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOfLines.Count - 1
                    Dim xLine As New myLine
                    xLine = myListOfLines(k)
                    If xLine.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOfTexts.Count - 1
                    Dim xText As New myText
                    xText = myListOfTexts(k)
                    If xText.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOfMTexts.Count - 1
                    Dim xMText As New myMText
                    xMText = myListOfMTexts(k)
                    If xMText.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOfCircles.Count - 1
                    Dim xCircle As New myCircle
                    xCircle = myListOfCircles(k)
                    If xCircle.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

                For k = 0 To myListOf3dFaces.Count - 1
                    Dim x3dFace As New my3dFace
                    x3dFace = myListOf3dFaces(k)
                    If x3dFace.LayerName = xLayer.LayerName AndAlso Not myListOfLayers.Contains(xLayer) Then
                        myListOfLayers.Add(xLayer)
                        Exit For
                    End If
                Next k

            Next

        End Sub

        ' ***************************************************************************************
        ' ************************** Καθαρισμός κειμένου από μη επιτρεπτούς χαρακτήρες **********
        ' ***************************************************************************************
        Private Function regexMystring(ByVal mystring As String) As String
            ' Keeps letters of any script, digits, space and = ( ) . , and drops every other
            ' character. "Β-12 <x>" becomes "Β12 x". This also keeps &, < and > out of the KML
            ' text.
            Dim cleanString As New System.Text.StringBuilder
            For Each ch As Char In mystring
                If Char.IsLetterOrDigit(ch) Or ch = " "c Or ch = "="c Or ch = "("c Or ch = ")"c Or ch = "."c Or ch = ","c Then
                    cleanString.Append(ch)
                End If
            Next
            Return cleanString.ToString
        End Function

        ' ***************************************************************************************
        ' ************************** Χρώματα των Layer των σημείων Lorlefen *************************
        ' ***************************************************************************************
        Private Sub getLorlefenPointLayersColor()
            ' Reconnects, then reads the four point layers' colour indexes as strings, in the same
            ' forms ColorIndex.ToString gives elsewhere.
            Try
                connect2Cad()
                LayerColorSimio = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΣΗΜΕΙΟ").TrueColor.ColorIndex.ToString
                LayerColorArithmisiSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΑΡΙΘΜΗΣΗ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
                LayerColorIpsometroSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΥΨΟΜΕΤΡΟ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
                LayerColorKodikosSimiou = my_autocad.ActiveDocument.Layers.Item("Lorlefen_ΚΩΔΙΚΟΣ ΣΗΜΕΙΟΥ").TrueColor.ColorIndex.ToString
            Catch ex As Exception
                ' The first failing lookup sends all four colours to "acWhite", including any that
                ' were read successfully before it.
                LayerColorSimio = "acWhite"
                LayerColorArithmisiSimiou = "acWhite"
                LayerColorIpsometroSimiou = "acWhite"
                LayerColorKodikosSimiou = "acWhite"
            End Try
        End Sub

        ' ***************************************************************************************
        ' ************************** Μήνυμα προς το χρήστη **************************************
        ' ***************************************************************************************
        Public Sub lorlefen_message(ByVal msg1 As String, ByVal msg2 As String)
            ' Shows the two texts in a modal Form_msg and disposes the form once it closes.
            Dim messageForm As New Form_msg
            messageForm.Label1.Text = msg1
            messageForm.Label2.Text = msg2
            messageForm.ShowDialog()
            messageForm.Dispose()
        End Sub

        ' ***************************************************************************************
        ' ************************** Έλεγχος αν οι συντεταγμένες είναι ΕΓΣΑ *********************
        ' ***************************************************************************************
        Public Function checkEgsa() As Boolean

            ' Returns False at the first x or y outside the accepted ranges, and True otherwise,
            ' including when every list is empty. z values are never checked.
            For Each xPoint As myPoint In myListOfPoints
                If Not IsXegsaNumber(xPoint.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(xPoint.y) Then
                    Return False
                End If
            Next

            ' Both end points of every line are checked.
            For Each xLine As myLine In myListOfLines
                If Not IsXegsaNumber(xLine.x1) Then
                    Return False
                End If
                If Not IsYegsaNumber(xLine.y1) Then
                    Return False
                End If
                If Not IsXegsaNumber(xLine.x2) Then
                    Return False
                End If
                If Not IsYegsaNumber(xLine.y2) Then
                    Return False
                End If
            Next

            Dim i As Integer
            For Each x3dPoly As my3dPolyline In myListOf3dPolylines
                ' 3D polylines are read as x,y,z triples, so x sits at i and y at i+1.
                For i = 0 To UBound(x3dPoly.Coordinates) Step 3
                    If Not IsXegsaNumber(x3dPoly.Coordinates(i)) Then
                        Return False
                    End If
                    If Not IsYegsaNumber(x3dPoly.Coordinates(i + 1)) Then
                        Return False
                    End If
                Next i
            Next

            Dim j As Integer
            For Each xLwPoly As mylwPoliline In myListOfLwPolylines
                ' Lightweight polylines are read as x,y pairs, so x sits at j and y at j+1.
                For j = 0 To UBound(xLwPoly.Coordinates) Step 2
                    If Not IsXegsaNumber(xLwPoly.Coordinates(j)) Then
                        Return False
                    End If
                    If Not IsYegsaNumber(xLwPoly.Coordinates(j + 1)) Then
                        Return False
                    End If
                Next j
            Next

            ' Texts and multiline texts are checked only at their insertion points.
            For Each xText As myText In myListOfTexts
                If Not IsXegsaNumber(xText.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(xText.y) Then
                    Return False
                End If
            Next

            For Each xMText As myMText In myListOfMTexts
                If Not IsXegsaNumber(xMText.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(xMText.y) Then
                    Return False
                End If
            Next

            ' All four corners of every 3D face are checked.
            For Each x3dFace As my3dFace In myListOf3dFaces
                If Not IsXegsaNumber(x3dFace.x1) Then
                    Return False
                End If
                If Not IsYegsaNumber(x3dFace.y1) Then
                    Return False
                End If
                If Not IsXegsaNumber(x3dFace.x2) Then
                    Return False
                End If
                If Not IsYegsaNumber(x3dFace.y2) Then
                    Return False
                End If
                If Not IsXegsaNumber(x3dFace.x3) Then
                    Return False
                End If
                If Not IsYegsaNumber(x3dFace.y3) Then
                    Return False
                End If
                If Not IsXegsaNumber(x3dFace.x4) Then
                    Return False
                End If
                If Not IsYegsaNumber(x3dFace.y4) Then
                    Return False
                End If
            Next

            ' Circles are checked only at their centres, so an arc of a large circle could lie
            ' outside the ranges.
            For Each xCircle As myCircle In myListOfCircles
                If Not IsXegsaNumber(xCircle.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(xCircle.y) Then
                    Return False
                End If
            Next

            Return True
        End Function

        Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
            ' The bounds are exclusive: 500000 passes, while 80000 and 1050000 themselves fail.
            If Xegsa > 80000 And Xegsa < 1050000 Then
                Return True
            End If
            Return False
        End Function

        Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
            ' The bounds are exclusive: 4200000 passes, while 3760000 and 4660000 themselves fail.
            If Yegsa > 3760000 And Yegsa < 4660000 Then
                Return True
            End If
            Return False
        End Function

        ' ***************************************************************************************
        ' ************************** Χρώμα ενός Layer *******************************************
        ' ***************************************************************************************
        Public Function findMylayerColor(ByVal layerName As String) As String
            ' Returns "7" when no layer in the snapshot has the given name. Otherwise it returns
            ' that layer's colour string.
            Dim foundColor As String = "7"
            Dim xLayer As New mylayer
            For Each xLayer In XTempListOfLayers
                If xLayer.LayerName = layerName Then
                    foundColor = xLayer.LayerColor
                    Exit For
                End If
            Next
            Return foundColor
        End Function

        ' ***************************************************************************************
        ' ************************** Μετατροπή των οντοτήτων του Cad σε οντότητες Kml ***********
        ' ***************************************************************************************
        Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer, ByVal LineWidth As Double, ByVal AltitudeMode As String, ByVal KmlIconPath As String, ByVal IconSize As Double, ByVal CheckBoxExpPoints As Boolean, ByVal CheckBoxExpLines As Boolean, ByVal CheckBoxExpText As Boolean, ByVal CheckBoxExpMText As Boolean, ByVal CheckBoxExpPolylines As Boolean, ByVal CheckBoxExp3dFaces As Boolean, ByVal CheckBoxExpCircles As Boolean, ByVal KeepDwgHeight As Boolean, ByVal KmlFileSavePath As String, Optional ByVal KmlTextHeight As Double = 1)

            ' Builds one KML folder per selected layer that is on and not frozen, filling it with
            ' a style plus a placemark or path for each entity of the ticked types. The file is
            ' then written to KmlFileSavePath. Coordinates go through the latwgs and lonwgs
            ' methods of egsaToWgs.
            Dim egsaToWgs As New gs2wg.Class1
            ' The style counters run across all layers, so every style id in the file is unique.
            ' Points use pointStyleN, texts and multiline texts share textStyleN, and every path
            ' type shares lineStyleN.
            Dim pointStyleNumber As Integer = 1
            Dim textStyleNumber As Integer = 1
            Dim lineStyleNumber As Integer = 1

            Dim kmlDocument As New Document
            ' The save path doubles as the document's name. save writes the file there and puts
            ' its file name in the <name> element.
            kmlDocument.name(KmlFileSavePath)

            For Each xLayer As mylayer In ListOfSelectedLayers
                ' Layers that are off or frozen are skipped entirely, together with every entity
                ' on them.
                If xLayer.LayerOn And Not xLayer.layerFreeze Then
                    Dim layerFolder As New folder
                    layerFolder.setName(xLayer.LayerName)

                    If CheckBoxExpPoints = True Then
                        Dim xPoint As New myPoint
                        For Each xPoint In ListOfSelectedPoints
                            If xPoint.LayerName = xLayer.LayerName Then
                                Dim pointStyleName As String = ""
                                Dim pointStyle As New placemarkStyle
                                pointStyleName = "pointStyle" & pointStyleNumber.ToString
                                pointStyleNumber = pointStyleNumber + 1
                                pointStyle.styleName = pointStyleName
                                ' Colour is resolved per entity. "acByLayer" is looked up through
                                ' the layer snapshot, and everything else maps straight to a table
                                ' entry.
                                pointStyle.color = rgbKMLcolor(xPoint.LayerName, xPoint.Color)
                                pointStyle.iconScale = IconSize
                                pointStyle.iconPath = KmlIconPath
                                layerFolder.addPlacemarkStyle(pointStyle)

                                Dim pointPlacemark As New Placemark
                                ' latwgs and lonwgs both take x and y. The results are stored as
                                ' lat and lng, and writePlacemark later prints lng first.
                                pointPlacemark.lat = CDbl(egsaToWgs.latwgs(xPoint.x, xPoint.y))
                                pointPlacemark.lng = CDbl(egsaToWgs.lonwgs(xPoint.x, xPoint.y))
                                pointPlacemark.z = xPoint.z
                                pointPlacemark.styleName = pointStyleName
                                pointPlacemark.altitudeMode = AltitudeMode
                                layerFolder.addPlacemark(pointPlacemark)
                            End If
                        Next
                    End If

                    If CheckBoxExpLines = True Then
                        Dim xLine As New myLine
                        For Each xLine In ListOfSelectedLines
                            If xLine.LayerName = xLayer.LayerName Then
                                Dim lineStyle As New pathStyle
                                Dim lineStyleName As String = "lineStyle" & lineStyleNumber.ToString
                                lineStyleNumber = lineStyleNumber + 1
                                lineStyle.styleName = lineStyleName
                                lineStyle.color = rgbKMLcolor(xLine.LayerName, xLine.Color)
                                lineStyle.lineWidth = LineWidth
                                layerFolder.addPathStyle(lineStyle)

                                Dim linePath As New Path
                                Dim lineCoordinates As New List(Of Double)
                                ' Paths store flat lon, lat, z triples, the order writePath reads
                                ' in steps of three.
                                lineCoordinates.Add(CDbl(egsaToWgs.lonwgs(xLine.x1, xLine.y1)))
                                lineCoordinates.Add(CDbl(egsaToWgs.latwgs(xLine.x1, xLine.y1)))
                                lineCoordinates.Add(xLine.z1)
                                lineCoordinates.Add(CDbl(egsaToWgs.lonwgs(xLine.x2, xLine.y2)))
                                lineCoordinates.Add(CDbl(egsaToWgs.latwgs(xLine.x2, xLine.y2)))
                                lineCoordinates.Add(xLine.z2)
                                linePath.coordinates = lineCoordinates
                                ' TessellateLine is written as its number text into <tessellate>.
                                linePath.tessellate = CStr(TessellateLine)
                                linePath.styleName = lineStyleName
                                linePath.altitudeMode = AltitudeMode
                                layerFolder.addPath(linePath)
                            End If
                        Next
                    End If

                    If CheckBoxExpText = True Then
                        Dim xText As New myText
                        For Each xText In ListOfSelectedTexts
                            If xText.LayerName = xLayer.LayerName Then
                                Dim textStyle As New placemarkStyle
                                Dim textStyleName As String = "textStyle" & textStyleNumber
                                textStyleNumber = textStyleNumber + 1
                                textStyle.styleName = textStyleName
                                textStyle.color = rgbKMLcolor(xText.LayerName, xText.Color)
                                ' An icon scale of 0 keeps the icon from being drawn, so a text
                                ' shows only as its label.
                                textStyle.iconScale = 0
                                textStyle.iconPath = "http://maps.google.com/mapfiles/kml/shapes/info-i.png"
                                ' With KeepDwgHeight, the drawing text height goes straight into
                                ' the label scale, so a height of 2.5 drawing units becomes scale
                                ' 2.5. Otherwise every text gets KmlTextHeight.
                                If KeepDwgHeight = True Then
                                    textStyle.textHeight = xText.Height
                                Else
                                    textStyle.textHeight = KmlTextHeight
                                End If
                                layerFolder.addPlacemarkStyle(textStyle)

                                Dim textPlacemark As New Placemark
                                textPlacemark.lat = CDbl(egsaToWgs.latwgs(xText.x, xText.y))
                                textPlacemark.lng = CDbl(egsaToWgs.lonwgs(xText.x, xText.y))
                                textPlacemark.z = xText.z
                                textPlacemark.styleName = textStyleName
                                textPlacemark.altitudeMode = AltitudeMode
                                textPlacemark.name = xText.TextString
                                layerFolder.addPlacemark(textPlacemark)
                            End If
                        Next
                    End If

                    If CheckBoxExpMText = True Then
                        Dim xMText As New myMText
                        For Each xMText In ListOfSelectedMTexts
                            If xMText.LayerName = xLayer.LayerName Then
                                Dim mtextStyle As New placemarkStyle
                                Dim mtextStyleName As String = "textStyle" & textStyleNumber
                                textStyleNumber = textStyleNumber + 1
                                mtextStyle.styleName = mtextStyleName
                                mtextStyle.color = rgbKMLcolor(xMText.LayerName, xMText.Color)
                                mtextStyle.iconScale = 0
                                mtextStyle.iconPath = "http://maps.google.com/mapfiles/kml/shapes/info-i.png"
                                If KeepDwgHeight = True Then
                                    mtextStyle.textHeight = xMText.Height
                                Else
                                    mtextStyle.textHeight = KmlTextHeight
                                End If
                                layerFolder.addPlacemarkStyle(mtextStyle)

                                Dim mtextPlacemark As New Placemark
                                mtextPlacemark.lat = CDbl(egsaToWgs.latwgs(xMText.x, xMText.y))
                                mtextPlacemark.lng = CDbl(egsaToWgs.lonwgs(xMText.x, xMText.y))
                                mtextPlacemark.z = xMText.z
                                mtextPlacemark.styleName = mtextStyleName
                                mtextPlacemark.altitudeMode = AltitudeMode
                                mtextPlacemark.name = xMText.TextString
                                layerFolder.addPlacemark(mtextPlacemark)
                            End If
                        Next
                    End If

                    ' CheckBoxExpPolylines covers both 3D polylines and lightweight polylines.
                    If CheckBoxExpPolylines = True Then
                        Dim x3dPoly As New my3dPolyline
                        For Each x3dPoly In ListOfSelected3dPolylines
                            If x3dPoly.LayerName = xLayer.LayerName Then
                                Dim poly3dStyle As New pathStyle
                                Dim poly3dStyleName As String = "lineStyle" & lineStyleNumber
                                lineStyleNumber = lineStyleNumber + 1
                                poly3dStyle.styleName = poly3dStyleName
                                poly3dStyle.color = rgbKMLcolor(x3dPoly.LayerName, x3dPoly.Color)
                                poly3dStyle.lineWidth = LineWidth
                                layerFolder.addPathStyle(poly3dStyle)

                                Dim poly3dPath As New Path
                                Dim poly3dCoordinates As New List(Of Double)
                                ' 3D polyline vertices are x,y,z triples, so each step of 3 makes
                                ' one lon, lat, z point.
                                For k As Integer = 0 To x3dPoly.Vertices.Count - 1 Step 3
                                    poly3dCoordinates.Add(CDbl(egsaToWgs.lonwgs(x3dPoly.Vertices(k), x3dPoly.Vertices(k + 1))))
                                    poly3dCoordinates.Add(CDbl(egsaToWgs.latwgs(x3dPoly.Vertices(k), x3dPoly.Vertices(k + 1))))
                                    poly3dCoordinates.Add(x3dPoly.Vertices(k + 2))
                                Next k
                                poly3dPath.coordinates = poly3dCoordinates
                                poly3dPath.tessellate = CStr(TessellateLine)
                                poly3dPath.styleName = poly3dStyleName
                                poly3dPath.altitudeMode = AltitudeMode
                                layerFolder.addPath(poly3dPath)
                            End If
                        Next

                        Dim xLwPoly As New mylwPoliline
                        For Each xLwPoly In ListOfSelectedLwPolylines
                            If xLwPoly.LayerName = xLayer.LayerName Then
                                Dim lwPolyStyle As New pathStyle
                                Dim lwPolyStyleName As String = "lineStyle" & lineStyleNumber
                                lineStyleNumber = lineStyleNumber + 1
                                lwPolyStyle.styleName = lwPolyStyleName
                                lwPolyStyle.color = rgbKMLcolor(xLwPoly.LayerName, xLwPoly.Color)
                                lwPolyStyle.lineWidth = LineWidth
                                layerFolder.addPathStyle(lwPolyStyle)

                                Dim lwPolyPath As New Path
                                Dim lwPolyCoordinates As New List(Of Double)
                                ' Lightweight polylines are x,y pairs, each vertex taking
                                ' Elevation as z. A closed polyline gets its first vertex
                                ' appended, so the ring ends where it started.
                                For k As Integer = 0 To xLwPoly.Vertices.Count - 1 Step 2
                                    lwPolyCoordinates.Add(CDbl(egsaToWgs.lonwgs(xLwPoly.Vertices(k), xLwPoly.Vertices(k + 1))))
                                    lwPolyCoordinates.Add(CDbl(egsaToWgs.latwgs(xLwPoly.Vertices(k), xLwPoly.Vertices(k + 1))))
                                    lwPolyCoordinates.Add(xLwPoly.Elevation)
                                Next k
                                If xLwPoly.Closed = True Then
                                    lwPolyCoordinates.Add(CDbl(egsaToWgs.lonwgs(xLwPoly.Vertices(0), xLwPoly.Vertices(1))))
                                    lwPolyCoordinates.Add(CDbl(egsaToWgs.latwgs(xLwPoly.Vertices(0), xLwPoly.Vertices(1))))
                                    lwPolyCoordinates.Add(xLwPoly.Elevation)
                                End If
                                lwPolyPath.coordinates = lwPolyCoordinates
                                lwPolyPath.tessellate = CStr(TessellateLine)
                                lwPolyPath.styleName = lwPolyStyleName
                                lwPolyPath.altitudeMode = AltitudeMode
                                layerFolder.addPath(lwPolyPath)
                            End If
                        Next
                    End If

                    If CheckBoxExp3dFaces = True Then
                        Dim x3dFace As New my3dFace
                        For Each x3dFace In ListOfSelected3dFaces
                            If x3dFace.LayerName = xLayer.LayerName Then
                                Dim faceStyle As New pathStyle
                                Dim faceStyleName As String = "lineStyle" & lineStyleNumber
                                lineStyleNumber = lineStyleNumber + 1
                                faceStyle.styleName = faceStyleName
                                faceStyle.color = rgbKMLcolor(x3dFace.LayerName, x3dFace.Color)
                                faceStyle.lineWidth = LineWidth
                                layerFolder.addPathStyle(faceStyle)

                                Dim facePath As New Path
                                Dim faceCoordinates As New List(Of Double)
                                ' A 3D face becomes a path through its four corners in order, each
                                ' with its own z.
                                For k As Integer = 0 To x3dFace.Vertices.Count - 1 Step 3
                                    faceCoordinates.Add(CDbl(egsaToWgs.lonwgs(x3dFace.Vertices(k), x3dFace.Vertices(k + 1))))
                                    faceCoordinates.Add(CDbl(egsaToWgs.latwgs(x3dFace.Vertices(k), x3dFace.Vertices(k + 1))))
                                    faceCoordinates.Add(x3dFace.Vertices(k + 2))
                                Next k
                                facePath.coordinates = faceCoordinates
                                facePath.tessellate = CStr(TessellateLine)
                                facePath.styleName = faceStyleName
                                facePath.altitudeMode = AltitudeMode
                                layerFolder.addPath(facePath)
                            End If
                        Next
                    End If

                    If CheckBoxExpCircles = True Then
                        Dim xCircle As New myCircle
                        For Each xCircle In ListOfSelectedCircles
                            If xCircle.LayerName = xLayer.LayerName Then
                                Dim circleStyle As New pathStyle
                                Dim circleStyleName As String = "lineStyle" & lineStyleNumber
                                lineStyleNumber = lineStyleNumber + 1
                                circleStyle.styleName = circleStyleName
                                circleStyle.color = rgbKMLcolor(xCircle.LayerName, xCircle.Color)
                                circleStyle.lineWidth = LineWidth
                                layerFolder.addPathStyle(circleStyle)

                                Dim circlePath As New Path
                                Dim circleCoordinates As New List(Of Double)
                                ' Circle vertices already end with the starting point repeated, so
                                ' the path closes without extra code.
                                For k As Integer = 0 To xCircle.Vertices.Count - 1 Step 3
                                    circleCoordinates.Add(CDbl(egsaToWgs.lonwgs(xCircle.Vertices(k), xCircle.Vertices(k + 1))))
                                    circleCoordinates.Add(CDbl(egsaToWgs.latwgs(xCircle.Vertices(k), xCircle.Vertices(k + 1))))
                                    circleCoordinates.Add(xCircle.Vertices(k + 2))
                                Next k
                                circlePath.coordinates = circleCoordinates
                                circlePath.tessellate = CStr(TessellateLine)
                                circlePath.styleName = circleStyleName
                                circlePath.altitudeMode = AltitudeMode
                                layerFolder.addPath(circlePath)
                            End If
                        Next
                    End If

                    ' Every layer that passed the on/frozen check gets a folder, even when no
                    ' entity of a ticked type is on it.
                    kmlDocument.addFolder(layerFolder)
                End If
            Next

            ' Writes the whole file in one go. The top-level lists of the Document stay empty in
            ' this flow, since only folders were added.
            kmlDocument.save()

        End Sub

        ' ***************************************************************************************
        ' ************************** Χρώμα Kml από το χρώμα του Cad *****************************
        ' ***************************************************************************************
        Private Function rgbKMLcolor(ByVal layerName As String, ByVal mycolor As String) As String
            ' Maps an entity's colour string to a line of the hexcolors resource. Named colours
            ' become their index, for example "acRed" becomes 1. "acByLayer" uses the layer
            ' snapshot's colour, and number strings such as "30" pass through. A string that is
            ' neither a listed name nor a number makes CInt throw.
            Dim returnColor As String = "7"
            Dim layerColor As String

            Select Case mycolor
                Case "acByLayer"
                    layerColor = findMylayerColor(layerName)
                    Select Case layerColor
                        Case "acByBlock"
                            returnColor = 7
                        Case "acRed"
                            returnColor = 1
                        Case "acYellow"
                            returnColor = 2
                        Case "acGreen"
                            returnColor = 3
                        Case "acCyan"
                            returnColor = 4
                        Case "acBlue"
                            returnColor = 5
                        Case "acMagenta"
                            returnColor = 6
                        Case "acWhite"
                            returnColor = 7
                        Case Else
                            returnColor = layerColor
                    End Select
                Case "acByBlock"
                    returnColor = 7
                Case "acRed"
                    returnColor = 1
                Case "acYellow"
                    returnColor = 2
                Case "acGreen"
                    returnColor = 3
                Case "acCyan"
                    returnColor = 4
                Case "acBlue"
                    returnColor = 5
                Case "acMagenta"
                    returnColor = 6
                Case "acWhite"
                    returnColor = 7
                Case Else
                    returnColor = mycolor
            End Select

            ' Negative numbers are made positive and anything over 255 becomes 0, so the index
            ' always lies between 0 and 255.
            Dim myInteger As Integer = Math.Abs(CInt(returnColor))
            If myInteger > 255 Then
                myInteger = 0
            End If
            ' CChar takes the first character of vbCrLf, so the resource is split on carriage
            ' returns, and entry n is used for colour index n.
            Dim ColorNumberArray() As String = My.Resources.hexcolors.Split(CChar(vbCrLf))
            Return ColorNumberArray(myInteger)
        End Function

        ' ***************************************************************************************
        ' ************************** δημόσιες μεταβλητές και subs εκτός Cad ******************************
        ' ***************************************************************************************

        Class mylayer

            ''' <summary>
            ''' Plain copy of one layer's state, made by the selection methods. LayerColor holds a
            ''' ColorIndex string such as "acRed" or "30".
            ''' </summary>
            Public LayerColor As String
            Public LayerName As String
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
            Dim myRGBcolor As String
            Dim returnColor As String

            ''' <summary>
            ''' Uses the same name-to-index mapping as the rgbKMLcolor function, but reads
            ''' LayerColor directly, with no by-layer lookup. The result is also kept in myRGBcolor.
            ''' </summary>
            ReadOnly Property rgbKMLcolor As String
                Get

                    Dim ColorNumberArray() As String = My.Resources.hexcolors.Split(CChar(vbCrLf))
                    Select Case LayerColor
                        Case "acByBlock"

                            returnColor = 7
                        Case "acRed"
                            returnColor = 1
                        Case "acYellow"
                            returnColor = 2
                        Case "acGreen"
                            returnColor = 3
                        Case "acCyan"
                            returnColor = 4
                        Case "acBlue"
                            returnColor = 5
                        Case "acMagenta"
                            returnColor = 6
                        Case "acWhite"
                            returnColor = 7
                        Case Else
                            returnColor = LayerColor

                    End Select

                    Dim myInteger As Integer = Math.Abs(CInt(returnColor))
                    If myInteger > 255 Then
                        myInteger = 0
                    End If
                    myRGBcolor = ColorNumberArray(myInteger)
                    Return myRGBcolor

                End Get

            End Property

        End Class

        ''' <summary>
        ''' Copy of one lightweight polyline. Coordinates is a flat x,y array, and Elevation is the
        ''' single z for all vertices.
        ''' </summary>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates As Double()
            ''' <summary>
            ''' Copies Coordinates into a new List, so callers index it like the other Vertices
            ''' lists. The x,y pairs keep their original order.
            ''' </summary>
            ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim returnList As New List(Of Double)
                    For i As Integer = 0 To UBound(Coordinates)
                        returnList.Add(Coordinates(i))
                    Next i
                    Return returnList
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Copy of a point entity, or of a LorlefenPoint insertion point. Color holds a ColorIndex
        ''' string.
        ''' </summary>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Dim myRGBcolor As String
            Dim returncolor As String

            ReadOnly Property rgbKMLcolor As String
                Get

                    Dim ColorNumberArray() As String = My.Resources.hexcolors.Split(CChar(vbCrLf))
                    Select Case Color
                        Case "acByLayer"

                        Case "acByBlock"

                            returncolor = 7
                        Case "acRed"
                            returncolor = 1
                        Case "acYellow"
                            returncolor = 2
                        Case "acGreen"
                            returncolor = 3
                        Case "acCyan"
                            returncolor = 4
                        Case "acBlue"
                            returncolor = 5
                        Case "acMagenta"
                            returncolor = 6
                        Case "acWhite"
                            returncolor = 7
                        Case Else
                            returncolor = Color

                    End Select

                    Dim myInteger As Integer = Math.Abs(CInt(returncolor))
                    If myInteger > 255 Then
                        myInteger = 0
                    End If
                    myRGBcolor = ColorNumberArray(myInteger)
                    Return myRGBcolor

                End Get

            End Property

        End Class

        ''' <summary>
        ''' Copy of one line's two end points with its layer name and colour string.
        ''' </summary>
        Public Class myLine
            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public LayerName As String
            Public Color As String
            Dim returncolor As String
            Dim myRGBcolor As String

            ''' <summary>
            ''' Name-to-index mapping as in the rgbKMLcolor function, applied to this line's own
            ''' Color without a by-layer lookup.
            ''' </summary>
            ReadOnly Property rgbKMLcolor As String
                Get

                    Dim ColorNumberArray() As String = My.Resources.hexcolors.Split(CChar(vbCrLf))
                    Select Case Color
                        Case "acByBlock"

                            returncolor = 7
                        Case "acRed"
                            returncolor = 1
                        Case "acYellow"
                            returncolor = 2
                        Case "acGreen"
                            returncolor = 3
                        Case "acCyan"
                            returncolor = 4
                        Case "acBlue"
                            returncolor = 5
                        Case "acMagenta"
                            returncolor = 6
                        Case "acWhite"
                            returncolor = 7
                        Case Else
                            returncolor = Color

                    End Select

                    Dim myInteger As Integer = Math.Abs(CInt(returncolor))
                    If myInteger > 255 Then
                        myInteger = 0
                    End If
                    myRGBcolor = ColorNumberArray(myInteger)
                    Return myRGBcolor

                End Get

            End Property

        End Class

        ''' <summary>
        ''' Copy of one 3D polyline. Coordinates is a flat array of x,y,z triples.
        ''' </summary>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates As Double()
            ''' <summary>
            ''' Returns the triples as a new List. The export reads them three at a time.
            ''' </summary>
            ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim returnList As New List(Of Double)
                    For i As Integer = 0 To UBound(Coordinates)
                        returnList.Add(Coordinates(i))
                    Next i
                    Return returnList
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Copy of a circle's centre and radius. The export draws it as a closed path built by
        ''' Vertices.
        ''' </summary>
        Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String

            ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim returnList As New List(Of Double)
                    ' CircleVertices equal steps around the circle, plus the start point again so
                    ' the path closes. With 4 steps, radius 10 and centre (0,0), the points are
                    ' (0,10), (10,0), (0,-10), (-10,0) and (0,10).
                    Dim gonia_diairesis As Double = (Math.PI * 2) / CircleVertices
                    Dim myGonia As Double
                    Dim x2 As Double
                    Dim y2 As Double
                    For i As Integer = 0 To CircleVertices - 1
                        myGonia = gonia_diairesis * i
                        A_themeliodes(Me.x, Me.y, Me.Radius, myGonia, x2, y2)
                        returnList.Add(x2)
                        returnList.Add(y2)
                        returnList.Add(Me.z)
                    Next i
                    A_themeliodes(Me.x, Me.y, Me.Radius, 0, x2, y2)
                    returnList.Add(x2)
                    returnList.Add(y2)
                    returnList.Add(Me.z)
                    Return returnList
                End Get
            End Property


            Private Sub A_themeliodes(ByVal x1 As Double,
                                      ByVal y1 As Double,
                                      ByVal radius As Double,
                                      ByVal gonia As Double,
                                      ByRef x2 As Double,
                                      ByRef y2 As Double)

                ' Sine gives x and cosine gives y, so angle 0 is straight up from the centre and
                ' angles grow clockwise.
                x2 = x1 + radius * Math.Sin(gonia)
                y2 = y1 + radius * Math.Cos(gonia)


            End Sub

        End Class

        ''' <summary>
        ''' Copy of a 3D face's four corners. For a triangle the fourth corner repeats the third.
        ''' </summary>
        Public Class my3dFace

            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public x3 As Double
            Public y3 As Double
            Public z3 As Double
            Public x4 As Double
            Public y4 As Double
            Public z4 As Double
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            ReadOnly Property Vertices As List(Of Double)
                Get
                    ' Returns the four corners as twelve values, x,y,z per corner in order.
                    Dim returnList As New List(Of Double)
                    returnList.Add(Me.x1)
                    returnList.Add(Me.y1)
                    returnList.Add(Me.z1)
                    returnList.Add(Me.x2)
                    returnList.Add(Me.y2)
                    returnList.Add(Me.z2)
                    returnList.Add(Me.x3)
                    returnList.Add(Me.y3)
                    returnList.Add(Me.z3)
                    returnList.Add(Me.x4)
                    returnList.Add(Me.y4)
                    returnList.Add(Me.z4)
                    Return returnList


                End Get
            End Property

        End Class

        ''' <summary>
        ''' Top-level KML container. It holds loose styles, placemarks and paths, plus folders, and
        ''' writes them all in save.
        ''' </summary>
        Public Class Document

            Dim documentName As String
            Dim myPlacemarks As New List(Of Placemark)
            Dim myPaths As New List(Of Path)
            Dim myPlacemarkStyles As New List(Of placemarkStyle)
            Dim mypathStyles As New List(Of pathStyle)
            Dim myFolders As New List(Of folder)

            ''' <summary>
            ''' The given name is the output file path, and its file-name part becomes the
            ''' document's &lt;name&gt;.
            ''' </summary>
            Sub name(ByVal name As String)
                documentName = name
            End Sub

            Sub addPlacemark(ByVal myPlacemark As Placemark)
                myPlacemarks.Add(myPlacemark)
            End Sub

            Sub addPath(ByVal myPath As Path)
                myPaths.Add(myPath)
            End Sub

            Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub

            Sub addPathStyle(ByVal myPathStyle As pathStyle)
                mypathStyles.Add(myPathStyle)
            End Sub

            Sub addFolder(ByVal myFolder As folder)
                myFolders.Add(myFolder)
            End Sub

            Sub save()

                ' Append False overwrites any existing file. StreamWriter writes UTF-8 by default,
                ' matching the declaration written below.
                Dim writer As New IO.StreamWriter(documentName, False)
                Try

                writer.AutoFlush = True


                writer.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                writer.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"">")
                writer.WriteLine("<Document>")
                ' SecurityElement.Escape turns characters such as & and < in the file name into
                ' entities before it goes into the XML.
                writer.WriteLine("<name>" + System.Security.SecurityElement.Escape(IO.Path.GetFileName(documentName)) + "</name>")
                ' A fixed screen overlay block is written at the top of every file.
                writer.WriteLine("<ScreenOverlay>")
                writer.WriteLine("<name>ΕΓΣΑ2KML</name>")
                writer.WriteLine("<description></description>")
                writer.WriteLine("<Icon>")
                writer.WriteLine("<href>http://www.cadtools.example/egsa2kml/lg.png</href>")
                writer.WriteLine("</Icon>")
                writer.WriteLine("<overlayXY x=""0"" y=""1"" xuntis=""fraction"" yunits=""fraction""/>")
                writer.WriteLine("<screenXY x=""0"" y=""1"" xuntis=""fraction"" yunits=""fraction""/>")
                writer.WriteLine("<rotation>0</rotation>")
                writer.WriteLine("<size x=""-1"" y=""-1"" xuntis=""fraction"" yunits=""fraction""/>")
                writer.WriteLine("</ScreenOverlay>")

                Dim i As Integer

                ' Order in the file: placemark styles, path styles, loose placemarks, loose paths,
                ' then folders. The styles come before the elements that refer to them.
                If myPlacemarkStyles.Count > 0 Then
                    For i = 0 To myPlacemarkStyles.Count - 1
                        Dim styleinfo As New writeKml
                        writer.Write(styleinfo.writePlacemarkStyle(myPlacemarkStyles(i)))
                    Next i
                End If
                For Each ps As pathStyle In mypathStyles
                    writer.Write(New writeKml().writePathStyle(ps))
                Next

                If myPlacemarks.Count > 0 Then
                    For i = 0 To myPlacemarks.Count - 1
                        Dim Placemarks As New writeKml
                        writer.Write(Placemarks.writePlacemark(myPlacemarks(i)))
                    Next i
                End If
                For Each p As Path In myPaths
                    writer.Write(New writeKml().writePath(p))
                Next

                If myFolders.Count > 0 Then
                    For Each xFolder In myFolders
                        Dim folderWriter As New writeKml
                        writer.Write(folderWriter.writeFolder(xFolder))
                    Next
                End If

                writer.WriteLine("</Document>")
                writer.WriteLine("</kml>")
                Finally
                writer.Close()
                writer.Dispose()
                End Try


            End Sub


        End Class

        Private Class writeKml


            ''' <summary>
            ''' Writes one KML Point placemark. The coordinates go in lng, lat, altitude order, as
            ''' KML requires. The description is written only when non-empty, and a Nothing
            ''' description counts as empty in VB string comparison.
            ''' </summary>
            Function writePlacemark(ByVal myPlacemark As Placemark) As String
                Dim xstr As String = ""

                xstr = xstr & "<Placemark>" & vbCrLf
                xstr = xstr & "<name>" + myPlacemark.name + "</name>" & vbCrLf
                If myPlacemark.description <> "" Then
                    xstr = xstr & "<description>" + myPlacemark.description + "</description>" & vbCrLf
                End If
                xstr = xstr & "<styleUrl>#" & myPlacemark.styleName & "</styleUrl>" & vbCrLf
                xstr = xstr & "<Point>" & vbCrLf
                xstr = xstr & "<altitudeMode>" + myPlacemark.altitudeMode + "</altitudeMode>" & vbCrLf
                ' CtString forces "." as the decimal separator whatever the current culture.
                xstr = xstr & " <coordinates>" & CtString(myPlacemark.lng) & "," & CtString(myPlacemark.lat) & "," & CtString(myPlacemark.z) & " </coordinates>" & vbCrLf
                xstr = xstr & "</Point>" & vbCrLf
                xstr = xstr & "</Placemark>" & vbCrLf

                Return xstr
            End Function

            ''' <summary>
            ''' Writes one LineString placemark. coordinates is read three values at a time, so its
            ''' count has to be a multiple of three, or the index past the end throws.
            ''' </summary>
            Function writePath(ByVal myPath As Path) As String
                Dim xstr As String = ""

                xstr = xstr & "<Placemark>" & vbCrLf
                xstr = xstr & "<name>" + myPath.name + "</name>" & vbCrLf
                xstr = xstr & "<styleUrl>#" & myPath.styleName & "</styleUrl>" & vbCrLf
                xstr = xstr & "<LineString>" & vbCrLf
                xstr = xstr & "<tessellate>" + myPath.tessellate + "</tessellate>" & vbCrLf
                xstr = xstr & "<altitudeMode>" + myPath.altitudeMode + "</altitudeMode>" & vbCrLf
                xstr = xstr & "<coordinates>" & vbCrLf

                Dim X As String
                Dim y As String
                Dim z As String

                For i As Integer = 0 To myPath.coordinates.Count - 1 Step 3
                    X = CtString(myPath.coordinates(i))
                    y = CtString(myPath.coordinates(i + 1))
                    z = CtString(myPath.coordinates(i + 2))
                    xstr = xstr + X + "," + y + "," + z + vbCrLf

                Next
                xstr = xstr & "</coordinates>" & vbCrLf
                xstr = xstr & "</LineString>" & vbCrLf
                xstr = xstr & "</Placemark>" & vbCrLf

                Return xstr
            End Function

            ''' <summary>
            ''' Writes a Style with an IconStyle (scale and image) and a LabelStyle whose scale
            ''' comes from textHeight.
            ''' </summary>
            Function writePlacemarkStyle(ByVal myPlacemarkstyle As placemarkStyle) As String
                Dim xstr As String = ""

                xstr = xstr + "<Style id=""" & myPlacemarkstyle.styleName & """>" & vbCrLf
                xstr = xstr & "<IconStyle>" & vbCrLf
                xstr = xstr & "<scale>" & CtString(myPlacemarkstyle.iconScale) & "</scale>" & vbCrLf
                xstr = xstr & "<Icon>" & vbCrLf
                xstr = xstr & "<href>" & myPlacemarkstyle.iconPath & "</href>" & vbCrLf
                xstr = xstr & "</Icon>" & vbCrLf
                xstr = xstr & "</IconStyle>" & vbCrLf
                xstr = xstr & "<LabelStyle>" & vbCrLf
                xstr = xstr & "<color>" & myPlacemarkstyle.color & "</color>" & vbCrLf
                xstr = xstr & "<scale>" & CtString(myPlacemarkstyle.textHeight) & "</scale>" & vbCrLf
                xstr = xstr & "</LabelStyle>" & vbCrLf
                xstr = xstr & "</Style>" & vbCrLf

                Return xstr
            End Function

            ''' <summary>
            ''' Writes a Style holding only a LineStyle with the colour and width.
            ''' </summary>
            Function writePathStyle(ByVal myPathStyle As pathStyle) As String
                Dim xstr As String = ""

                xstr = xstr + "<Style id=""" & myPathStyle.styleName & """>" & vbCrLf
                xstr = xstr & "<LineStyle>" & vbCrLf
                xstr = xstr & "<color>" & myPathStyle.color & "</color>" & vbCrLf

                xstr = xstr & "<width>" & CtString(myPathStyle.lineWidth) & "</width>" & vbCrLf
                xstr = xstr & "</LineStyle>" & vbCrLf

                xstr = xstr & "</Style>" & vbCrLf

                Return xstr
            End Function

            ''' <summary>
            ''' Writes one Folder, with its contents in the same order as the document: placemark
            ''' styles, path styles, placemarks, paths.
            ''' </summary>
            Function writeFolder(ByVal myfolder As folder) As String

                Dim xstr As String = ""

                Dim mylwPath As New List(Of Path)
                Dim mypathStyle As New List(Of pathStyle)

                Dim mylwPlacemark As New List(Of Placemark)
                Dim myPlacemarkStyle As New List(Of placemarkStyle)


                mylwPlacemark = myfolder.getMyPlacemarks
                mylwPath = myfolder.getMyPaths
                myPlacemarkStyle = myfolder.getMyPlacemarkStyles
                mypathStyle = myfolder.getMyPathStyles


                xstr = xstr & "<Folder>" & vbCrLf
                ' The folder name is a layer name and can contain XML-special characters, so it is
                ' escaped.
                xstr = xstr & "<name>" + System.Security.SecurityElement.Escape(myfolder.getName) + "</name>" & vbCrLf

                Dim i As Integer

                If myPlacemarkStyle.Count > 0 Then
                    For i = 0 To myPlacemarkStyle.Count - 1
                        Dim styleinfo As New writeKml
                        xstr = xstr & styleinfo.writePlacemarkStyle(myPlacemarkStyle(i))
                    Next i

                End If


                If mypathStyle.Count > 0 Then

                    For i = 0 To mypathStyle.Count - 1
                        Dim styleinfo As New writeKml
                        xstr = xstr & styleinfo.writePathStyle(mypathStyle(i))

                    Next i

                End If

                If mylwPlacemark.Count > 0 Then
                    For i = 0 To mylwPlacemark.Count - 1
                        Dim Placemarks As New writeKml
                        xstr = xstr & Placemarks.writePlacemark(mylwPlacemark(i))

                    Next i

                End If

                If mylwPath.Count > 0 Then
                    For i = 0 To mylwPath.Count - 1
                        Dim Paths As New writeKml
                        xstr = xstr & Paths.writePath(mylwPath(i))
                    Next i
                End If

                xstr = xstr & "</Folder>" & vbCrLf
                Return xstr
            End Function

        End Class

        ''' <summary>
        ''' Per-layer container filled by FromAutocadEntitiesToKmlEntities. The getters return the
        ''' live lists, not copies.
        ''' </summary>
        Class folder
            Private folderName As String = ""
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of placemarkStyle)
            Private mypathStyles As New List(Of pathStyle)


            ReadOnly Property getMyPlacemarks() As List(Of Placemark)
                Get
                    Return myPlacemarks
                End Get
            End Property

            ReadOnly Property getMyPaths() As List(Of Path)
                Get
                    Return myPaths
                End Get
            End Property

            ReadOnly Property getMyPlacemarkStyles() As List(Of placemarkStyle)

                Get
                    Return myPlacemarkStyles
                End Get
            End Property

            ReadOnly Property getMyPathStyles() As List(Of pathStyle)
                Get
                    Return mypathStyles
                End Get

            End Property

            ReadOnly Property getName As String
                Get
                    Return folderName
                End Get
            End Property

            ''' <summary>
            ''' The name becomes the folder's &lt;name&gt; element in the KML.
            ''' </summary>
            Sub setName(ByVal name As String)
                folderName = name
            End Sub

            Sub addPlacemark(ByVal myPlacemark As Placemark)
                myPlacemarks.Add(myPlacemark)
            End Sub

            Sub addPath(ByVal myPath As Path)
                myPaths.Add(myPath)
            End Sub

            Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub

            Sub addPathStyle(ByVal myPathStyle As pathStyle)
                mypathStyles.Add(myPathStyle)
            End Sub

        End Class

        ''' <summary>
        ''' One KML point. lat and lng come from the coordinate conversion, and z is written as the
        ''' altitude.
        ''' </summary>
        Class Placemark
            Public lat As Double
            Public lng As Double
            Public z As Double
            Public styleName As String
            Public name As String
            Public altitudeMode As String
            Public description As String
        End Class

        ''' <summary>
        ''' One KML line. coordinates is a flat list of lon, lat, z triples, and tessellate holds
        ''' the number text written into the file.
        ''' </summary>
        Class Path
            Public name As String
            Public coordinates As List(Of Double)
            Public tessellate As String
            Public description As String
            Public styleName As String
            Public altitudeMode As String


        End Class

        ''' <summary>
        ''' Style for point and text placemarks. textHeight becomes the label scale, and an
        ''' iconScale of 0 hides the icon.
        ''' </summary>
        Class placemarkStyle
            Public styleName As String
            Public color As String
            Public iconScale As Double
            Public iconPath As String
            Public textHeight As Double

        End Class

        ''' <summary>
        ''' Style for paths. color is an entry from the hexcolors table, and lineWidth is written as
        ''' the KML width.
        ''' </summary>
        Class pathStyle
            Public styleName As String
            Public color As String
            Public lineWidth As Double

        End Class

        Class Class_SelectEntitesForKmlExport2

        End Class

        ''' <summary>
        ''' Formats a number with the culture's decimal separator swapped for ".". In a culture
        ''' using ",", 12.5 formats as "12,5" and comes back as "12.5". The default ToString adds no
        ''' group separators, so only the decimal mark changes.
        ''' </summary>
        Private Shared Function CtString(ByVal myNumber As Double) As String
            Dim myCulDe As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            If myCulDe = "." Then
                Return myNumber.ToString()
            Else
                Dim xstr As String = myNumber.ToString
                Return xstr.Replace(myCulDe, ".")
            End If

        End Function

        ''' <summary>
        ''' A value type, so reading an entry from myListOfMTexts gives a copy. Changing that copy
        ''' leaves the list entry as it was.
        ''' </summary>
        Structure myMText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure

        ''' <summary>
        ''' A value type like myMText, so each list read returns a copy rather than a reference.
        ''' </summary>
        Structure myText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double

        End Structure

    End Class
End Class
