Imports System.IO

Partial Public Class GstarCAD2026_x64_250625
    Partial Public Class Class_CadCommands_GstarCAD

        Private Function rgbKMLcolor(ByVal layerName As String, ByVal mycolor As String) As String
            ' The starting value only survives if neither Select assigns, which cannot happen here
            ' because each Case Else copies the input.
            Dim returncolor As String = "7"
            Dim decColor As Int32

            Select Case mycolor
                Case "gcByLayer"
                    ' The layer's color string can be a name or a number, so it goes through the
                    ' same name table as a direct color.
                    Dim lColor As String = findMylayerColor(layerName)
                    Select Case lColor
                        Case "acByBlock"
                            returncolor = 7
                        Case "acRed"
                            returncolor = 1
                        Case "acYellow"
                            returncolor = 2
                        Case "gcGreen"
                            returncolor = 3
                        Case "gcCyan"
                            returncolor = 4
                        Case "gcBlue"
                            returncolor = 5
                        Case "acMagenta"
                            returncolor = 6
                        Case "acWhite"
                            returncolor = 7
                        Case Else
                            ' A numeric layer color such as "42" is passed on unchanged and
                            ' converted below.
                            returncolor = lColor
                    End Select

                Case "acByBlock"
                    returncolor = 7
                Case "acRed"
                    returncolor = 1
                Case "acYellow"
                    returncolor = 2
                Case "gcGreen"
                    returncolor = 3
                Case "gcCyan"
                    returncolor = 4
                Case "gcBlue"
                    returncolor = 5
                Case "acMagenta"
                    returncolor = 6
                Case "acWhite"
                    returncolor = 7
                Case Else
                    returncolor = mycolor
            End Select

            Try
                decColor = Math.Abs(CInt(returncolor))
            Catch ex As Exception
                decColor = 0
            End Try
            If decColor > 255 Then decColor = 0
            Dim Allcolors() As String = My.Resources.hexcolors.Split(vbCrLf)
            Return Allcolors(decColor)

        End Function

        ''' <summary>
        ''' Formats a number for KML output. In a culture whose separator is ",", 12.5 first becomes
        ''' "12,5" and is then rewritten to "12.5".
        ''' </summary>
        Private Shared Function CtString(ByVal myNumber As Double) As String
            Dim decimalSeperator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If decimalSeperator = "." Then
                Return myNumber.ToString
            Else
                Return myNumber.ToString.Replace(decimalSeperator, ".")
            End If
        End Function

        ''' <summary>
        ''' Holds one layer's settings as read from the drawing, with its color as either a name or
        ''' a numeric string.
        ''' </summary>
        Public Class mylayer
            Public LayerColor As String
            Public LayerName As String
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
            Private myRGBcolor As String
            Private returnColor As String

            ''' <summary>
            ''' Same lookup as the outer rgbKMLcolor, but without a Try, so a LayerColor that is
            ''' neither a listed name nor a number makes CInt throw InvalidCastException. The result
            ''' is also kept in myRGBcolor.
            ''' </summary>
            ReadOnly Property rgbKMLcolor() As String
                Get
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
                    Dim decColor As Int32 = Math.Abs(CInt(returnColor))
                    If decColor > 255 Then decColor = 0
                    Dim Allcolors() As String = My.Resources.hexcolors.Split(vbCrLf)
                    myRGBcolor = Allcolors(decColor)
                    Return myRGBcolor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Lightweight polyline data; Coordinates is a flat array whose layout is set by the code
        ''' that fills it.
        ''' </summary>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates() As Double

            ''' <summary>
            ''' Returns a new list copied element by element, so changes to the list do not touch
            ''' Coordinates. An empty array gives an empty list; a Coordinates that was never
            ''' assigned makes UBound throw.
            ''' </summary>
            ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myVertices As New List(Of Double)
                    For i As Integer = 0 To UBound(Coordinates)
                        myVertices.Add(Coordinates(i))
                    Next
                    Return myVertices
                End Get
            End Property
        End Class

        ''' <summary>
        ''' A single point with a color that is mapped to a hexcolors line in the same way as a
        ''' layer color.
        ''' </summary>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Private myRGBcolor As String
            Private returncolor As String
            ''' <summary>
            ''' As in mylayer, a value that is not a listed name must be a number, or CInt throws.
            ''' </summary>
            ReadOnly Property rgbKMLcolor() As String
                Get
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
                        Case "acByLayer"
                        Case Else
                            returncolor = Color
                    End Select
                    Dim decColor As Int32 = Math.Abs(CInt(returncolor))
                    If decColor > 255 Then decColor = 0
                    Dim Allcolors() As String = My.Resources.hexcolors.Split(vbCrLf)
                    myRGBcolor = Allcolors(decColor)
                    Return myRGBcolor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' A two-point line; its color is resolved exactly like myPoint's.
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
            ReadOnly Property rgbKMLcolor() As String
                Get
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
                    Dim decColor As Int32 = Math.Abs(CInt(returncolor))
                    If decColor > 255 Then decColor = 0
                    Dim Allcolors() As String = My.Resources.hexcolors.Split(vbCrLf)
                    myRGBcolor = Allcolors(decColor)
                    Return myRGBcolor
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Same copy-out pattern as mylwPoliline, without an elevation field.
        ''' </summary>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double

            ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myVertices As New List(Of Double)
                    For i As Integer = 0 To UBound(Coordinates)
                        myVertices.Add(Coordinates(i))
                    Next
                    Return myVertices
                End Get
            End Property
        End Class

        ''' <summary>
        ''' A circle that is exported as a closed ring of points rather than as a true arc.
        ''' </summary>
        Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String


            ''' <summary>
            ''' Splits a full turn into CircleVertices equal steps and emits one x, y, z triple per
            ''' step, then repeats the angle-0 point, so the list holds (CircleVertices + 1) * 3
            ''' values and the ring ends where it started. Every point takes the circle's z.
            ''' </summary>
            ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myVertices As New List(Of Double)
                    ' With CircleVertices = 4 the step is π/2, giving angles 0, π/2, π and 3π/2
                    ' before the closing point.
                    Dim CircleV As Double = Math.PI * 2 / CircleVertices
                    Dim angle As Double
                    Dim result1 As Double
                    Dim result2 As Double

                    For i As Integer = 0 To CircleVertices - 1
                        angle = CircleV * i
                        A_themeliodes(x, y, Radius, angle, result1, result2)
                        myVertices.Add(result1)
                        myVertices.Add(result2)
                        myVertices.Add(z)
                    Next

                    ' Appending the first point again closes the ring, since KML LineString
                    ' coordinates do not close themselves.
                    A_themeliodes(x, y, Radius, 0.0, result1, result2)
                    myVertices.Add(result1)
                    myVertices.Add(result2)
                    myVertices.Add(z)

                    Return myVertices
                End Get
            End Property

            ''' <summary>
            ''' Uses Sin for x and Cos for y, so angle 0 points along +y and angles grow clockwise.
            ''' For centre (10, 20) and radius 5, angle 0 gives (10, 25) and π/2 gives (15, 20).
            ''' </summary>
            Private Sub A_themeliodes(ByVal x1 As Double, ByVal y1 As Double, ByVal radius As Double, ByVal gonia As Double, ByRef x2 As Double, ByRef y2 As Double)
                x2 = x1 + radius * Math.Sin(gonia)
                y2 = y1 + radius * Math.Cos(gonia)
            End Sub

        End Class

        ''' <summary>
        ''' A four-corner face stored as separate coordinate fields.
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
            ''' <summary>
            ''' Corners come out in order 1 to 4 as flat x, y, z triples, the same layout writePath
            ''' reads, giving 12 values.
            ''' </summary>
            ReadOnly Property Vertices() As List(Of Double)
                Get
                    Return New List(Of Double) From {x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4}
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Collects everything for one KML file and writes it in a fixed order. The adders only
        ''' append, so duplicates are kept and written once per add.
        ''' </summary>
        Public Class Document
            ''' <summary>
            ''' Path of the output file, set through name; save uses it both as the file to create
            ''' and, reduced to the file name, as the document title.
            ''' </summary>
            Private documentName As String
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of placemarkStyle)
            Private mypathStyles As New List(Of pathStyle)
            Private myFolders As New List(Of folder)

            ''' <summary>
            ''' Must be called before save; the same string is the path the file is written to.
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

            Public Sub save()
                ' False overwrites any existing file at documentName instead of appending to it.
                Using sr As New StreamWriter(documentName, False)
                sr.AutoFlush = True
                sr.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                sr.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"">")
                sr.WriteLine("<Document>")
                ' Only the file name part is shown as the title, with XML special characters
                ' escaped so a name like "a&b.kml" stays well-formed.
                sr.WriteLine("<name>" & System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(documentName)) & "</name>")
                sr.WriteLine("<ScreenOverlay>")
                sr.WriteLine("<name>ΕΓΣΑ2KML</name>")
                sr.WriteLine("<description></description>")
                sr.WriteLine("<Icon>")
                sr.WriteLine("<href>http://www.lorlefen.gr/egsa2kml/lg.png</href>")
                sr.WriteLine("</Icon>")
                sr.WriteLine("<overlayXY x=""0"" y=""1"" xuntis=""fraction"" yunits=""fraction""/>")
                sr.WriteLine("<screenXY x=""0"" y=""1"" xuntis=""fraction"" yunits=""fraction""/>")
                sr.WriteLine("<rotation>0</rotation>")
                sr.WriteLine("<size x=""-1"" y=""-1"" xuntis=""fraction"" yunits=""fraction""/>")
                sr.WriteLine("</ScreenOverlay>")

                ' Styles are written before placemarks and paths, so the "#styleName" references
                ' that follow point to styles already declared in the file.
                Dim i As Int32
                If myPlacemarkStyles.Count > 0 Then
                    For i = 0 To myPlacemarkStyles.Count - 1
                        Dim myKml As New writeKml
                        sr.Write(myKml.writePlacemarkStyle(myPlacemarkStyles.Item(i)))
                    Next
                End If
                For Each ps As pathStyle In mypathStyles
                    sr.Write(New writeKml().writePathStyle(ps))
                Next

                If myPlacemarks.Count > 0 Then
                    For i = 0 To myPlacemarks.Count - 1
                        Dim myKml As New writeKml
                        sr.Write(myKml.writePlacemark(myPlacemarks.Item(i)))
                    Next
                End If
                For Each p As Path In myPaths
                    sr.Write(New writeKml().writePath(p))
                Next


                ' Folders come last, after every top-level placemark and path.
                If myFolders.Count > 0 Then
                    For Each x As folder In myFolders
                        Dim myKml As New writeKml
                        sr.Write(myKml.writeFolder(x))
                    Next
                End If

                ' The closing tags finish the KML root; without them the file is not valid XML.
                sr.WriteLine("</Document>")

                sr.WriteLine("</kml>")
                sr.Close()
                sr.Dispose()
                End Using
            End Sub
        End Class

        Partial Private Class writeKml
            ''' <summary>
            ''' Builds one Point placemark as text, with coordinates in KML order: longitude,
            ''' latitude, then z.
            ''' </summary>
            Public Function writePlacemark(ByVal myPlacemark As Placemark) As String
                Dim returnString As String = ""
                returnString = returnString & "<Placemark>" & vbCrLf
                returnString = returnString & "<name>" & myPlacemark.name & "</name>" & vbCrLf
                ' An empty description skips the element; VB treats a Nothing string as equal to
                ' "", so Nothing is skipped too.
                If Not myPlacemark.description = "" Then
                    returnString = returnString & "<description>" & myPlacemark.description & "</description>" & vbCrLf
                End If
                ' The "#" prefix makes this a reference to a Style whose id is styleName within
                ' the same file.
                returnString = returnString & "<styleUrl>#" & myPlacemark.styleName & "</styleUrl>" & vbCrLf
                returnString = returnString & "<Point>" & vbCrLf
                returnString = returnString & "<altitudeMode>" & myPlacemark.altitudeMode & "</altitudeMode>" & vbCrLf
                returnString = returnString & " <coordinates>" & CtString(myPlacemark.lng) & "," & CtString(myPlacemark.lat) & "," & CtString(myPlacemark.z) & " </coordinates>" & vbCrLf
                returnString = returnString & "</Point>" & vbCrLf
                returnString = returnString & "</Placemark>" & vbCrLf
                Return returnString
            End Function

            ''' <summary>
            ''' Writes a path as a LineString placemark, one "lng,lat,z" line per vertex.
            ''' </summary>
            Public Function writePath(ByVal myPath As Path) As String
                Dim returnString As String = ""
                returnString = returnString & "<Placemark>" & vbCrLf
                returnString = returnString & "<name>" & myPath.name & "</name>" & vbCrLf
                returnString = returnString & "<styleUrl>#" & myPath.styleName & "</styleUrl>" & vbCrLf
                returnString = returnString & "<LineString>" & vbCrLf
                returnString = returnString & "<tessellate>" & myPath.tessellate & "</tessellate>" & vbCrLf
                returnString = returnString & "<altitudeMode>" & myPath.altitudeMode & "</altitudeMode>" & vbCrLf
                returnString = returnString & "<coordinates>" & vbCrLf
                ' coordinates is read as flat triples, so its count must be a multiple of 3 or i +
                ' 1 or i + 2 goes out of range. For example, {23.7, 37.9, 0, 23.8, 38.0, 0} gives
                ' two coordinate lines.
                For i As Integer = 0 To myPath.coordinates.Count - 1 Step 3
                    Dim lng As String = CtString(myPath.coordinates(i))
                    Dim lat As String = CtString(myPath.coordinates(i + 1))
                    Dim z As String = CtString(myPath.coordinates(i + 2))
                    returnString = returnString & lng & "," & lat & "," & z & vbCrLf
                Next
                returnString = returnString & "</coordinates>" & vbCrLf
                returnString = returnString & "</LineString>" & vbCrLf
                returnString = returnString & "</Placemark>" & vbCrLf
                Return returnString
            End Function

            ''' <summary>
            ''' Writes a Style whose id is what placemarks name in their styleUrl. The icon scale
            ''' goes to IconStyle, while color and textHeight go to LabelStyle, so they affect the
            ''' label, not the icon.
            ''' </summary>
            Public Function writePlacemarkStyle(ByVal myPlacemarkstyle As placemarkStyle) As String
                Dim returnString As String = ""
                returnString = returnString & "<Style id=""" & myPlacemarkstyle.styleName & """>" & vbCrLf
                returnString = returnString & "<IconStyle>" & vbCrLf
                ' Scales go through CtString so that a value like 1.5 is written with a "." in any
                ' culture.
                returnString = returnString & "<scale>" & CtString(myPlacemarkstyle.iconScale) & "</scale>" & vbCrLf
                returnString = returnString & "<Icon>" & vbCrLf
                returnString = returnString & "<href>" & myPlacemarkstyle.iconPath & "</href>" & vbCrLf
                returnString = returnString & "</Icon>" & vbCrLf
                returnString = returnString & "</IconStyle>" & vbCrLf
                returnString = returnString & "<LabelStyle>" & vbCrLf
                returnString = returnString & "<color>" & myPlacemarkstyle.color & "</color>" & vbCrLf
                returnString = returnString & "<scale>" & CtString(myPlacemarkstyle.textHeight) & "</scale>" & vbCrLf
                returnString = returnString & "</LabelStyle>" & vbCrLf
                returnString = returnString & "</Style>" & vbCrLf
                Return returnString
            End Function
        End Class
    End Class

End Class
