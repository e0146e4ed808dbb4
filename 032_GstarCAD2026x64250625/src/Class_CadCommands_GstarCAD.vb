' Drives a running GstarCAD instance through COM late binding, which Option Strict Off allows, so
' members on my_autocad are resolved at run time. connect2Cad attaches my_autocad to that
' instance, and every other method that touches the drawing goes through it, so connect2Cad must
' succeed first. The methods import and export DXF, place and align text, let the user pick
' entities and read their geometry, rescale point blocks, label contours, and manage layers.
' Methods that need a named selection set add it, and if Add fails because the name is taken they
' delete the old set and add it again. Several interactive methods report the outcome through
' returned codes, strings or ByRef messages.
Option Strict Off
Option Explicit On

Imports GcadInternalLib


Imports System.IO
Imports System.Threading
Imports System.Text 'StringBuilder
Imports System.Text.RegularExpressions

Partial Public Class GstarCAD2026_x64_250625


    Partial Public Class Class_CadCommands_GstarCAD
        Private SelectedCadObjectsForKmlExport As GcadInternalLib.GcadSelectionSet
        Private LayerColorSimio As Object = "acWhite"
        Private LayerColorArithmisiSimiou As Object = "acWhite"
        Private LayerColorIpsometroSimiou As String = "acWhite"
        Private LayerColorKodikosSimiou As String = "acWhite"

        'kalad edo tis listes, tis grazo kai tis diagrafo otan 8a ta xreiastw 
        Private TempListOfLayers As List(Of mylayer) = New List(Of mylayer)
        ''' <summary>
        ''' TempListOfLayers is cleared and rebuilt by selectEntitiesToExportToKml, while these
        ''' lists start empty with each instance of the class.
        ''' </summary>
        Private myListOfLayers As List(Of mylayer) = New List(Of mylayer)
        Private myListOfLwPolylines As List(Of mylwPoliline) = New List(Of mylwPoliline)
        Private myListOfPoints As List(Of myPoint) = New List(Of myPoint)
        Private myListOf3dPolylines As List(Of my3dPolyline) = New List(Of my3dPolyline)
        Private myListOfLines As List(Of myLine) = New List(Of myLine)
        Private myListOfTexts As List(Of myText) = New List(Of myText)
        Private myListOfMTexts As List(Of myMText) = New List(Of myMText)
        Private myListOfCircles As List(Of myCircle) = New List(Of myCircle)
        Private myListOf3dFaces As List(Of my3dFace) = New List(Of my3dFace)
        Function connect2Cad() As Boolean
            'elegxo an itan anoixti to proigoumho fora h oxi
            Try
                ' GetObject with no path only attaches to an instance that is already running; if
                ' none is running it throws and the function returns False without starting the
                ' CAD.
                my_autocad = GetObject(, "gcad.application")
                my_autocad.Visible = True
            Catch ex As Exception
                Return False
            End Try
            Try
                ' AppActivate finds the window by its title. A failure here is ignored because the
                ' COM link already works, so True is still returned, and the 500 ms pause gives
                ' the window time to come forward.
                AppActivate("GstarCAD")
                System.Threading.Thread.Sleep(500)
            Catch ex As Exception
            End Try
            Return True

        End Function
        Sub LoadDxfTodWG_File(ByVal Docfilepath As String)
            ' The origin is the insertion point and 1 is the scale, so the DXF lands at its own
            ' coordinates and size.
            Dim xyz1(2) As Double
            xyz1(0) = 0
            xyz1(1) = 0
            xyz1(2) = 0
            my_autocad.ActiveDocument.Import(Docfilepath, xyz1, 1)
        End Sub
        Sub exportDwgToDxf(ByVal filepath As String)

            Dim myselection As GcadInternalLib.GcadSelectionSet
            ' A set with this name may remain from an earlier call, which makes Add throw. The
            ' catch deletes that set and adds it again, pausing around the delete.
            Try
                myselection = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjectsAll")
            Catch ex As Exception
                Thread.Sleep(500)
                my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjectsAll").Delete()
                Thread.Sleep(500)
                myselection = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjectsAll")
            End Try
            ' gcSelectionSetAll takes every entity in the drawing, so the whole drawing is
            ' exported, not only what is on screen.
            myselection.Select(GcadInternalLib.GcSelect.gcSelectionSetAll)
            'exagw to kommati sto opoio dinei to onoma periexei kai .dwg edo to 3erw giauto kevgw tous 4 xaraktires off================================== 
            Dim LenOfFilename As Integer = filepath.Length
            ' The path must end in a four-character extension such as ".dwg". For example,
            ' "site.dwg" has length 8, which becomes 4 and gives "site". A path shorter than four
            ' characters makes Substring throw.
            LenOfFilename -= 4
            Dim onlyFileName As String = filepath.Substring(0, LenOfFilename)
            my_autocad.ActiveDocument.Export(onlyFileName, "dxf", myselection)
        End Sub

        ''' <summary>Exports to DXF only what the user picks on screen (the path's four-character extension cut, as in exportDwgToDxf).</summary>
        Public Sub exportSelectionDwgToDxf(ByVal filePath As String, ByVal timeToWaitCad As Integer)
            Dim selection As GcadInternalLib.GcadSelectionSet
            Try
                selection = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjects").Delete()
                selection = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try
            ' The wait lets the CAD window come forward before the user picks.
            System.Threading.Thread.Sleep(timeToWaitCad)
            selection.SelectOnScreen()
            my_autocad.ActiveDocument.Export(filePath.Substring(0, filePath.Length - 4), "DXF", selection)
        End Sub

        ''' <summary>
        ''' The name is returned through the ByRef argument. If reading it fails, for example when
        ''' no drawing is open, the caller's value is left as it was.
        ''' </summary>
        Sub GetActiveDrawingName(ByRef ActiveDrawingName As String)
            Try
                ActiveDrawingName = my_autocad.ActiveDocument.Name
            Catch ex As Exception
            End Try

        End Sub
        Sub AddText2(ByVal TextString As String, ByVal inpoint() As Double, ByVal textHeight As Double, _
            Optional ByVal alignment As String = "default", Optional ByVal rotation As Double = 0, Optional ByVal RotateBasePoint() As Double = Nothing, Optional ByVal RotateAngle As Double = 0)

            Dim txtobj As GcadInternalLib.GcadText
            ' The text is created at inpoint with the CAD's default left and baseline alignment,
            ' and the Select Case below may then change that.
            txtobj = my_autocad.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)
            ' Only these exact strings change the alignment. "default" and any string not listed
            ' keep the left and baseline placement, where inpoint is the insertion point.
            Select Case alignment

                Case "default"
                Case "Center"
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    ' Once the alignment is not left and baseline, the CAD places the text by
                    ' TextAlignmentPoint, so it is set to inpoint to keep the text anchored where
                    ' the caller asked.
                    txtobj.TextAlignmentPoint = inpoint
                Case "MiddleCenter"
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentMiddle
                    txtobj.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    txtobj.TextAlignmentPoint = inpoint
                Case "MiddleRight"
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight
                    txtobj.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    txtobj.TextAlignmentPoint = inpoint
                Case "MiddleLeft"
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentLeft
                    txtobj.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    txtobj.TextAlignmentPoint = inpoint

                Case "HorizontalRight"

                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight
                    txtobj.TextAlignmentPoint = inpoint
                Case "HorizontalCenter"

                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    txtobj.TextAlignmentPoint = inpoint
                Case "HorizontalLeft"

                    ' Left alignment is the creation default, so the insertion point still governs
                    ' and no alignment point is set.
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentLeft
                Case "HorizontalRightVerticalMidle"

                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentRight
                    txtobj.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    txtobj.TextAlignmentPoint = inpoint

                Case "HorizontalCenterVerticalTop"
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    txtobj.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentTop
                    txtobj.TextAlignmentPoint = inpoint
                Case "HorizontalCenterVerticalMiddle"
                    txtobj.HorizontalAlignment = GcHorizontalAlignment.gcHorizontalAlignmentCenter
                    txtobj.VerticalAlignment = GcVerticalAlignment.gcVerticalAlignmentMiddle
                    txtobj.TextAlignmentPoint = inpoint
            End Select
            ' Rotation turns the text in place about its own anchor, and it is applied only when
            ' the value is non-zero.
            If rotation <> 0 Then
                txtobj.Rotation = rotation
            End If
            ' Rotate turns the object about RotateBasePoint, so the text moves as well as turns.
            ' It runs after the Rotation property, so both can apply to one text.
            If RotateAngle <> 0 Then
                txtobj.Rotate(RotateBasePoint, RotateAngle)
            End If

            ' Update redraws the entity so the new alignment and rotation show at once.
            txtobj.Update()

        End Sub
        Function SelectBreakLinesForDtm2() As ArrayList

            'h data tha kratsei ta stoixeia tis selection. an einai grammh tote tha mpoun ta stoixia ths grammh. an den einai grammh tote tha mpei h leksi NOTLINE giati tote de 8a mas noiazei kati poy epileje den einai 
            'h leksh LINE mpainei an mono grammes epileksei o xrhsths kai tipota allo
            Dim breaklinesCoordinatesList As List(Of String) = New List(Of String)
            ' The result always holds two items: a status string ("none", "notLine" or "Line"),
            ' then the list of line coordinate strings collected so far.
            Dim data As ArrayList = New ArrayList

            Dim myselection As GcadInternalLib.GcadSelectionSet
            Try
                myselection = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("breaklines").Delete()
                myselection = my_autocad.ActiveDocument.SelectionSets.Add("breaklines")
            End Try
            Prompt("" & vbCrLf & "Επιλέξτε τη/τις breakilne:")

            myselection.SelectOnScreen()
            System.Threading.Thread.Sleep(200)
            ' If nothing was picked, the status is "none" and the list is empty.
            If myselection.Count = 0 Then ' kai Den epele3e oute tin polh grammh

                myselection.Clear()
                Dim NoBreakaLines As String = "none"
                data.Add(NoBreakaLines)
                data.Add(breaklinesCoordinatesList)
                Return data

            Else
                For i As Integer = 0 To myselection.Count - 1

                    ' Only plain lines qualify. The first entity of any other type ends the scan
                    ' with "notLine" and the lines gathered before it.
                    If CType(myselection(i), GcadInternalLib.GcadEntity).EntityName = "AcDbLine" Then

                        Dim oBreakline As GcadInternalLib.GcadLine = myselection(i)

                        Dim StartPoint() As Double = oBreakline.StartPoint
                        Dim EndPoint() As Double = oBreakline.EndPoint
                        Dim coords As String = StartPoint(0) & "@" & StartPoint(1) & "@" & StartPoint(2) & "@" & EndPoint(0) & "@" & EndPoint(1) & "@" & EndPoint(2)
                        breaklinesCoordinatesList.Add(coords)

                    Else
                        Prompt(vbCrLf & "")
                        myCadUpdate()
                        Dim NotBreakaLines As String = "notLine"
                        data.Add(NotBreakaLines)
                        data.Add(breaklinesCoordinatesList)
                        Return data
                    End If
                Next
                ' "Line" is returned only when every picked entity was a line.
                Dim SelectedObjectsTypeIsMatched As String = "Line"
                data.Add(SelectedObjectsTypeIsMatched)
                data.Add(breaklinesCoordinatesList)
                Return data
            End If

        End Function

        ''' <summary>
        ''' PurgeAll removes named objects the drawing no longer uses, such as unused layers, blocks
        ''' and styles.
        ''' </summary>
        Sub PurgeDrawing()
            my_autocad.ActiveDocument.PurgeAll()
        End Sub

        ''' <summary>A system variable of the drawing, as the CAD holds it.</summary>
        Public Function _GetSystemVariable(name As String) As Object
            Return my_autocad.ActiveDocument.GetVariable(name)
        End Function

        Public Sub _SetSystemVariable(name As String, value As Object)
            ' The value must have the type the CAD expects for that variable, or the call fails.
            my_autocad.ActiveDocument.SetVariable(name, value)
        End Sub

        Public Sub ZoomExtents()
            my_autocad.ZoomExtents()
        End Sub

        ''' <summary>Centres the view on what the drawing holds (the CAD's zoom to the drawing's extents).</summary>
        Public Sub command_zoom_center()
            my_autocad.ZoomExtents()
        End Sub

        ''' <summary>LoadDxfTodWG_File imports through the CAD and writes no LISP file, so there is none to delete.</summary>
        Public Sub DeleteLorlefenLispFile5()
        End Sub
        ''' <summary>
        ''' Rescales every LorlefenPoint block so that its first attribute reaches a height the user
        ''' types in. The result is a Greek status message for the caller to show.
        ''' </summary>
        Function changeLorlefenPointsTextHeight2(ByVal changePointsTextHeightWait As Boolean, ByVal timeWaitOrderExecute As Integer) As String
            Dim mySelectionSet As GcadInternalLib.GcadSelectionSet
            Try
                mySelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("test ss").Delete()
                mySelectionSet = my_autocad.ActiveDocument.SelectionSets.Add("test ss")
            End Try
            ' Filter arrays are matched by index. Group code 2 is the block name, so only
            ' references to the LorlefenPoint block are selected.
            Dim [Type](0) As Short

            Dim Data(0) As Object
            [Type](0) = 2 'blockref
            Data(0) = "LorlefenPoint" 'group=2 kai , 1002=name block

            mySelectionSet.Select(GcSelect.gcSelectionSetAll, , , [Type], Data)
            ' The wait gives the CAD time to finish the selection before Count is read.
            Thread.Sleep(timeWaitOrderExecute)
            If mySelectionSet.Count = 0 Then
                changeLorlefenPointsTextHeight2 = "Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο"
                Exit Function
            End If
            If mySelectionSet.Count > 0 Then
                'h kanonikh epilogh einai na rwthseis ena float apo to xrhsth kai an petaxei esc h typoy8ei mhn tou dwseis timi  proketai na rwthseis to zhtoumeno sigkrisis ston xrhsth avti
                Dim newtextHeight As Double
                Try
                    newtextHeight = GetReal("Δώστε το νέο ύψος text των σημείων:")
                    ' A height of 0 counts as no answer. An exception from GetReal, as when input
                    ' is cancelled, lands in the catch with the same message.
                    If newtextHeight = 0 Then
                        changeLorlefenPointsTextHeight2 = "Δεν δώσατε ύψος Text"
                        Exit Function
                    End If
                Catch ex As Exception
                    changeLorlefenPointsTextHeight2 = "Δεν δώσατε ύψος Text"
                    Exit Function
                End Try

                For i As Integer = 0 To mySelectionSet.Count - 1
                    Dim oBlockRef As GcadInternalLib.GcadBlockReference = mySelectionSet(i)
                    ' Assumes every LorlefenPoint block has at least one attribute, and that the first
                    ' one holds the height to match.
                    Dim currentTextHeight As Double = CType(oBlockRef.GetAttributes(0), GcadInternalLib.GcadAttributeReference).Height

                    ' When changePointsTextHeightWait is True, each block waits
                    ' timeWaitOrderExecute ms before it is scaled, so a large drawing is processed
                    ' more slowly.
                    If changePointsTextHeightWait = True Then
                        Thread.Sleep(timeWaitOrderExecute)
                    End If
                    ' The whole block, symbol and attributes, is scaled about its insertion point,
                    ' so the point stays put. For example, a current height of 0.5 and a new
                    ' height of 1.25 give a factor of 2.5.
                    oBlockRef.ScaleEntity(oBlockRef.InsertionPoint, newtextHeight / currentTextHeight)
                    Continue For
                Next i

            End If
            myCadUpdate()
            changeLorlefenPointsTextHeight2 = "Η αλλαγή ύψους Text των σημείων ολοκληρώθηκε "
        End Function
        ''' <summary>
        ''' Appends the picked line's 2D vertices to LineCoords as flat x,y values and returns 1 on
        ''' success, 2 when the entity is not a line or lightweight polyline, and 3 when the pick or
        ''' a read throws. The list is not cleared, so earlier contents stay in front.
        ''' </summary>
        Function GetLineCoordinates3(ByRef LineCoords As List(Of Double)) As Integer

            Try
                Dim oEnity As GcadEntity
                Dim pickedPoint = New Object

                Dim myUtil As GcadUtility = my_autocad.ActiveDocument.Utility


                myUtil.GetEntity(oEnity, pickedPoint, "Επιλέξτε γραμμή:")

                ' "AcDbPolyline" is only the lightweight polyline, so 2D and 3D polylines return
                ' 2.
                If oEnity.EntityName = "AcDbPolyline" Then
                    Dim CoordsArray As Double()
                    Dim oBreakline As GcadLWPolyline = oEnity

                    ' Coordinates is already a flat x,y array. Vertices (0,0), (10,0), (10,5) add
                    ' 0, 0, 10, 0, 10, 5.
                    CoordsArray = oBreakline.Coordinates
                    Dim i As Integer
                    For i = 0 To UBound(CoordsArray)
                        LineCoords.Add(CoordsArray(i))
                    Next
                    Return 1
                ElseIf oEnity.EntityName = "AcDbLine" Then
                    Dim oBreakline As GcadLine = oEnity
                    Dim StartPoint() As Double = oBreakline.StartPoint
                    Dim EndPoint() As Double = oBreakline.EndPoint
                    ' Z is dropped so that a line gives the same x,y layout as a polyline: x1, y1,
                    ' x2, y2.
                    LineCoords.Add(StartPoint(0))
                    LineCoords.Add(StartPoint(1))
                    LineCoords.Add(EndPoint(0))
                    LineCoords.Add(EndPoint(1))
                    Return 1
                Else
                    Return 2
                End If

            Catch ex As Exception
                Return 3
            End Try


        End Function
        Sub selectEntitiesToExportToKml()
            'vasika edw xtizetai mia lista me ta onomata twn layer me ta xroma kai thn katastash toys an einai aorato h an einai energo

            Prompt("Έλεγχος των Layer σχεδίου, παρακαλώ περιμένετε...")
            Prompt(vbCrLf)
            ' Clearing first stops repeated calls from adding each layer twice.
            TempListOfLayers.Clear()
            Dim oLayer As GcadInternalLib.GcadLayer

            For Each oLayer In my_autocad.ActiveDocument.Layers


                Dim mylayer As GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD.mylayer = New GstarCAD2026_x64_250625.Class_CadCommands_GstarCAD.mylayer
                mylayer.LayerName = oLayer.Name
                ' The colour is stored as the text of the layer's colour index.
                mylayer.LayerColor = oLayer.TrueColor.ColorIndex.ToString
                mylayer.LayerOn = oLayer.LayerOn
                mylayer.layerFreeze = oLayer.Freeze
                mylayer.Layerlineweight = oLayer.Lineweight

                TempListOfLayers.Add(mylayer)
            Next

            Try
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            Catch ex As Exception
                my_autocad.ActiveDocument.SelectionSets.Item("SelectedCadObjects").Delete()
                SelectedCadObjects = my_autocad.ActiveDocument.SelectionSets.Add("SelectedCadObjects")
            End Try
            ' The user's on-screen pick fills the set named SelectedCadObjects. The method returns
            ' without reading it.
            SelectedCadObjects.SelectOnScreen()

        End Sub

        ''' <summary>
        ''' Labels contour polylines with their elevation until the user stops. Each pick of a
        ''' lightweight polyline places a text on the active layer at the pick point, turned to the
        ''' polyline segment nearest that point.
        ''' </summary>
        Sub AddElevationStringToContourLine2(ByVal LayerNameToAddElevationString As String, ByVal TextHeight As Double)

            ' The layer is made active first, so the texts are placed on it.
            LayerActive(LayerNameToAddElevationString)

            Prompt("" & vbCrLf & "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό: ")
            Prompt(vbCrLf)
            myCadUpdate()
            Dim oEntity As GcadInternalLib.GcadEntity
            Dim pickedpoint As Double()

            Dim i As Integer
            Try
                ' The upper bound only caps the number of picks. Ending the loop normally means
                ' pressing Esc, which makes GetEntity throw, and the empty catch turns that into a
                ' normal exit.
                For i = 0 To 100000

                    Dim myUtil As GcadUtility = my_autocad.ActiveDocument.Utility
                    myUtil.GetEntity(oEntity, pickedpoint, "επιλέξτε ισοϋψή για αναγραφή υψομέτρου / -Esc- για τερματισμό ")

                    ' Picks of any other type are ignored, and the loop asks again.
                    If oEntity.ObjectName.ToString = "AcDbPolyline" Then
                        Dim oBreakline As GcadLWPolyline = oEntity
                        ' A lightweight polyline has one elevation for all of its vertices, which
                        ' is the contour height. It is rounded to two decimals, so 125.4567
                        ' becomes 125.46.
                        Dim elevation As Double = Math.Round(oBreakline.Elevation, 2)
                        Dim elev2Text As String = elevation.ToString
                        Dim CoordsArray As Double() = oBreakline.Coordinates
                        ' The starting distance is huge, so the first segment always replaces it,
                        ' and the nearest segment found wins.
                        Dim dist As Double = 100000000000000000
                        Dim X1 As Double
                        Dim Y1 As Double
                        Dim X2 As Double
                        Dim Y2 As Double
                        ' k steps over the x index of each segment's second vertex. For
                        ' coordinates 0, 0, 10, 0, 10, 5 (UBound 5), k = 2 gives segment
                        ' (0,0)-(10,0) and k = 4 gives (10,0)-(10,5).
                        For k = 2 To UBound(CoordsArray) Step 2

                            Dim tempdist As Double = Module1.distance_point_from_line_segment((CoordsArray(k - 2)), (CoordsArray(k - 1)), _
                                (CoordsArray(k)), (CoordsArray(k + 1)), _
                                         pickedpoint(0), pickedpoint(1))
                            If tempdist < dist Then
                                dist = tempdist
                                X1 = CoordsArray(k - 2)
                                Y1 = CoordsArray(k - 1)
                                X2 = CoordsArray(k)
                                Y2 = CoordsArray(k + 1)
                            End If
                        Next k
                        Dim rotation As Double = Module1.text_rotation(X1, Y1, X2, Y2)
                        ' The text is centred on the pick point, so it sits on or near the contour
                        ' and is aligned with the chosen segment.
                        AddText(elevation, pickedpoint, TextHeight, "MiddleCenter", rotation)
                    End If
                Next i
            Catch ex As Exception
            End Try
            Prompt(vbCrLf)
            myCadUpdate()
        End Sub


        ''' <summary>
        ''' All results come back through ByRef arguments. returnedMessage is "error" when the pick
        ''' or a property read fails and "ok" for a raster image. For any other entity it and the
        ''' outputs are left as the caller set them.
        ''' </summary>
        Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, ByRef InsertionPoint() As Double, ByRef imageWidth As Double, ByRef imageHeight As Double, ByRef imagePath As String, _
                               ByRef imageScale As Double, ByRef returnedMessage As String, ByVal myPrompt As String)


            Dim oEntity As GcadInternalLib.GcadEntity
            Dim pickedPoint = New Object
            Try
                Dim myUtil As GcadUtility = my_autocad.ActiveDocument.Utility
                myUtil.GetEntity(oEntity, pickedPoint, myPrompt)
            Catch ex As Exception
                returnedMessage = "error"
                Exit Sub
            End Try
            Try
                If oEntity.ObjectName = "AcDbRasterImage" Then
                    ' "ok" is set before the properties are read. If a read throws, the catch
                    ' replaces it with "error", and outputs already filled stay filled.
                    returnedMessage = "ok"
                    Dim thisImage As GcadInternalLib.GcadRasterImage = oEntity
                    imageWidth = thisImage.Width
                    imageHeight = thisImage.Height
                    imagePath = thisImage.ImageFile
                    imageScale = thisImage.ScaleFactor
                    InsertionPoint = thisImage.Origin
                    ' The bounding box gives the lower-left and upper-right corners of the image
                    ' as placed in the drawing, after scale and any rotation.
                    thisImage.GetBoundingBox(minPoint, maxPoint)
                End If
            Catch ex As Exception

                returnedMessage = "error"
                Exit Sub
            End Try
        End Sub

        Sub LayerAdd(ByVal layerName As String)
            my_autocad.ActiveDocument.Layers.Add(layerName)
            Update()
        End Sub
        ''' <summary>
        ''' RGB_color must be three comma-separated integers, such as "255,128,0". If it is empty,
        ''' no layer is added and only Update runs. Fewer than three parts, or a part that is not a
        ''' number, makes the call throw.
        ''' </summary>
        Sub LayerAddWithColorAndLineWeight(ByVal layerName As String, ByVal CadVersion As String, Optional ByVal RGB_color As String = "", Optional ByVal AC_color As String = "", Optional ByVal Lineweight As Integer = 0)

            Dim rgb As String()
            If Not RGB_color = "" Then
                rgb = RGB_color.Split(","c)
                Dim oLayer As GcadInternalLib.GcadLayer = my_autocad.ActiveDocument.Layers.Add(layerName)

                'AutoCAD layer colors are defined in a drawing, regardless which CTB file is attached to the layout.

                Dim layerColor = oLayer.TrueColor
                layerColor.SetRGB(CInt(rgb(0)), CInt(rgb(1)), CInt(rgb(2)))
                oLayer.TrueColor = layerColor
                If Not Lineweight = 0 Then
                    ' Only 30 maps to a fixed 0.30 mm weight. Any other non-zero value becomes
                    ' the default lineweight, and 0 leaves the lineweight untouched.
                    Select Case Lineweight
                        Case 30
                            oLayer.Lineweight = GCAD_LWEIGHT.gcLnWt030
                        Case Else
                            oLayer.Lineweight = GCAD_LWEIGHT.gcLnWtByLwDefault
                    End Select
                End If
            End If
            Update()
        End Sub
        Sub LayerActive(ByVal layerName As String)
            ' Entities created afterwards go on this layer. Item throws if no layer has this name,
            ' so LayerExists can be checked first.
            my_autocad.ActiveDocument.ActiveLayer = my_autocad.ActiveDocument.Layers.Item(layerName)
        End Sub
        Function GetListOfAllLayersName() As List(Of String)


            Dim listOfLayersName As List(Of String) = New List(Of String)
            Dim allLayers As GcadInternalLib.GcadLayers = my_autocad.ActiveDocument.Layers
            Dim currentLayer As GcadInternalLib.GcadLayer
            ' Names are listed in the order of the drawing's layer collection.
            For i As Integer = 0 To allLayers.Count - 1
                currentLayer = allLayers.Item(i)
                listOfLayersName.Add(currentLayer.Name.ToString)
            Next
            Return listOfLayersName
        End Function
        Function GetActiveLayerName() As String
            Return my_autocad.ActiveDocument.ActiveLayer.Name.ToString
        End Function
        Function IsLayerOn(ByVal LayerName As String) As Boolean
            ' An unknown layer name makes Item throw.
            Return my_autocad.ActiveDocument.Layers.Item(LayerName).LayerOn
        End Function
        Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)
            my_autocad.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
            Update()
        End Sub

        Function LayerExists(ByVal LayerName As String) As Boolean
            ' The scan compares whole names with =, so the match follows the comparison rules set
            ' for the project.
            For Each oLayer As GcadInternalLib.GcadLayer In my_autocad.ActiveDocument.Layers
                If oLayer.Name = LayerName Then
                    Return True
                End If
            Next
            Return False
        End Function
        Function GetPoint(ByVal myPromt As String) As Double()

            Dim pickedPoint(2) As Double
            Dim basePoint As Double()
            Dim myUtil As GcadUtility = my_autocad.ActiveDocument.Utility


            ' No base point is given, so no rubber-band line is shown. Any error raised by the
            ' pick reaches the caller, because there is no Try.
            basePoint = myUtil.GetPoint(, myPromt)


            Return basePoint
        End Function
        Function GetPoint2(ByVal myPromt As String, ByVal StartPoint As Double()) As Double()

            Dim pickedPoint(2) As Double

            Dim myUtil As GcadUtility = my_autocad.ActiveDocument.Utility


            ' Passing StartPoint makes the CAD draw a rubber-band line from it while the user
            ' picks. The Prompt afterwards ends the command-line line.
            pickedPoint = myUtil.GetPoint(StartPoint, myPromt)
            Prompt(vbCrLf)
            Return pickedPoint
        End Function
        Function GetCorner(ByVal FirstPoint As Double(), ByVal myPromt As String) As Double()

            Dim pickedPoint(2) As Double



            Dim myUtil As GcadUtility = my_autocad.ActiveDocument.Utility


            ' GetCorner draws a rectangle from FirstPoint while the user picks the opposite
            ' corner, and it returns that corner.
            pickedPoint = myUtil.GetCorner(FirstPoint, myPromt)

            Prompt(vbCrLf)
            Return pickedPoint
        End Function


    End Class
End Class
