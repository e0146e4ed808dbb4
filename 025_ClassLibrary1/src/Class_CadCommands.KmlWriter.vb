' Writes KML files from collected map data. The Document's save streams an XML header and a
' document shell to the file, then hands each placemark style, path style, placemark, path and
' folder to a KmlWriter, which turns one item into a KML fragment string. The Document supplies
' the output name and the lists through private read-only properties. A folder bundles its own
' styles, placemarks and paths, and folderToKml writes it as one Folder element using the same
' per-item methods. Placemark, Path, placemarkStyle and pathStyle are plain field holders that
' callers fill before save runs.
Partial Public Class acad2009_x32_300

    Partial Public Class Class_CadCommands

        Partial Public Class Document

            ''' <summary>
            ''' Path of the output file: save overwrites this file, and its bare file name becomes
            ''' the document's name element.
            ''' </summary>
            Private ReadOnly Property kmlFileName As String
                Get
                    Return xmlName
                End Get
            End Property
            Private ReadOnly Property myPlacemarks As List(Of Placemark)
                Get
                    Return Placemarks
                End Get
            End Property
            Private ReadOnly Property myPlacemarkStyles As List(Of placemarkStyle)
                Get
                    Return PlacemarkStyles
                End Get
            End Property
            Private ReadOnly Property myFolders As List(Of folder)
                Get
                    Return Folders
                End Get
            End Property

            ''' <summary>
            ''' All the lists must be assigned before save is called, because an unassigned list
            ''' throws at its Count check. An empty list only leaves its section out, and the file
            ''' is still well-formed.
            ''' </summary>
            Public Sub save()

                Dim kml As System.IO.StreamWriter

                ' The writer is opened before Try, so Finally only runs once a writer exists.
                ' False overwrites any existing file instead of appending, and the default
                ' StreamWriter encoding is UTF-8, which matches the declaration written below.
                kml = New System.IO.StreamWriter(kmlFileName, False)
                Try

                ' Each Write is flushed at once, so if an item throws partway through, the lines
                ' written so far are already in the file when Finally closes it.
                kml.AutoFlush = True

                kml.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>")
                kml.WriteLine("<kml xmlns=" & Chr(34) & "http://earth.google.com/kml/2.2" & Chr(34) & ">")
                kml.WriteLine("<Document>")
                ' Escape replaces characters such as & and < with entities, so a file name like
                ' a&b.kml still gives well-formed XML.
                kml.WriteLine("<name>" & System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(kmlFileName)) & "</name>")
                kml.WriteLine("<open>0</open>")
                kml.WriteLine("<LookAt>")
                kml.WriteLine("</LookAt>")
                kml.WriteLine("<Camera>")
                kml.WriteLine("</Camera>")
                kml.WriteLine("<Metadata>")
                kml.WriteLine("</Metadata>")
                kml.WriteLine("<Region>")
                kml.WriteLine("</Region>")
                kml.WriteLine("<ScreenOverlay>")
                kml.WriteLine("</ScreenOverlay>")

                ' Styles are written before the placemarks and paths that name them, so each
                ' styleUrl refers to a Style defined earlier in the Document.
                If myPlacemarkStyles.Count > 0 Then

                    Dim x As Integer

                    For x = 0 To myPlacemarkStyles.Count - 1

                        Dim myStyle As Class_CadCommands.KmlWriter = New KmlWriter

                        kml.Write(myStyle.placemarkStyleToKml(myPlacemarkStyles(x)))

                    Next

                End If
                ' PathStyles and Paths are iterated directly with For Each. An empty list writes
                ' nothing, and an unassigned one throws like the others.
                For Each ps As Class_CadCommands.pathStyle In PathStyles
                    kml.Write(New KmlWriter().pathStyleToKml(ps))
                Next

                If myPlacemarks.Count > 0 Then

                    Dim x As Integer

                    For x = 0 To myPlacemarks.Count - 1

                        Dim myStyle As Class_CadCommands.KmlWriter = New KmlWriter

                        kml.Write(myStyle.placemarkToKml(myPlacemarks(x)))

                    Next

                End If
                For Each p As Class_CadCommands.Path In Paths
                    kml.Write(New KmlWriter().pathToKml(p))
                Next

                ' Folders come last, each as a self-contained Folder element carrying its own
                ' styles and items.
                If myFolders.Count > 0 Then

                    For Each mf As Class_CadCommands.folder In myFolders

                        Dim mwf As Class_CadCommands.KmlWriter = New Class_CadCommands.KmlWriter

                        kml.Write(mwf.folderToKml(mf))

                    Next

                End If


                ' The closing tags are reached only if every item above was serialized. An
                ' exception skips them and leaves a truncated file.
                kml.WriteLine("</Document>")
                kml.WriteLine("</kml>")


                Finally
                ' Close flushes and releases the file handle, and calling Dispose after it has no
                ' further effect.
                kml.Close()
                kml.Dispose()
                End Try


            End Sub


        End Class

        ''' <summary>
        ''' This serializer keeps no state. Each method turns one object into a KML fragment string
        ''' with no line breaks, built by concatenation, and save and folderToKml create a fresh
        ''' instance per item.
        ''' </summary>
        Private Class KmlWriter

            Public Sub New()

            End Sub

            ''' <summary>
            ''' Builds a Point placemark. name, description and styleName are inserted verbatim, so
            ''' they must already be valid XML text.
            ''' </summary>
            Public Function placemarkToKml(ByVal e As Class_CadCommands.Placemark) As String

                Dim s As String

                s = ""

                s = s & "<Placemark>"
                s = s & "<name>" & e.name & "</name>"

                ' In VB a Nothing string compares equal to "", so both an empty and an unassigned
                ' description leave the element out.
                If e.description <> "" Then s = s & "<description>" & e.description & "</description>"

                s = s & "<styleUrl>" & e.styleName & "</styleUrl>"

                s = s & "<Point>"

                s = s & "<altitudeMode>" & e.altitudeMode & "</altitudeMode>"

                ' KML orders coordinates as longitude, latitude, altitude, so lng comes first. For
                ' example, lng 7.5, lat 51.2 and z 0 give their three formatDecimal results joined
                ' as lng,lat,z.
                s = s & "<coordinates>" & Class_CadCommands.formatDecimal(e.lng) & "," & Class_CadCommands.formatDecimal(e.lat) & _
                    "," & Class_CadCommands.formatDecimal(e.z) & "</coordinates>"

                s = s & "</Point>"
                s = s & "</Placemark>"

                Return s

            End Function

            Public Function pathToKml(ByVal e As Class_CadCommands.Path) As String

                Dim s As String

                s = ""
                s = s & "<Placemark>"
                s = s & "<name>" & e.name & "</name>"
                s = s & "<styleUrl>" & e.styleName & "</styleUrl>"
                s = s & "<LineString>"
                ' tessellate is written as the string it holds, so it must already be a value KML
                ' accepts, such as 1 or 0.
                s = s & "<tessellate>" & e.tessellate & "</tessellate>"
                s = s & "<altitudeMode>" & e.altitudeMode & "</altitudeMode>"
                s = s & "<coordinates>"

                Dim x As Integer

                ' coordinates is a flat list of lng, lat, z triples, so the loop steps by 3. For
                ' example, six values give x = 0 and 3, writing two tuples that are each followed
                ' by a space. A count not divisible by 3 makes x + 1 or x + 2 run past the end and
                ' throw.
                For x = 0 To e.coordinates.Count - 1 Step 3

                    Dim lng As String = Class_CadCommands.formatDecimal(e.coordinates(x))
                    Dim lat As String = Class_CadCommands.formatDecimal(e.coordinates(x + 1))
                    Dim z As String = Class_CadCommands.formatDecimal(e.coordinates(x + 2))

                    s = s & lng & "," & lat & "," & z & " "

                Next

                s = s & "</coordinates>"
                s = s & "</LineString>"
                s = s & "</Placemark>"

                Return s

            End Function


            ''' <summary>
            ''' The Style id is the styleName that placemarks carry in their styleUrl. iconScale
            ''' sizes the icon, and textHeight is written as the LabelStyle scale.
            ''' </summary>
            Public Function placemarkStyleToKml(ByVal e As Class_CadCommands.placemarkStyle) As String

                Dim s As String

                s = ""

                s = s & "<Style id=" & Chr(34) & e.styleName & Chr(34) & ">"
                s = s & "<IconStyle>"
                s = s & "<scale>" & Class_CadCommands.formatDecimal(e.iconScale) & "</scale>"
                s = s & "<Icon>"
                s = s & "<href>" & e.iconPath & "</href>"

                s = s & "</Icon>"
                s = s & "</IconStyle>"

                s = s & "<LabelStyle>"
                ' color appears only inside LabelStyle, so it applies to the label text, not to
                ' the icon.
                s = s & "<color>" & e.color & "</color>"
                s = s & "<scale>" & Class_CadCommands.formatDecimal(e.textHeight) & "</scale>"
                s = s & "</LabelStyle>"
                s = s & "</Style>"

                Return s

            End Function

            ''' <summary>
            ''' Produces a Style holding only a LineStyle, which paths reference through their
            ''' styleName.
            ''' </summary>
            Public Function pathStyleToKml(ByVal e As Class_CadCommands.pathStyle) As String

                Dim s As String = ""

                s = s & "<Style id=" & Chr(34) & e.styleName & Chr(34) & ">"
                s = s & "<LineStyle>"
                s = s & "<color>" & e.color & "</color>"
                s = s & "<width>" & Class_CadCommands.formatDecimal(e.lineWidth) & "</width>"
                s = s & "</LineStyle>"
                s = s & "</Style>"

                Return s

            End Function

            ''' <summary>
            ''' Writes one Folder: the name is escaped, then placemark styles, path styles,
            ''' placemarks and paths follow in that order through the per-item methods. A folder
            ''' holds no child folders, so the output is one level deep.
            ''' </summary>
            Public Function folderToKml(ByVal e As Class_CadCommands.folder) As String

                Dim s As String = ""
                Dim myPlacemarks As New List(Of Placemark)
                Dim myPaths As New List(Of Path)
                Dim myPlacemarkStyles As New List(Of Class_CadCommands.placemarkStyle)
                Dim myPathStyles As New List(Of Class_CadCommands.pathStyle)

                ' The getters return the folder's own lists rather than copies, so these locals
                ' refer to the same lists the add methods fill.
                myPlacemarks = e.getMyPlacemarks
                myPaths = e.getMyPaths
                myPlacemarkStyles = e.getMyPlacemarkStyles
                myPathStyles = e.getMyPathStyles

                s = s & "<Folder>"
                s = s & "<name>" & System.Security.SecurityElement.Escape(e.getName) & "</name>"

                ' Styles again precede the items that use them, so the folder's styleUrl
                ' references resolve to Styles written just before.
                If myPlacemarkStyles.Count > 0 Then

                    Dim x As Integer

                    For x = 0 To myPlacemarkStyles.Count - 1

                        Dim myStyle As Class_CadCommands.KmlWriter = New KmlWriter

                        s = s & myStyle.placemarkStyleToKml(myPlacemarkStyles(x))

                    Next

                End If

                If myPathStyles.Count > 0 Then

                    Dim x As Integer

                    For x = 0 To myPathStyles.Count - 1

                        Dim myStyle As Class_CadCommands.KmlWriter = New KmlWriter

                        s = s & myStyle.pathStyleToKml(myPathStyles(x))

                    Next

                End If

                If myPlacemarks.Count > 0 Then

                    Dim x As Integer

                    For x = 0 To myPlacemarks.Count - 1

                        Dim myStyle As Class_CadCommands.KmlWriter = New KmlWriter

                        s = s & myStyle.placemarkToKml(myPlacemarks(x))

                    Next

                End If

                If myPaths.Count > 0 Then

                    Dim x As Integer

                    For x = 0 To myPaths.Count - 1

                        Dim myStyle As Class_CadCommands.KmlWriter = New KmlWriter

                        s = s & myStyle.pathToKml(myPaths(x))

                    Next

                End If

                s = s & "</Folder>"

                Return s

            End Function

        End Class

        ''' <summary>
        ''' Groups items for one KML Folder. Callers fill it with setName and the add methods before
        ''' save, and an unnamed folder writes an empty name element.
        ''' </summary>
        Public Class folder

            Private mfdrName As String = ""

            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of Class_CadCommands.placemarkStyle)
            Private myPathStyles As New List(Of Class_CadCommands.pathStyle)

            ''' <summary>
            ''' Returns the internal list itself, so callers can also add or remove items through
            ''' it.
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
            Public ReadOnly Property getMyPlacemarkStyles() As List(Of Class_CadCommands.placemarkStyle)
                Get
                    Return myPlacemarkStyles
                End Get
            End Property

            Public ReadOnly Property getMyPathStyles() As List(Of Class_CadCommands.pathStyle)
                Get
                    Return myPathStyles
                End Get
            End Property

            Public ReadOnly Property getName() As String
                Get
                    Return mfdrName
                End Get
            End Property

            Public Sub setName(ByVal name As String)
                mfdrName = name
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

            Public Sub addPathStyle(ByVal myPathStyle As Class_CadCommands.pathStyle)
                myPathStyles.Add(myPathStyle)
            End Sub

        End Class

        ''' <summary>
        ''' A single point location. lat, lng and z pass through formatDecimal, while altitudeMode
        ''' is copied verbatim into the Point.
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

        ''' <summary>
        ''' A polyline placemark. coordinates must be assigned and hold a multiple of three values
        ''' in lng, lat, z order.
        ''' </summary>
        Public Class Path

            Public name As String
            Public coordinates As List(Of Double)
            Public tessellate As String
            Public description As String
            Public styleName As String
            Public altitudeMode As String

        End Class

        ''' <summary>
        ''' Style data for point placemarks. styleName must match the styleName of the placemarks
        ''' that use it.
        ''' </summary>
        Public Class placemarkStyle

            Public styleName As String
            Public color As String
            Public iconScale As Double
            Public iconPath As String
            Public textHeight As Double

        End Class

        ''' <summary>
        ''' Style data for paths. lineWidth becomes the LineStyle width, and color is written as
        ''' given.
        ''' </summary>
        Public Class pathStyle

            Public styleName As String
            Public color As String
            Public lineWidth As Double

        End Class

        Public Class Class_SelectEntitesForKmlExport2

        End Class

    End Class

End Class
