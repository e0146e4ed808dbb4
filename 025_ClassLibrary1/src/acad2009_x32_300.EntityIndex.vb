' Copies the entities of the current AutoCAD selection set into typed in-memory lists, then works
' out which known layers those copies use. IndexAllEntities empties every list and dispatches each
' selected object on its ObjectName. Each branch reads geometry, layer and colour index through
' the COM interop interfaces. A block reference carrying certain attribute tags becomes a marker
' point plus up to three text labels on a shared layer. Finally the layers collection is walked,
' and each layer named by at least one copy goes into HiddenLayers; dxfSelectionSet and layers
' must be filled before the call.
#Region "Imports directives"
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Management
Imports System.Runtime.InteropServices
Imports System
Imports System.Math
Imports gs2wg
#End Region

#Region "AcadAddinClass"
Partial Public Class acad2009_x32_300
#Region "Cadcommands as a new class"
	Partial Public Class Class_CadCommands
#Region "Get All Entities"
		''' <summary>
		''' Rebuilds every in-memory list from the current selection set, so each call replaces the
		''' previous import rather than adding to it. An empty selection leaves all lists empty and
		''' HiddenLayers empty.
		''' </summary>
		Public Sub IndexAllEntities()
			'Import data into memory

			HiddenLayers.Clear()
			' Every list is emptied here, so objects from an earlier call can never leak into the
			' layer scan at the end.
			plines.Clear()
			my3dPolylines.Clear()
			exportDxfPoints.Clear()
			myLines.Clear()
			myTexts.Clear()
			myMTexts.Clear()
			myCircles.Clear()
			my3dFaces.Clear()

			' Objects whose ObjectName matches no Case below fall through the Select and are
			' ignored, with no entry in any list.
			For i = 0 To dxfSelectionSet.Count - 1
				Select Case dxfSelectionSet.Item(i).ObjectName
					Case "AcDbPolyline"
						Dim newpoly As New mylwPoliline
						Dim oldpoly As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						' Assigning the general entity to the typed interface is a narrowing
						' conversion that VB only accepts with Option Strict Off. It succeeds
						' because ObjectName has already fixed the concrete type.
						Dim oldpolycstyped As Autodesk.AutoCAD.Interop.Common.AcadLWPolyline = oldpoly
						newpoly.Closed = oldpolycstyped.Closed
						' For a lightweight polyline Coordinates is a flat array of x,y pairs with
						' no Z, which is why Elevation is copied separately to keep the height.
						newpoly.Coordinates = oldpolycstyped.Coordinates
						newpoly.Elevation = oldpolycstyped.Elevation
						newpoly.LayerName = oldpolycstyped.Layer
						newpoly.lineweight = oldpolycstyped.Lineweight
						' Colour is kept as the text of the AutoCAD colour index, for example
						' index 1 becomes "1", not as an RGB value.
						newpoly.Color = oldpolycstyped.TrueColor.ColorIndex.ToString
						plines.Add(newpoly)
					Case "AcDbPoint"
						Dim newpoint As New myPoint
						Dim oldpoint As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldpointcstyped As Autodesk.AutoCAD.Interop.Common.AcadPoint = oldpoint
						' Coordinates holds exactly x, y and z at indices 0, 1 and 2. Each index
						' reads the COM property again.
						newpoint.x = oldpointcstyped.Coordinates(0)
						newpoint.y = oldpointcstyped.Coordinates(1)
						newpoint.z = oldpointcstyped.Coordinates(2)
						newpoint.Color = oldpointcstyped.TrueColor.ColorIndex.ToString
						newpoint.LayerName = oldpointcstyped.Layer
						exportDxfPoints.Add(newpoint)

					Case "AcDb3dPolyline"
						Dim newpoly As New my3dPolyline
						Dim oldpoly As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldpolycstyped As Autodesk.AutoCAD.Interop.Common.Acad3DPolyline = oldpoly
						newpoly.Closed = oldpolycstyped.Closed
						' Unlike the lightweight case, a 3D polyline's Coordinates already holds
						' x,y,z triples, so there is no Elevation to copy.
						newpoly.Coordinates = oldpolycstyped.Coordinates
						newpoly.LayerName = oldpolycstyped.Layer
						newpoly.lineweight = oldpolycstyped.Lineweight
						newpoly.Color = oldpolycstyped.TrueColor.ColorIndex.ToString
						my3dPolylines.Add(newpoly)
					Case "AcDbLine"
						Dim newline As New myLine
						Dim oldline As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldlinecstyped As Autodesk.AutoCAD.Interop.Common.AcadLine = oldline
						newline.x1 = oldlinecstyped.StartPoint(0)
						newline.y1 = oldlinecstyped.StartPoint(1)
						newline.z1 = oldlinecstyped.StartPoint(2)
						newline.x2 = oldlinecstyped.EndPoint(0)
						newline.y2 = oldlinecstyped.EndPoint(1)
						newline.z2 = oldlinecstyped.EndPoint(2)
						newline.LayerName = oldlinecstyped.Layer
						newline.Color = oldlinecstyped.TrueColor.ColorIndex.ToString
						myLines.Add(newline)

					Case "AcDbText"
						Dim newtext As New myText
						Dim oldtext As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldtextcstyped As Autodesk.AutoCAD.Interop.Common.AcadText = oldtext
						newtext.x = oldtextcstyped.InsertionPoint(0)
						newtext.y = oldtextcstyped.InsertionPoint(1)
						newtext.z = oldtextcstyped.InsertionPoint(2)
						newtext.Height = oldtextcstyped.Height
						newtext.Color = oldtextcstyped.TrueColor.ColorIndex.ToString
						newtext.LayerName = oldtextcstyped.Layer
						' The text goes through Filter before it is stored, so myTexts holds the
						' filtered string, not the drawing's raw text.
						newtext.TextString = Filter(oldtextcstyped.TextString)
						myTexts.Add(newtext)

					Case "AcDbMText"
						Dim newtext As New myMText
						Dim oldtext As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldmtextcstyped As Autodesk.AutoCAD.Interop.Common.AcadMText = oldtext
						newtext.x = oldmtextcstyped.InsertionPoint(0)
						newtext.y = oldmtextcstyped.InsertionPoint(1)
						newtext.z = oldmtextcstyped.InsertionPoint(2)
						newtext.Height = oldmtextcstyped.Height
						newtext.Color = oldmtextcstyped.TrueColor.ColorIndex.ToString
						newtext.LayerName = oldmtextcstyped.Layer
						' MText is filtered the same way as single-line text but lands in its own
						' list, myMTexts.
						newtext.TextString = Filter(oldmtextcstyped.TextString)
						myMTexts.Add(newtext)

					Case "AcDbCircle"
						Dim newcircle As New myCircle
						Dim oldcircle As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldcirclecstyped As Autodesk.AutoCAD.Interop.Common.AcadCircle = oldcircle
						newcircle.x = oldcirclecstyped.Center(0)
						newcircle.y = oldcirclecstyped.Center(1)
						newcircle.z = oldcirclecstyped.Center(2)
						newcircle.Radius = oldcirclecstyped.Radius
						newcircle.Color = oldcirclecstyped.TrueColor.ColorIndex.ToString
						newcircle.LayerName = oldcirclecstyped.Layer
						newcircle.lineweight = oldcirclecstyped.Lineweight
						myCircles.Add(newcircle)
					Case "AcDbFace"
						Dim newface As New my3dFace
						Dim oldface As Autodesk.AutoCAD.Interop.Common.AcadEntity = dxfSelectionSet.Item(i)
						Dim oldfacecstyped As Autodesk.AutoCAD.Interop.Common.Acad3DFace = oldface
						' A 3D face's Coordinates is a flat array of 12 values, three per corner.
						' Corner n uses indices 3(n-1) to 3(n-1)+2; corner 3, for instance, reads
						' 6, 7 and 8.
						newface.x1 = oldfacecstyped.Coordinates(0)
						newface.y1 = oldfacecstyped.Coordinates(1)
						newface.z1 = oldfacecstyped.Coordinates(2)

						newface.x2 = oldfacecstyped.Coordinates(3)
						newface.y2 = oldfacecstyped.Coordinates(4)
						newface.z2 = oldfacecstyped.Coordinates(5)

						newface.x3 = oldfacecstyped.Coordinates(6)
						newface.y3 = oldfacecstyped.Coordinates(7)
						newface.z3 = oldfacecstyped.Coordinates(8)

						newface.x4 = oldfacecstyped.Coordinates(9)
						newface.y4 = oldfacecstyped.Coordinates(10)
						newface.z4 = oldfacecstyped.Coordinates(11)

						newface.Color = oldfacecstyped.TrueColor.ColorIndex.ToString
						newface.LayerName = oldfacecstyped.Layer
						newface.lineweight = oldfacecstyped.Lineweight
						my3dFaces.Add(newface)


					Case "AcDbBlockReference"

						' The three references stay Nothing unless a matching tag is found. If a
						' block repeats a tag, the later attribute overwrites the earlier one.
						Dim SPODescr As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = Nothing
						Dim Repositioning As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = Nothing
						Dim SPO As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = Nothing
						Dim insPoint(2) As Double
						Dim bl As Autodesk.AutoCAD.Interop.Common.AcadBlockReference = dxfSelectionSet.Item(i)
						insPoint = bl.InsertionPoint
						Dim attributes As Object = bl.GetAttributes
						Dim bChangeExists As Boolean = False
						' Each attribute of the block is checked against three fixed tag strings,
						' compared as whole strings.
						For j As Integer = 0 To (UBound(attributes))

							Dim attr As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = attributes(j)

							If attr.TagString = "改造凝渣砂锤破碎，开采增加，费用改变" Then
								SPODescr = attr

								bChangeExists = True

							ElseIf attr.TagString = "改造TM05M-3挖掘机改装为短臂,TM05M-3挖掘机改造为ETM-05M型短臂遥控挖掘机，费用改变" Then
								Repositioning = attr

								bChangeExists = True

							ElseIf attr.TagString = "attribute1" Then
								SPO = attr
								bChangeExists = True

							End If

						Next
						' A block carrying none of the three tags adds nothing at all, not even a
						' point, and the loop moves to the next selected object.
						If bChangeExists = False Then Continue For

						' The marker point sits at the block's insertion point, while the labels
						' below use each attribute's own insertion point.
						Dim newpoint As New myPoint
						newpoint.x = insPoint(0)
						newpoint.y = insPoint(1)
						newpoint.z = insPoint(2)
						' ColorIndxers runs before envX_StylosXon_gr is read, so the marker point takes
						' whatever colour that call leaves there.
						Call ColorIndxers()
						newpoint.Color = envX_StylosXon_gr
						' The marker point and its three labels share this fixed layer. It only
						' reaches HiddenLayers if layers has a layer with exactly this name.
						newpoint.LayerName = "全局变更"

						exportDxfPoints.Add(newpoint)

						Dim newtext1 As New myText
						Dim oldtext1 As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = SPODescr
						Dim oldtext2 As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = Repositioning
						Dim oldtext3 As Autodesk.AutoCAD.Interop.Common.AcadAttributeReference = SPO
						If oldtext1 IsNot Nothing Then
						' InsertionPoint comes back as an untyped Object, so indexing it here is
						' resolved at run time.
						Dim oldtext1ip As Object = oldtext1.InsertionPoint
						newtext1.x = oldtext1ip(0)

						newtext1.y = oldtext1ip(1)
						newtext1.z = oldtext1ip(2)
						newtext1.Height = oldtext1.Height

						' Each of the three labels takes its colour from a different envX field
						' rather than from the attribute itself.
						newtext1.Color = envX_SxediaseisOnomata_gr
						newtext1.LayerName = "全局变更"
						newtext1.TextString = Filter(oldtext1.TextString)

						myTexts.Add(newtext1)
						End If

						' Each label is added only when its tag was found, so a block can yield
						' anywhere from one to three labels.
						If oldtext2 IsNot Nothing Then
						Dim newtext2 As New myText
						Dim oldtext2ip As Object = oldtext2.InsertionPoint
						newtext2.x = oldtext2ip(0)
						newtext2.y = oldtext2ip(1)
						newtext2.z = oldtext2ip(2)
						newtext2.Height = oldtext2.Height

						newtext2.Color = envX_topothetikaSimia_gr
						newtext2.LayerName = "全局变更"
						newtext2.TextString = Filter(oldtext2.TextString)

						myTexts.Add(newtext2)
						End If

						If oldtext3 IsNot Nothing Then
						Dim newtext3 As New myText
						Dim oldtext3ip As Object = oldtext3.InsertionPoint
						newtext3.x = oldtext3ip(0)
						newtext3.y = oldtext3ip(1)
						newtext3.z = oldtext3ip(2)
						newtext3.Height = oldtext3.Height

						newtext3.Color = envX_perigrammiStoixeioy
						newtext3.LayerName = "全局变更"
						newtext3.TextString = Filter(oldtext3.TextString)

						myTexts.Add(newtext3)
						End If
				End Select

			Next

			' Only layers that hold at least one imported object are kept. They are added in
			' layers order.
			HiddenLayers.Clear()

			' For each known layer the eight lists are scanned in turn. Each scan stops at its
			' first object on that layer once the layer has been added. The Contains check keeps a
			' layer found by an earlier scan from being added twice. The cost grows with layer
			' count times total object count.
			For Each ly In layers

				For d = 0 To plines.Count - 1
					Dim tpolyline As New mylwPoliline
					tpolyline = plines(d)
					' A layer matches only when the stored LayerName equals the layer's LayerName
					' as a string. An object on a layer missing from layers never puts anything
					' into HiddenLayers.
					If tpolyline.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If
					End If
				Next

				' Marker points and labels from change blocks are in exportDxfPoints and myTexts at
				' this stage, so their layer is counted like any other.
				For e As Integer = 0 To exportDxfPoints.Count - 1
					Dim tpoint As New myPoint
					tpoint = exportDxfPoints(e)
					If tpoint.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If
					End If
				Next

				For f = 0 To my3dPolylines.Count - 1
					Dim tpoly3d As New my3dPolyline
					tpoly3d = my3dPolylines(f)
					If tpoly3d.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If

					End If
				Next

				For g = 0 To myLines.Count - 1

					Dim tline As New myLine
					tline = myLines(g)
					If tline.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If

					End If
				Next

				For h = 0 To myTexts.Count - 1
					Dim ttext As New myText
					ttext = myTexts(h)
					If ttext.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If
					End If
				Next
				' This i belongs to the inner loop only; the outer selection loop that also used i
				' has already finished.
				For i = 0 To myMTexts.Count - 1
					Dim ttext As New myMText
					ttext = myMTexts(i)
					If ttext.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If
					End If
				Next
				For j = 0 To myCircles.Count - 1
					Dim tc As New myCircle
					tc = myCircles(j)
					If tc.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If
					End If
				Next
				' 3D faces are the last list checked. After this loop the layer in hand is either
				' in HiddenLayers once or absent.
				For k = 0 To my3dFaces.Count - 1
					Dim tface As New my3dFace
					tface = my3dFaces(k)
					If tface.LayerName = ly.LayerName Then
						If Not (HiddenLayers.Contains(ly)) Then
							HiddenLayers.Add(ly)
							Exit For
						End If
					End If
				Next

			Next


			Exit Sub


		End Sub

#End Region



	End Class
#End Region

End Class
#End Region
