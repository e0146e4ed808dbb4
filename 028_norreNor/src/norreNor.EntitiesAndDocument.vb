' Holds CAD entity snapshots (points, lines, 3D polylines, circles, 3D faces, texts) and a small
' KML model that is written out as a .kml file. Entity classes turn their geometry into flat x,y,z
' lists of doubles and their colour names into hex strings looked up in the hexcolors resource.
' Callers fill a Document, and optionally folders inside it, through the add methods, set its name
' to the output path, then call save. save streams the XML header and a fixed screen overlay, then
' hands each stored style, placemark, path and folder to writeKml, which returns a text fragment.
Imports gs2wg.gs2wg

Partial Public Class norreNor
    Partial Public Class Class_CadCommands_elmeTo


        Partial Public Class myPoint
            ''' <summary>
            ''' Maps Color to a colour index, then returns that row of the hexcolors resource. Named
            ''' colours give fixed indices: acByLayer and acByBlock fall back to 7, the same as
            ''' acWhite. Any other value is taken as an index in text form. For example, "acRed"
            ''' gives row 1, "-3" gives row 3, and "300" falls to row 0.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Select Case Color
                        Case "acByLayer", "acByBlock"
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


                    ' CInt throws on a Color text that is not numeric. Math.Abs folds negative
                    ' indices into the positive range, and anything above 255 becomes 0, so the
                    ' index stays within 0 to 255.
                    Dim c As Integer = Math.Abs(CInt(returncolor))
                    If c > 255 Then
                        c = 0
                    End If

                    ' The resource is split on carriage returns only, so each row is one table
                    ' entry. The table is re-read and re-split on every property read.
                    Dim ar As String() = My.Resources.hexcolors.Split(CChar(vbCr))
                    myRGBcolor = ar(c)

                    Return myRGBcolor
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Holds one line segment from (x1,y1,z1) to (x2,y2,z2) together with its layer and colour.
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
            Private returncolor As String
            Private myRGBcolor As String

            ''' <summary>
            ''' Resolves the colour the same way as myPoint: a named colour goes to a fixed index,
            ''' any other value is read as a number, its absolute value is taken, anything above 255
            ''' becomes 0, and the hexcolors row at that index is returned.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Select Case Color
                        Case "acByLayer", "acByBlock"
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


                    Dim c As Integer = Math.Abs(CInt(returncolor))
                    If c > 255 Then
                        c = 0
                    End If

                    Dim ar As String() = My.Resources.hexcolors.Split(CChar(vbCr))
                    myRGBcolor = ar(c)

                    Return myRGBcolor
                End Get
            End Property
        End Class
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            ''' <summary>
            ''' Holds the vertices as a flat run of numbers, read by Vertices in storage order.
            ''' </summary>
            Public Coordinates() As Double

            ''' <summary>
            ''' Returns a new list holding a copy of Coordinates, so changing the list leaves the
            ''' array untouched. An empty array (UBound -1) yields an empty list. Coordinates must
            ''' be assigned before this is read.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim l As New List(Of Double)
                    For i = 0 To UBound(Coordinates)
                        l.Add(Coordinates(i))
                    Next
                    Return l
                End Get
            End Property
        End Class
        Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String
            ''' <summary>
            ''' Approximates the circle by CircleVertices points evenly spaced in angle, all at the
            ''' circle's z. It then repeats the angle-0 point so the ring closes, giving 3 ×
            ''' (CircleVertices + 1) doubles. With CircleVertices = 4, DT is π/2 and the points sit
            ''' at angles 0, π/2, π, 3π/2 and 0 again: five points, fifteen values.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim l As New List(Of Double)
                    Dim vx, vy As Double

                    Dim DT As Double = (2 * Math.PI) / CircleVertices

                    Dim a As Double
                    For i = 0 To CircleVertices - 1
                        a = DT * i
                        A_themeliodes(x, y, Radius, a, vx, vy)
                        l.Add(vx)
                        l.Add(vy)
                        l.Add(z)
                    Next
                    ' Adds the first point again so that a consumer drawing a line through the
                    ' list ends where it started.
                    A_themeliodes(x, y, Radius, 0, vx, vy)
                    l.Add(vx)
                    l.Add(vy)
                    l.Add(z)
                    Return l
                End Get
            End Property
            ''' <summary>
            ''' Returns the point at distance radius from (x1,y1) using sine for x and cosine for y.
            ''' The angle gonia therefore runs clockwise from the +y axis. Angle 0 gives (x1, y1 +
            ''' radius) and π/2 gives (x1 + radius, y1).
            ''' </summary>
            Private Sub A_themeliodes(ByVal x1 As Double, ByVal y1 As Double, ByVal radius As Double, ByVal gonia As Double, ByRef x2 As Double, ByRef y2 As Double)

                x2 = x1 + radius * Math.Sin(gonia)
                y2 = y1 + radius * Math.Cos(gonia)

            End Sub
        End Class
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
            ''' <summary>
            ''' Returns the four corners in corner order as twelve values, x,y,z for each corner.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim l As New List(Of Double)
                    l.Add(x1)
                    l.Add(y1)
                    l.Add(z1)

                    l.Add(x2)
                    l.Add(y2)
                    l.Add(z2)

                    l.Add(x3)
                    l.Add(y3)
                    l.Add(z3)

                    l.Add(x4)
                    l.Add(y4)
                    l.Add(z4)

                    Return l
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Root of the KML output. It collects styles, placemarks, paths and folders in separate
        ''' lists until save is called.
        ''' </summary>
        Public Class Document
            Private documentName As String
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of placemarkStyle)
            Private mypathStyles As New List(Of pathStyle)
            Private myFolders As New List(Of folder)

            ''' <summary>
            ''' The stored name is used both as the file path that save opens and, through its
            ''' file-name part, as the text of the KML name element.
            ''' </summary>
            Public Sub name(ByVal name As String)
                documentName = name
            End Sub

            Public Sub addPlacemark(ByVal myPlacemark As Placemark)
                myPlacemarks.Add(myPlacemark)
            End Sub
            Public Sub addPath(ByVal myPath As Path)
                myPaths.Add(myPath)
            End Sub
            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub
            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                mypathStyles.Add(myPathStyle)
            End Sub
            Public Sub addFolder(ByVal myFolder As folder)
                myFolders.Add(myFolder)
            End Sub
            ''' <summary>
            ''' Writes the whole document to documentName, overwriting any existing file because
            ''' append is False. The order is the XML header, then the kml and Document openers, the
            ''' overlay, placemark styles, path styles, placemarks, paths, and finally folders.
            ''' Items within each group keep the order they were added in.
            ''' </summary>
            Public Sub save()
                Dim sw As New IO.StreamWriter(documentName, False)
                sw.AutoFlush = True
                sw.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>")
                sw.WriteLine("<kml xmlns=" & Chr(34) & "http://www.opengis.net/kml/2.2" & Chr(34) & ">")
                sw.WriteLine("<Document>")
                ' Only the file-name part is shown, and it is escaped so characters such as & or <
                ' cannot break the XML.
                sw.WriteLine("<name>" & System.Security.SecurityElement.Escape(IO.Path.GetFileName(documentName)) & "</name>")
                sw.WriteLine("<ScreenOverlay>")
                sw.WriteLine("<name>ΕΓΣΑ2KML</name>")
                sw.WriteLine("<description></description>")
                sw.WriteLine("<Icon>")
                sw.WriteLine("<href>http://www.kml-overlay.example/egsa2kml/lg.png</href>")
                sw.WriteLine("</Icon>")
                ' overlayXY and screenXY are both (0,1) in fractions, which pins the image's
                ' top-left corner to the screen's top-left corner. A size of -1 in both axes keeps
                ' the image at its native size.
                sw.WriteLine("<overlayXY x=" & Chr(34) & "0" & Chr(34) & " y=" & Chr(34) & "1" & Chr(34) & " xunits=" & Chr(34) & "fraction" & Chr(34) & " yunits=" & Chr(34) & "fraction" & Chr(34) & "/>")
                sw.WriteLine("<screenXY x=" & Chr(34) & "0" & Chr(34) & " y=" & Chr(34) & "1" & Chr(34) & " xunits=" & Chr(34) & "fraction" & Chr(34) & " yunits=" & Chr(34) & "fraction" & Chr(34) & "/>")
                sw.WriteLine("<rotation>0</rotation>")
                sw.WriteLine("<size x=" & Chr(34) & "-1" & Chr(34) & " y=" & Chr(34) & "-1" & Chr(34) & " xunits=" & Chr(34) & "fraction" & Chr(34) & " yunits=" & Chr(34) & "fraction" & Chr(34) & "/>")
                sw.WriteLine("</ScreenOverlay>")
                Dim i As Integer
                If myPlacemarkStyles.Count > 0 Then
                    For i = 0 To myPlacemarkStyles.Count - 1
                        Dim k As New writeKml
                        sw.Write(k.writePlacemarkStyle(myPlacemarkStyles(i)))
                    Next
                End If
                If mypathStyles.Count > 0 Then
                    For i = 0 To mypathStyles.Count - 1
                        Dim k As New writeKml
                        sw.Write(k.writePathStyle(mypathStyles(i)))
                    Next
                End If
                If myPlacemarks.Count > 0 Then
                    For i = 0 To myPlacemarks.Count - 1
                        Dim k As New writeKml
                        sw.Write(k.writePlacemark(myPlacemarks(i)))
                    Next
                End If
                If myPaths.Count > 0 Then
                    For i = 0 To myPaths.Count - 1
                        Dim k As New writeKml
                        sw.Write(k.writePath(myPaths(i)))
                    Next
                End If
                If myFolders.Count > 0 Then
                    For Each m In myFolders
                        Dim k As New writeKml
                        sw.Write(k.writeFolder(m))
                    Next
                End If
                sw.WriteLine("</Document>")
                sw.WriteLine("</kml>")
                sw.Close()
                sw.Dispose()
            End Sub
        End Class
        Private Class writeKml
            ''' <summary>
            ''' Emits one KML Placemark with a Point. The name is escaped, and the description is
            ''' included as-is only when it is not empty (a Nothing description is also skipped).
            ''' styleUrl points to a Style id with a leading #.
            ''' </summary>
            Public Function writePlacemark(ByVal myPlacemark As Placemark) As String
                Dim a As String = ""
                a += "<Placemark>" & Chr(13) & Chr(10)
                a += "<name>" & System.Security.SecurityElement.Escape(myPlacemark.name) & "</name>" & Chr(13) & Chr(10)
                If myPlacemark.description <> "" Then
                    a += "<description>" & myPlacemark.description & "</description>" & Chr(13) & Chr(10)
                End If

                a += "<styleUrl>#" & myPlacemark.styleName & "</styleUrl>" & Chr(13) & Chr(10)
                a += "<Point>" & Chr(13) & Chr(10)
                a += "<altitudeMode>" & myPlacemark.altitudeMode & "</altitudeMode>" & Chr(13) & Chr(10)

                ' KML expects longitude before latitude, so lng is written first, then lat, then
                ' z, each converted through CtString.
                a += " <coordinates>" & CtString(myPlacemark.lng) & "," & CtString(myPlacemark.lat) & "," & CtString(myPlacemark.z) & " </coordinates>" & Chr(13) & Chr(10)
                a += "</Point>" & Chr(13) & Chr(10)
                a += "</Placemark>" & Chr(13) & Chr(10)
                Return a
            End Function
            ''' <summary>
            ''' Emits a Placemark holding a LineString. coordinates is read as consecutive triples,
            ''' one triple per output line, each written in the order it is stored. The list length
            ''' must be a multiple of three, otherwise reading o + 1 or o + 2 goes past the end and
            ''' throws. For example, six values give o = 0 and 3, which is two coordinate lines.
            ''' </summary>
            Public Function writePath(ByVal myPath As Path) As String
                Dim a As String = ""
                a += "<Placemark>" & Chr(13) & Chr(10)
                a += "<name>" & myPath.name & "</name>" & Chr(13) & Chr(10)
                a += "<styleUrl>#" & myPath.styleName & "</styleUrl>" & Chr(13) & Chr(10)
                a += "<LineString>" & Chr(13) & Chr(10)
                a += "<tessellate>" & myPath.tessellate & "</tessellate>" & Chr(13) & Chr(10)
                a += "<altitudeMode>" & myPath.altitudeMode & "</altitudeMode>" & Chr(13) & Chr(10)
                a += "<coordinates>" & Chr(13) & Chr(10)
                For o = 0 To myPath.coordinates.Count - 1 Step 3
                    Dim x As String = CtString(myPath.coordinates(o))
                    Dim y As String = CtString(myPath.coordinates(o + 1))
                    Dim z As String = CtString(myPath.coordinates(o + 2))
                    a += x & "," & y & "," & z & Chr(13) & Chr(10)
                Next
                a += "</coordinates>" & Chr(13) & Chr(10)
                a += "</LineString>" & Chr(13) & Chr(10)

                a += "</Placemark>" & Chr(13) & Chr(10)
                Return a
            End Function
            ''' <summary>
            ''' Writes a Style whose id equals styleName, matching the #styleName written into each
            ''' placemark's styleUrl. iconScale sizes the icon. color and textHeight apply to the
            ''' label, with textHeight used as the label's scale.
            ''' </summary>
            Public Function writePlacemarkStyle(ByVal myPlacemarkstyle As placemarkStyle) As String
                Dim a As String = ""
                a += "<Style id=" & Chr(34) & myPlacemarkstyle.styleName & Chr(34) & ">" & Chr(13) & Chr(10)
                a += "<IconStyle>" & Chr(13) & Chr(10)
                a += "<scale>" & CtString(myPlacemarkstyle.iconScale) & "</scale>" & Chr(13) & Chr(10)
                a += "<Icon>" & Chr(13) & Chr(10)
                a += "<href>" & myPlacemarkstyle.iconPath & "</href>" & Chr(13) & Chr(10)
                a += "</Icon>" & Chr(13) & Chr(10)

                a += "</IconStyle>" & Chr(13) & Chr(10)
                a += "<LabelStyle>" & Chr(13) & Chr(10)
                a += "<color>" & myPlacemarkstyle.color & "</color>" & Chr(13) & Chr(10)
                a += "<scale>" & CtString(myPlacemarkstyle.textHeight) & "</scale>" & Chr(13) & Chr(10)
                a += "</LabelStyle>" & Chr(13) & Chr(10)
                a += "</Style>" & Chr(13) & Chr(10)
                Return a
            End Function
            ''' <summary>
            ''' Writes a Style with only a LineStyle. color is emitted verbatim, so it must already
            ''' be in KML's hex colour form.
            ''' </summary>
            Public Function writePathStyle(ByVal myPathStyle As pathStyle) As String
                Dim a As String = ""
                a += "<Style id=" & Chr(34) & myPathStyle.styleName & Chr(34) & ">" & Chr(13) & Chr(10)
                a += "<LineStyle>" & Chr(13) & Chr(10)
                a += "<color>" & myPathStyle.color & "</color>" & Chr(13) & Chr(10)
                a += "<width>" & CtString(myPathStyle.lineWidth) & "</width>" & Chr(13) & Chr(10)
                a += "</LineStyle>" & Chr(13) & Chr(10)
                a += "</Style>" & Chr(13) & Chr(10)
                Return a
            End Function

            ''' <summary>
            ''' Wraps one folder's contents in a Folder element with an escaped name. It uses the
            ''' same order as Document.save: placemark styles, path styles, placemarks, then paths.
            ''' Folders cannot contain other folders here.
            ''' </summary>
            Public Function writeFolder(ByVal myfolder As folder) As String
                Dim a As String = ""

                Dim i As Integer

                Dim itsMyPlacemarks As New List(Of Placemark)
                Dim itMyPaths As New List(Of Path)
                Dim itMyPlacemarkStyles As New List(Of placemarkStyle)
                Dim itmypathStyles As New List(Of pathStyle)

                ' These getters hand back the folder's own lists, so the New lists created just
                ' above are simply replaced.
                itsMyPlacemarks = myfolder.getMyPlacemarks
                itMyPaths = myfolder.getMyPaths
                itMyPlacemarkStyles = myfolder.getMyPlacemarkStyles
                itmypathStyles = myfolder.getMyPathStyles

                a += "<Folder>" & Chr(13) & Chr(10)
                a += "<name>" & System.Security.SecurityElement.Escape(myfolder.getName) & "</name>" & Chr(13) & Chr(10)
                If itMyPlacemarkStyles.Count > 0 Then
                    For i = 0 To itMyPlacemarkStyles.Count - 1
                        Dim k As New writeKml
                        a += k.writePlacemarkStyle(itMyPlacemarkStyles(i))
                    Next
                End If
                If itmypathStyles.Count > 0 Then
                    For i = 0 To itmypathStyles.Count - 1
                        Dim k As New writeKml
                        a += k.writePathStyle(itmypathStyles(i))
                    Next
                End If
                If itsMyPlacemarks.Count > 0 Then
                    For i = 0 To itsMyPlacemarks.Count - 1
                        Dim k As New writeKml
                        a += k.writePlacemark(itsMyPlacemarks(i))
                    Next
                End If
                If itMyPaths.Count > 0 Then
                    For i = 0 To itMyPaths.Count - 1
                        Dim k As New writeKml
                        a += k.writePath(itMyPaths(i))
                    Next
                End If

                a += "</Folder>" & Chr(13) & Chr(10)

                Return a
            End Function
        End Class
        ''' <summary>
        ''' Groups placemarks, paths and their styles under a name, so Document.save can write them
        ''' as one Folder. The name defaults to an empty string.
        ''' </summary>
        Public Class folder
            Private folderName As String = ""
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of placemarkStyle)
            Private mypathStyles As New List(Of pathStyle)
            ''' <summary>
            ''' Returns the internal list itself rather than a copy, so anything a caller adds to or
            ''' removes from it changes what writeFolder emits.
            ''' </summary>
            Public ReadOnly Property getMyPlacemarks() As List(Of Placemark)
                Get
                    Return myPlacemarks
                End Get
            End Property

            Public ReadOnly Property getMyPaths() As List(Of Path)
                Get
                    Return myPaths
                End Get
            End Property

            Public ReadOnly Property getMyPlacemarkStyles() As List(Of placemarkStyle)
                Get
                    Return myPlacemarkStyles
                End Get
            End Property
            Public ReadOnly Property getMyPathStyles() As List(Of pathStyle)
                Get
                    Return mypathStyles
                End Get
            End Property

            Public ReadOnly Property getName() As String
                Get
                    Return folderName
                End Get
            End Property

            Public Sub setName(ByVal name As String)
                folderName = name
            End Sub

            Public Sub addPlacemark(ByVal myPlacemark As Placemark)
                myPlacemarks.Add(myPlacemark)
            End Sub

            Public Sub addPath(ByVal myPath As Path)
                myPaths.Add(myPath)
            End Sub
            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub

            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                mypathStyles.Add(myPathStyle)
            End Sub
        End Class


        ''' <summary>
        ''' Data for one point placemark. styleName must match the styleName of a placemarkStyle
        ''' added to the same output. altitudeMode is written verbatim into the KML.
        ''' </summary>
        Public Class Placemark
            Public lat As Double
            Public lng As Double
            Public z As Double
            Public styleName As String
            Public name As String
            Public altitudeMode As String
            Public description As String
        End Class
        Public Class Path
            Public name As String
            ''' <summary>
            ''' Flat list of coordinate triples, each triple in KML order (longitude, latitude,
            ''' altitude). It must be assigned before writePath runs.
            ''' </summary>
            Public coordinates As List(Of Double)
            Public tessellate As String
            Public description As String
            Public styleName As String
            Public altitudeMode As String
        End Class
        ''' <summary>
        ''' Style data for point placemarks. iconPath is written as the icon href without escaping,
        ''' and color is written without conversion.
        ''' </summary>
        Public Class placemarkStyle
            Public styleName As String
            Public color As String
            Public iconScale As Double
            Public iconPath As String
            Public textHeight As Double
        End Class
        ''' <summary>
        ''' Style data for paths. lineWidth becomes the LineStyle width after CtString conversion.
        ''' </summary>
        Public Class pathStyle
            Public styleName As String
            Public color As String
            Public lineWidth As Double
        End Class

        Public Class Class_SelectEntitesForKmlExport2

        End Class

        ''' <summary>
        ''' Plain value holder for a multi-line text entity: its insertion point, layer, colour,
        ''' content and height.
        ''' </summary>
        Public Structure myMText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure
        ''' <summary>
        ''' Plain value holder for a single-line text entity, with the same fields as myMText.
        ''' </summary>
        Public Structure myText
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
