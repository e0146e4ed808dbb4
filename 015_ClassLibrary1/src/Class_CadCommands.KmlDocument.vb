' Writes a KML document to disk from in-memory lists of placemarks, paths, their styles and
' folders. Document.save opens the target file and writes a fixed header with built-in down-arrow
' icon styles. It then hands each style, placemark, path and folder to KmlBuilder, whose methods
' return XML fragments as strings that save writes in turn. folderToKml reuses the same builder
' methods on a folder's own lists, so folder content has the same shape as the top level.
' Placemark, Path, placemarkStyle and pathStyle are plain field holders, and folder gathers them
' through its add methods.
Partial Public Class acad2021_x64_300

    Partial Public Class Class_CadCommands

        Partial Public Class Document

            ''' <summary>
            ''' Path of the output file, taken from docName. save both opens it and uses its bare
            ''' file name as the document's name element.
            ''' </summary>
            Private ReadOnly Property mapFile As String
                Get
                    Return docName
                End Get
            End Property
            Private ReadOnly Property allPlacemarks As List(Of Placemark)
                Get
                    Return PlacemarkList
                End Get
            End Property
            Private ReadOnly Property allPlacemarksStyles As List(Of placemarkStyle)
                Get
                    Return PlacemarkStyleList
                End Get
            End Property
            Private ReadOnly Property allFolders As List(Of folder)
                Get
                    Return folderList
                End Get
            End Property

            ''' <summary>
            ''' Rebuilds the whole file on every call. Document-level styles are written first, then
            ''' placemarks, paths and folders, so each Style id appears before the features whose
            ''' styleUrl refers to it.
            ''' </summary>
            Public Sub save()

                ' The False argument truncates an existing file instead of appending, so each save
                ' replaces the previous content.
                Dim file As New System.IO.StreamWriter(mapFile, False)
                Try
                ' Every WriteLine and Write reaches the file immediately rather than waiting for
                ' Close.
                file.AutoFlush = True
                file.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                file.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"">")
                file.WriteLine("<Document>")
                ' GetFileName drops the directory part, and Escape turns characters such as < and
                ' & into XML entities so the name cannot break the markup.
                file.WriteLine("<name>" & System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(mapFile)) & "</name>")
                file.WriteLine("<description/>")
                ' These down-arrow styles are written on every save, even when all lists are
                ' empty, so a styleUrl of #msn_downArrowIcon always resolves.
                file.WriteLine("<Style id=""downArrowIcon"">")
                file.WriteLine("<IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/arrow-down.png</href></Icon></IconStyle>")
                file.WriteLine("</Style>")
                ' The StyleMap switches between the sn_ style in normal display and the sh_ style
                ' when highlighted. The highlight variant scales the icon to 1.2.
                file.WriteLine("<StyleMap id=""msn_downArrowIcon"">")
                file.WriteLine("<Pair><key>normal</key><styleUrl>#sn_downArrowIcon</styleUrl></Pair>")
                file.WriteLine("<Pair><key>highlight</key><styleUrl>#sh_downArrowIcon</styleUrl></Pair>")
                file.WriteLine("</StyleMap>")
                file.WriteLine("<Style id=""sh_downArrowIcon"">")
                file.WriteLine("<IconStyle><scale>1.2</scale><Icon><href>http://maps.google.com/mapfiles/kml/shapes/arrow-down.png</href></Icon></IconStyle></Style>")
                file.WriteLine("<Style id=""sn_downArrowIcon""><IconStyle><Icon><href>http://maps.google.com/mapfiles/kml/shapes/arrow-down.png</href></Icon></IconStyle></Style>")
                If allPlacemarksStyles.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To allPlacemarksStyles.Count - 1
                        Dim p As New KmlBuilder
                        file.Write(p.placemarkStyleToKml(allPlacemarksStyles(i)))
                    Next
                End If
                ' PathStyleList is read directly, since it has no property wrapper like the other
                ' lists.
                For Each ps As pathStyle In PathStyleList
                    file.Write(New KmlBuilder().pathStyleToKml(ps))
                Next
                If allPlacemarks.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To allPlacemarks.Count - 1
                        Dim p As New KmlBuilder
                        file.Write(p.placemarkToKml(allPlacemarks(i)))
                    Next
                End If
                For Each pth As Path In PathList
                    file.Write(New KmlBuilder().pathToKml(pth))
                Next
                ' Each folder becomes one Folder element placed after all top-level placemarks and
                ' paths.
                If allFolders.Count > 0 Then
                    For Each f As folder In allFolders
                        Dim fold As New KmlBuilder
                        file.Write(fold.folderToKml(f))
                    Next
                End If

                file.WriteLine("</Document>")
                file.WriteLine("</kml>")

                Finally
                file.Close()
                file.Dispose()
                End Try

            End Sub

        End Class

        ''' <summary>
        ''' Holds no fields. Each method only builds and returns a string, so creating a new
        ''' instance per call, as the callers do, gives the same output as reusing one.
        ''' </summary>
        Private Class KmlBuilder

            ''' <summary>
            ''' Produces one Point Placemark. Name and description are XML-escaped, while styleName
            ''' and altitudeMode are inserted as they are.
            ''' </summary>
            Public Function placemarkToKml(ByVal e As Placemark) As String

                Dim kmlPlacemark As String = ""
                kmlPlacemark += "<Placemark>"
                kmlPlacemark += "<name>" & System.Security.SecurityElement.Escape(e.name) & "</name>"
                ' In VB a Nothing string compares equal to "", so a description that is Nothing is
                ' also left out.
                If Not e.description = "" Then
                    kmlPlacemark += "<description>" & System.Security.SecurityElement.Escape(e.description) & "</description>"
                End If
                ' The text after # must equal the id of a Style written elsewhere in the file for
                ' the style to apply.
                kmlPlacemark += "<styleUrl>#" & e.styleName & "</styleUrl>"
                kmlPlacemark += "<ExtendedData>"
                ' altitudeMode travels as an ExtendedData value, not as a KML altitudeMode
                ' element.
                kmlPlacemark += "<Data name=""altitudeMode""><value>" & e.altitudeMode & "</value></Data>"
                ' Longitude comes before latitude. For example, lng=16.4, lat=48.2 and z=0 come
                ' out in the order 16.4, 48.2, 0, each formatted by dotDecimal.
                kmlPlacemark += "</ExtendedData><Point><coordinates>" & dotDecimal(e.lng) & "," & dotDecimal(e.lat) & "," & dotDecimal(e.z) & "</coordinates>"
                kmlPlacemark += "</Point>"
                kmlPlacemark += "</Placemark>"
                Return kmlPlacemark

            End Function

            ''' <summary>
            ''' Produces a LineString Placemark from a flat coordinate list. The name is written
            ''' without escaping, unlike placemarkToKml.
            ''' </summary>
            Public Function pathToKml(ByVal e As Path) As String

                Dim kmlPath As String = ""
                kmlPath += "<Placemark>"
                kmlPath += "<name>" & e.name & "</name>"
                kmlPath += "<styleUrl>#" & e.styleName & "</styleUrl>"
                kmlPath += "<ExtendedData>"
                ' tessellate and altitudeMode are both stored as ExtendedData strings.
                kmlPath += "<Data name=""tessellate""><value>" & e.tessellate & "</value></Data>"
                kmlPath += "<Data name=""altitudeMode""><value>" & e.altitudeMode & "</value></Data>"
                kmlPath += "</ExtendedData><LineString><coordinates>"

                Dim n As Integer
                ' coordinates holds x,y,z triples one after another. Six values give n=0 and n=3,
                ' producing "x0,y0,z0 x1,y1,z1 " with a trailing space. If Count is not a multiple
                ' of 3, Item(n+1) or Item(n+2) runs past the end and throws
                ' ArgumentOutOfRangeException. If coordinates is Nothing, Count throws
                ' NullReferenceException.
                For n = 0 To e.coordinates.Count - 1 Step 3

                    Dim posX As String = dotDecimal(e.coordinates.Item(n))
                    Dim posY As String = dotDecimal(e.coordinates.Item(n + 1))
                    Dim posZ As String = dotDecimal(e.coordinates.Item(n + 2))

                    kmlPath += posX & "," & posY & "," & posZ & " "
                Next
                kmlPath += "</coordinates>"
                kmlPath += "</LineString>"
                kmlPath += "</Placemark>"
                Return kmlPath

            End Function

            ''' <summary>
            ''' The icon's scale comes from iconScale. The label uses color and takes textHeight as
            ''' its scale, so textHeight acts as a size factor rather than a unit height.
            ''' </summary>
            Public Function placemarkStyleToKml(ByVal e As placemarkStyle) As String
                Dim kmlPlacemarkStyle As String = ""
                kmlPlacemarkStyle += "<Style id=""" & e.styleName & """>"
                kmlPlacemarkStyle += "<IconStyle>"
                kmlPlacemarkStyle += "<scale>" & dotDecimal(e.iconScale) & "</scale>"
                kmlPlacemarkStyle += "<Icon>"
                kmlPlacemarkStyle += "<href>" & e.iconPath & "</href>"
                kmlPlacemarkStyle += "</Icon>"
                kmlPlacemarkStyle += "</IconStyle>"
                kmlPlacemarkStyle += "<LabelStyle>"
                kmlPlacemarkStyle += "<color>" & e.color & "</color>"
                kmlPlacemarkStyle += "<scale>" & dotDecimal(e.textHeight) & "</scale>"
                kmlPlacemarkStyle += "</LabelStyle>"
                kmlPlacemarkStyle += "</Style>"
                Return kmlPlacemarkStyle
            End Function

            ''' <summary>
            ''' Produces a line style in which color and lineWidth map directly onto LineStyle color
            ''' and width.
            ''' </summary>
            Public Function pathStyleToKml(ByVal e As pathStyle) As String
                Dim kmlPathStyle As String = ""
                kmlPathStyle += "<Style id=""" & e.styleName & """>"
                kmlPathStyle += "<LineStyle>"
                kmlPathStyle += "<color>" & e.color & "</color>"
                kmlPathStyle += "<width>" & dotDecimal(e.lineWidth) & "</width>"
                kmlPathStyle += "</LineStyle>"
                kmlPathStyle += "</Style>"
                Return kmlPathStyle
            End Function

            ''' <summary>
            ''' Wraps one folder's content in a Folder element. It writes its placemark styles, then
            ''' path styles, placemarks and paths, so styles precede the features in the folder.
            ''' </summary>
            Public Function folderToKml(ByVal e As folder) As String

                Dim n As Integer
                Dim kmlFolder As String = ""
                Dim myPlacemarks As List(Of Placemark) = New List(Of Placemark)
                Dim myPaths As List(Of Path) = New List(Of Path)
                Dim myPlacemarkStyles As List(Of placemarkStyle) = New List(Of placemarkStyle)
                Dim myPathStyles As List(Of pathStyle) = New List(Of pathStyle)

                ' These assignments replace the freshly created empty lists with the folder's own
                ' list instances. The New List objects above are never read.
                myPlacemarks = e.getMyPlacemarks
                myPaths = e.getMyPaths
                myPlacemarkStyles = e.getMyPlacemarkStyles
                myPathStyles = e.getMyPathStyles

                kmlFolder += "<Folder>"
                ' Only the folder name is escaped here. The nested fragments escape according to
                ' their own builder methods.
                kmlFolder += "<name>" & System.Security.SecurityElement.Escape(e.getName) & "</name>"

                If myPlacemarkStyles.Count > 0 Then
                    For n = 0 To myPlacemarkStyles.Count - 1
                        Dim pf As New KmlBuilder
                        kmlFolder += pf.placemarkStyleToKml(myPlacemarkStyles(n))
                    Next
                End If
                If myPathStyles.Count > 0 Then
                    For n = 0 To myPathStyles.Count - 1
                        Dim pf As New KmlBuilder
                        kmlFolder += pf.pathStyleToKml(myPathStyles(n))
                    Next
                End If
                If myPlacemarks.Count > 0 Then
                    For n = 0 To myPlacemarks.Count - 1
                        Dim pf As New KmlBuilder
                        kmlFolder += pf.placemarkToKml(myPlacemarks(n))
                    Next
                End If
                If myPaths.Count > 0 Then
                    For n = 0 To myPaths.Count - 1
                        Dim pf As New KmlBuilder
                        kmlFolder += pf.pathToKml(myPaths(n))
                    Next
                End If

                kmlFolder += "</Folder>"

                Return kmlFolder

            End Function

        End Class

        ''' <summary>
        ''' Collects the content of one KML Folder. Items are kept in insertion order, duplicates
        ''' included, and folderToKml emits them in that order.
        ''' </summary>
        Public Class folder

            Private name As String = ""
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarksStyles As New List(Of placemarkStyle)
            Private myPathsStyles As New List(Of pathStyle)

            ''' <summary>
            ''' Returns the internal list itself, not a copy. Items added through this reference
            ''' appear in the next save.
            ''' </summary>
            Public ReadOnly Property getMyPlacemarks As List(Of Placemark)
                Get
                    Return Me.myPlacemarks
                End Get

            End Property

            Public ReadOnly Property getMyPaths As List(Of Path)
                Get
                    Return Me.myPaths
                End Get
            End Property

            Public ReadOnly Property getMyPlacemarkStyles As List(Of placemarkStyle)
                Get
                    Return Me.myPlacemarksStyles
                End Get
            End Property

            Public ReadOnly Property getMyPathStyles As List(Of pathStyle)
                Get
                    Return Me.myPathsStyles
                End Get
            End Property

            Public ReadOnly Property getName As String
                Get
                    Return Me.name
                End Get
            End Property

            ''' <summary>
            ''' The name starts as "" when setName is never called, which gives an empty name
            ''' element.
            ''' </summary>
            Public Sub setName(ByVal name As String)
                Me.name = name
            End Sub


            Public Sub addPlacemark(ByVal myPlacemark As Placemark)
                myPlacemarks.Add(myPlacemark)
            End Sub

            Public Sub addPath(ByVal myPath As Path)
                myPaths.Add(myPath)
            End Sub

            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                myPlacemarksStyles.Add(myPlacemarkStyle)
            End Sub

            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                myPathsStyles.Add(myPathStyle)
            End Sub

        End Class

        ''' <summary>
        ''' One point feature. lat and lng are written as longitude first, and z is the third
        ''' coordinate.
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
            ''' Flat x,y,z triples that pathToKml reads three at a time. The count must be a
            ''' multiple of 3.
            ''' </summary>
            Public coordinates As List(Of Double)
            Public tessellate As String
            Public description As String
            Public styleName As String
            Public altitudeMode As String
        End Class

        ''' <summary>
        ''' Style for point placemarks, referenced by Placemark.styleName through styleName, which
        ''' becomes the Style id.
        ''' </summary>
        Public Class placemarkStyle
            Public styleName As String
            Public color As String
            Public iconScale As Double
            Public iconPath As String
            Public textHeight As Double
        End Class

        ''' <summary>
        ''' Style for paths, referenced by Path.styleName through styleName as the Style id.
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
