' Wraps the CAD application's automation interface for the rest of the program: creating, finding
' and switching layers, interactive point, corner, angle and entity picks, and adding text, lines,
' circles, points, polylines and 3D faces to model space. Every member reaches the drawing through
' the app property, so the connection held in mycad must exist before any call. Interactive
' members block on the CAD command line until the user picks. A failed or cancelled pick ends in
' an exception, which AddElevationStringToContourLine2 and getImageProperties catch and the other
' members pass on to their caller. Drawing methods refresh the entity or the view after adding it.
Partial Public Class zwcad2025_x64
	Partial Public Class Class_CadCommands_Zwcad

		' The CAD application that connect2Cad attaches to (mycad).
		Private ReadOnly Property app As ZALDELIX.ZcadApplication
		    Get
		        Return mycad
		    End Get
		End Property

		''' <summary>
		''' Labels contour polylines with their elevation. The user picks polylines one after
		''' another; each label is placed at the pick point and turned to follow the polyline
		''' segment nearest that point.
		''' </summary>
		Public Sub AddElevationStringToContourLine2(LayerNameToAddElevationString As String, TextHeight As Double)

			Dim myElevation As Double
			Dim myEntity As ZALDELIX.ZcadEntity = Nothing
			Dim Currpoint() As Double = Nothing
			Dim myPolyline As ZALDELIX.ZcadLWPolyline
			Dim PolylineCoordsArray() As Double
			Dim counter As Integer
			Dim TempDistance As Double
			Dim counter2 As Integer
			Dim Min As Double
			Dim NewX0 As Double 'x1 коорд. вершины полилинии
			Dim NewY0 As Double 'y1 коорд. вершины полилинии
			Dim NewX1 As Double '= x2	or NewX1
			Dim NewY1 As Double '= y2	or NewY1
			Dim degrees As Double

			' New text lands on the active layer, so the target layer is made active before any
			' label is added.
			LayerActive(LayerNameToAddElevationString)
			Prompt("Επιλέξτε κορυφή Γραμμής Mεγάλης Στάθμης ή ΥδατοΓραμμής")
			Prompt("Select vertex of Contour-Line or WaterLine")
			myCadUpdate() ' we dont know why but it's necessary to refresh the screen in order to see the prompt line
			Try
				' The loop has no normal exit. It ends when a pick or a later step throws, and the
				' empty Catch then falls through to the closing prompt.
				For counter = 0 To 100000
					app.ActiveDocument.Utility.GetEntity(myEntity, Currpoint, "")
					' Only lightweight polylines get a label; any other picked entity is skipped
					' and the loop asks for the next pick.
					If myEntity.ObjectName.ToString() = "AcDbPolyline" Then
						myPolyline = myEntity
						' The elevation is rounded to two decimals for the label, so 105.4267
						' becomes the text 105.43.
						myElevation = Math.Round(myPolyline.Elevation, 2)
						myElevation.ToString()
						PolylineCoordsArray = myPolyline.Coordinates
						' A very large starting value, so the first segment's distance always
						' replaces it.
						Min = 10 ^ 17

						'====================== начало поиска ближайшего отрезка
						For counter2 = 2 To UBound(PolylineCoordsArray, 1) Step 2
							' Coordinates is a flat x,y list. For three vertices UBound is 5, so
							' counter2 takes the values 2 and 4, testing the segments (0,1)-(2,3)
							' and (2,3)-(4,5) against the picked point.
							TempDistance = Geometry.GeometryFunctions.DistancePointToSegment(PolylineCoordsArray(counter2 - 2), PolylineCoordsArray(counter2 - 1), PolylineCoordsArray(counter2 + 0), PolylineCoordsArray(counter2 + 1), _
																					Currpoint(0), Currpoint(1))
							' The comparison is strict, so when two segments are equally close the
							' earlier one is kept. A single-vertex polyline runs no iterations and
							' keeps the previous endpoint values.
							If TempDistance < Min Then
								Min = TempDistance
								NewX0 = PolylineCoordsArray(counter2 - 2)
								NewY0 = PolylineCoordsArray(counter2 - 1)
								NewX1 = PolylineCoordsArray(counter2 + 0)
								NewY1 = PolylineCoordsArray(counter2 + 1)
							End If
						Next

						' The angle of the nearest segment becomes the text rotation, so the label
						' runs along the contour at the pick point.
						degrees = Geometry.GeometryFunctions.LineRotation(NewX0, NewY0, NewX1, NewY1) ' rotate angle
						'' Text being written in the direction parallel to the polyline
						AddText(CStr(myElevation), Currpoint, TextHeight, "", degrees)
					End If
				Next
			Catch myEx As System.Exception
			End Try
			Prompt("Τελειώσαμε -Τέλος της Διαδικασίας Αποτύπωσης Στάθμης!")
			myCadUpdate()
		End Sub

		Public Sub LayerAdd(ByVal layerName As String)
			app.ActiveDocument.Layers.Add(layerName)
			Update()
		End Sub

		Public Sub LayerAddWithColorAndLineWeight(layerName As String, CadVersion As String, Optional RGB_color As String = "", Optional AC_color As String = "", Optional Lineweight As Integer = 0)
			' A layer is only added when RGB_color is not empty, and takes that "r,g,b" colour. A
			' lineweight of 30 gives 0.30 mm, any other non-zero value gives the default lineweight,
			' and 0 keeps the layer default.
			If RGB_color <> "" Then
				Dim temp_layer As ZALDELIX.ZcadLayer = app.ActiveDocument.Layers.Add(layerName)
				' A value such as "255,0,0" splits into three parts. A string with fewer than
				' three parts makes rgb(2) out of range and throws.
				Dim rgb() As String = RGB_color.Split(",")
				' The layer's colour object is read, edited, and then assigned back to TrueColor.
				Dim layerColor As ZwCad.ZcadZcCmColor = temp_layer.TrueColor
				layerColor.SetRGB(CInt(rgb(0)), CInt(rgb(1)), CInt(rgb(2)))
				temp_layer.TrueColor = layerColor
				If Lineweight <> 0 Then
					Select Case Lineweight
						Case 30
							temp_layer.Lineweight = ZALDELIX.ZCAD_LWEIGHT.zcLnWt030
						Case Else
							temp_layer.Lineweight = ZALDELIX.ZCAD_LWEIGHT.zcLnWtByLwDefault
					End Select
				End If
			End If
			' The application refreshes even when no layer was added.
			Update()
		End Sub

		Public Sub LayerActive(ByVal layerName As String)
			' Makes the named layer current, so entities added afterwards are placed on it.
			app.ActiveDocument.ActiveLayer = app.ActiveDocument.Layers.Item(layerName)
		End Sub

		Public Function GetListOfAllLayersName() As List(Of String)
			Dim Layerist As List(Of String) = New List(Of String)
			Dim layers As ZALDELIX.ZcadLayers = app.ActiveDocument.Layers()
			' zero based
			For i As Integer = 0 To (layers.Count() - 1)
				Dim DocLayer As ZALDELIX.ZcadLayer = layers.Item(i)
				Layerist.Add(DocLayer.Name.ToString)
			Next
			Return Layerist
		End Function

		Public Function GetActiveLayerName() As String
			Return app.ActiveDocument.ActiveLayer.Name.ToString
		End Function

		Public Function IsLayerOn(ByVal LayerName As String) As Boolean
			Return app.ActiveDocument.Layers.Item(LayerName).LayerOn() '---> True or False
		End Function

		Public Sub layerOnOff(ByVal LayerName As String, ByVal OnOff As Boolean)
			app.ActiveDocument.Layers.Item(LayerName).LayerOn = OnOff
			Update()
		End Sub

		Public Function LayerExists(LayerName As String) As Boolean
			' Linear scan that returns on the first layer whose name equals LayerName.
			For Each layer As ZALDELIX.ZcadLayer In app.ActiveDocument.Layers
				If layer.Name = LayerName Then
					'---> If Exists then
					Return True
				End If
			Next
			Return False '---> if not Exists then
		End Function

		Public Function GetPoint(myPromt As String) As Double()
			Dim Currpoint() As Double = New Double(2) {}
			' The base point argument is omitted, so the pick is free with no rubber-band line
			' from a previous point.
			Return app.ActiveDocument.Utility.GetPoint(, myPromt) 'no basepoint
		End Function

		Public Function GetPoint2(myPromt As String, StartPoint() As Double) As Double()
			Dim Currpoint() As Double = New Double(2) {}
			' Passing StartPoint makes the CAD draw a rubber-band line from it while the user
			' picks.
			Currpoint = app.ActiveDocument.Utility.GetPoint(StartPoint, myPromt) 'with a basepoint
			Prompt("Επιλέξαμε Σημείο") ' -- 05-12-2018
			Return Currpoint
		End Function

		''' <summary>
		''' Asks the user to pick a raster image and reports its size, file, scale, insertion point
		''' and bounding box through the ByRef arguments. returnedMessage tells the caller which
		''' outcome happened.
		''' </summary>
		Public Sub getImageProperties(ByRef minPoint() As Double, ByRef maxPoint() As Double, ByRef InsertionPoint() As Double, ByRef imageWidth As Double, ByRef imageHeight As Double, ByRef imagePath As String, ByRef imageScale As Double, ByRef returnedMessage As String, ByVal myPrompt As String)
			Dim myEntity As ZALDELIX.ZcadEntity = Nothing
			Dim MyDummyObj As New Object
			' A failed pick and a failed property read are caught separately so that each sets its
			' own message.
			Try
				app.ActiveDocument.Utility.GetEntity(myEntity, MyDummyObj, myPrompt)
			Catch myEx As System.Exception
				returnedMessage = "User Input is Invalid"
				Exit Sub
			End Try

			Try
				' Any other entity type leaves returnedMessage and every output argument
				' unchanged, so the caller has to test for the "Perform Command" message before
				' using them.
				If myEntity.ObjectName = "AcDbRasterImage" Then
					returnedMessage = "Perform Command" '...You have selected a legal Image entity, and the command will be now performed!
					Dim myImageEntity As ZALDELIX.ZcadRasterImage = myEntity

					imageWidth = myImageEntity.Width
					imageHeight = myImageEntity.Height
					imagePath = myImageEntity.ImageFile
					imageScale = myImageEntity.ScaleFactor
					InsertionPoint = myImageEntity.Origin

					' The corners of the image's extents are written into minPoint and maxPoint.
					myImageEntity.GetBoundingBox(minPoint, maxPoint)
				End If
			Catch ex As System.Exception
				returnedMessage = "Failure to get Selected Enity's Properties"
				Exit Sub
			End Try
		End Sub

		Public Function GetCorner(FirstPoint() As Double, myPromt As String) As Double()
			Dim Currpoint() As Double = New Double(2) {}
			' The user drags a rectangle from FirstPoint; the opposite corner is returned.
			Currpoint = app.ActiveDocument.Utility.GetCorner(FirstPoint, myPromt)
			Prompt("Επιλέξαμε Σημείο") ' -- 05-12-2018
			Return Currpoint
		End Function

		Public Sub AddText(TextString As String, inpoint() As Double, textHeight As Double, _
			   Optional alignment As String = "default", Optional rotation As Double = 0.0#, _
			   Optional RotateBasePoint() As Double = Nothing, Optional RotateAngle As Double = 0.0#)
			' The text is first created with its insertion point at inpoint. Each aligned case
			' below then also sets TextAlignmentPoint to inpoint, so the chosen anchor of the text
			' sits on that point.
			Dim oText As ZALDELIX.ZcadText = app.ActiveDocument.ModelSpace.AddText(TextString, inpoint, textHeight)

			' Strings that match no case, including "default", leave the text left-aligned at
			' inpoint.
			Select Case alignment
				Case "topcenter"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
					oText.TextAlignmentPoint = inpoint
				Case "middlecenter"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentMiddle
					oText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
					oText.TextAlignmentPoint = inpoint
				Case "middleright"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight
					oText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
					oText.TextAlignmentPoint = inpoint
				Case "middleleft"
					oText.Alignment = ZALDELIX.ZcAlignment.zcAlignmentLeft
					oText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
					oText.TextAlignmentPoint = inpoint
				Case "right"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight
					oText.TextAlignmentPoint = inpoint
				Case "center"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
					oText.TextAlignmentPoint = inpoint
				Case "rightmiddle"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentRight
					oText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
					oText.TextAlignmentPoint = inpoint
				Case "centertop"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
					oText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentTop
					oText.TextAlignmentPoint = inpoint
				Case "centermiddle"
					oText.HorizontalAlignment = ZALDELIX.ZcHorizontalAlignment.zcHorizontalAlignmentCenter
					oText.VerticalAlignment = ZALDELIX.ZcVerticalAlignment.zcVerticalAlignmentMiddle
					oText.TextAlignmentPoint = inpoint
				Case "default"
			End Select
			' A rotation of 0 keeps the text's default orientation. Any other value is assigned
			' directly to the Rotation property.
			If rotation <> 0.0# Then
				oText.Rotation = rotation
			End If
			' A second rotation, applied about RotateBasePoint, only when RotateAngle is non-zero.
			If RotateAngle <> 0.0# Then
				oText.Rotate(RotateBasePoint, RotateAngle)
			End If
			oText.Update
		End Sub

		Public Sub AddMtext(InsertionPoint() As Double, TextWidth As Double, TextString As String, TextHeight As Double)
			' TextWidth sets the wrapping width of the paragraph text, and the height is applied
			' after it is created.
			Dim MyMTextobj As ZALDELIX.ZcadMText = app.ActiveDocument.ModelSpace.AddMText(InsertionPoint, TextWidth, TextString)
			MyMTextobj.Height = TextHeight
			MyMTextobj.Update()
		End Sub

		Public Sub AddPoint(InsertionPoint() As Double)
			Dim myDrawPoint As ZALDELIX.ZcadPoint = app.ActiveDocument.ModelSpace.AddPoint(InsertionPoint)
			myCadUpdate()
		End Sub

		Public Sub AddLine(StartPoint() As Double, EndPoint() As Double)
				Dim myDrawLine As ZALDELIX.ZcadLine = app.ActiveDocument.ModelSpace.AddLine(StartPoint, EndPoint)
			myDrawLine.Update()
		End Sub

		Public Sub AddCircle(simio_isagogis_kuklou() As System.Double, aktina As System.Double)
			Dim myDrawCircle As ZALDELIX.ZcadCircle = app.ActiveDocument.ModelSpace.AddCircle(simio_isagogis_kuklou, aktina)
			myDrawCircle.Update()
		End Sub

		Public Sub AddLightWeightPolyline(PinakasSyntetagmenon() As Double, Optional closed As Boolean = False, Optional elevation As Double = 0.0, Optional zoomToLine As Boolean = False)
			' The argument is a flat x,y list. For example, {0,0, 10,0, 10,5} gives three
			' vertices.
			Dim myPolyline As ZALDELIX.ZcadLWPolyline = app.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
			myPolyline.Closed = closed
			myPolyline.Elevation = elevation
			myPolyline.Update()
			Dim p1() As Double = Nothing
			Dim p2() As Double = Nothing
			' GetBoundingBox fills p1 and p2 with the polyline's extents, and the view is zoomed
			' to that window.
			If zoomToLine = True Then
				myPolyline.GetBoundingBox(p1, p2)
				app.ZoomWindow(p1, p2)
			End If
		End Sub

		Public Sub AddContourLine(PinakasSyntetagmenon() As Double, Elevation As Double)
			' Creates an open polyline at the given elevation. It refreshes the whole view instead
			' of updating only the new entity.
			Dim myPolyline As ZALDELIX.ZcadLWPolyline = app.ActiveDocument.ModelSpace.AddLightWeightPolyline(PinakasSyntetagmenon)
			myPolyline.Elevation = Elevation
			myCadUpdate()
		End Sub

		Public Sub Add3DFace(p1() As Double, p2() As Double, p3() As Double, p4() As Double)
			app.ActiveDocument.ModelSpace.Add3DFace(p1, p2, p3, p4)
			myCadUpdate()
		End Sub

		Public Sub myAppActivate()
			' Brings the application window to the front by matching its title.
			AppActivate("ZWCAD 2025")
		End Sub

		Public Sub zoomWindow(p1() As Double, p2() As Double)
			app.ZoomWindow(p1, p2)
		End Sub

		Public Sub Update()
			app.Update()
		End Sub

		''' <summary>
		''' Returns the picked line's or polyline's vertices as "x : y" strings rounded to three
		''' decimals, and its length through LineLength. An unsupported entity gives an empty list
		''' and leaves LineLength unchanged.
		''' </summary>
		Public Function GetLineCoordinates(Optional ByRef LineLength As Double = 0.0) As List(Of String)
			Dim CoordinatesStrList As List(Of String) = New List(Of String)
			Dim oEnt As ZALDELIX.ZcadEntity = Nothing
			Dim VariantPickedPoint As Object = Nothing
			Dim myselectedPLine As ZALDELIX.ZcadLWPolyline
			app.ActiveDocument.Utility.GetEntity(oEnt, VariantPickedPoint, "Pick a Line or Polyline")
			Select Case oEnt.ObjectName

				Case "AcDbPolyline"
					myselectedPLine = oEnt
					Dim CoordPoints() As Double = myselectedPLine.Coordinates
					' Each step reads one x,y pair. A vertex at (10.12345, 5.5) becomes "10.123 :
					' 5.5", with the decimal separator taken from the current culture by CStr.
					For CoordPtr As Integer = 0 To UBound(CoordPoints, 1) Step 2
						Dim Tempstr As String = CStr(Math.Round(CoordPoints(CoordPtr + 0), 3)) & " : " & CStr(Math.Round(CoordPoints(CoordPtr + 1), 3))
						CoordinatesStrList.Add(Tempstr)
					Next

					LineLength = myselectedPLine.Length
				Case "AcDbLine"
					Dim myOBJline As ZALDELIX.ZcadLine = oEnt
					Dim mystrt() As Double = myOBJline.StartPoint
					Dim myend() As Double = myOBJline.EndPoint
					CoordinatesStrList.Add(CStr(Math.Round(mystrt(0), 3)) & " : " & CStr(Math.Round(mystrt(1), 3)))
					CoordinatesStrList.Add(CStr(Math.Round(myend(0), 3)) & " : " & CStr(Math.Round(myend(1), 3)))
					LineLength = myOBJline.Length
				Case Else
					app.ActiveDocument.Utility.Prompt("Select one Line or Polyline")
					Return CoordinatesStrList
			End Select
			Return CoordinatesStrList
		End Function

		''' <summary>
		''' Gives the same strings as GetLineCoordinates but reports no length. For a closed
		''' polyline it repeats the first vertex at the end.
		''' </summary>
		Public Function GetLineCoordinates2() As List(Of String)
			Dim CoordinatesStrList As List(Of String) = New List(Of String)
			Dim oEnt As ZALDELIX.ZcadEntity = Nothing
			Dim VariantPickedPoint As Object = Nothing
			Dim myselectedPLine As ZALDELIX.ZcadLWPolyline
			app.ActiveDocument.Utility.GetEntity(oEnt, VariantPickedPoint, "Pick a Line or Polyline")
			Select Case oEnt.ObjectName

				Case "AcDbPolyline"
					myselectedPLine = oEnt
					Dim CoordPoints() As Double = myselectedPLine.Coordinates
					For CoordPtr As Integer = 0 To UBound(CoordPoints, 1) Step 2
						Dim Tempstr As String = CStr(Math.Round(CoordPoints(CoordPtr + 0), 3)) & " : " & CStr(Math.Round(CoordPoints(CoordPtr + 1), 3))
						CoordinatesStrList.Add(Tempstr)
					Next
					' A closed polyline with four vertices yields five strings, the last one equal
					' to the first, so the list traces the whole ring.
					If myselectedPLine.Closed = True Then
						CoordinatesStrList.Add(CStr(Math.Round(CoordPoints(0), 3)) & " : " & CStr(Math.Round(CoordPoints(1), 3)))
					End If
				Case "AcDbLine"
					Dim myOBJline As ZALDELIX.ZcadLine = oEnt
					Dim mystrt() As Double = myOBJline.StartPoint
					Dim myend() As Double = myOBJline.EndPoint
					CoordinatesStrList.Add(CStr(Math.Round(mystrt(0), 3)) & " : " & CStr(Math.Round(mystrt(1), 3)))
					CoordinatesStrList.Add(CStr(Math.Round(myend(0), 3)) & " : " & CStr(Math.Round(myend(1), 3)))
				Case Else
					app.ActiveDocument.Utility.Prompt("Select one Line or Polyline")
					Return CoordinatesStrList
			End Select
			Return CoordinatesStrList
		End Function

		Public Function GetAngle(myPromt As String) As Double
			' Without a base point the user gives the angle by picking two points; GetAngle2
			' supplies the first one.
			Return app.ActiveDocument.Utility.GetAngle(, myPromt) 'no basepoint
		End Function

		Public Function GetAngle2(myPromt As String, strpoint2() As Double) As Double
			Return app.ActiveDocument.Utility.GetAngle(strpoint2, myPromt) 'with a basepoint
		End Function

	End Class
End Class
