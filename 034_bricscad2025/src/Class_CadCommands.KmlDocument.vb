' Builds in-memory KML documents from placemarks, paths, their styles and folders, and writes them
' to a file; it also holds small CAD geometry helpers for circles and 3D faces. Callers fill a
' Document, and optionally folder objects, through the add methods, set the output path with name,
' then call save. save streams the XML header and two fixed styles, then hands each stored item to
' a fresh kmlWriter, whose methods return KML fragments as strings. folderToKml reuses the same
' placemark, path and style methods, so a folder's contents are formatted the same way as
' top-level items. Each type's shared constructor calls LicenseManager.Validate, so the type
' cannot be used unless the license check passes.
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Bricscad.ApplicationServices
Imports Teigha.EditorInput
Imports System.IO

Imports Teigha.Runtime
Imports Teigha.DatabaseServices.TransactionManager
Imports System.ComponentModel
Imports System.Security


Partial Public Class bricscad_2025


    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Classe per disegnare un cerchio
        ''' </summary>
        Partial Public Class myCircle
            ''' <summary>
            ''' Computes the point at the given angle on a circle and returns it through the ByRef
            ''' outputs; the angle is in radians, as Math.Sin and Math.Cos take it.
            ''' </summary>
            Private Sub setCirclePoint(xCenter As Double, yCenter As Double,
                                               radius As Double, angle As Double,
                                          ByRef xPnt As Double, ByRef yPnt As Double)
                ' Sine goes to X and cosine to Y, so angle 0 points along +Y and the angle grows
                ' clockwise; for center (10,20), radius 5: angle 0 gives (10,25) and angle π/2
                ' gives about (15,20).
                xPnt = xCenter + radius * Math.Sin(angle)
                yPnt = yCenter + radius * Math.Cos(angle)
            End Sub

            ''' <summary>
            ''' Runs once before the first use of the type, so a failed license validation surfaces
            ''' as a type initialization failure on first access.
            ''' </summary>
            Shared Sub New()
                LicenseManager.Validate(GetType(myCircle))
            End Sub

        End Class

        ''' <summary>
        ''' Classse per disegnare o modificare una 3dFacade
        ''' </summary>
        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class my3dFace

            ''' <summary>
            ''' Corner coordinates of the face, stored as public fields for callers to set directly.
            ''' </summary>
            Public x1, y1, z1 As Double
            Public x2, y2, z2 As Double
            Public x3, y3, z3 As Double
            Public x4, y4, z4 As Double
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            ''' <summary>
            ''' The four corners flattened as x,y,z triples in corner order, 12 values in all; a new
            ''' list is built on every read, so editing it does not change the fields.
            ''' </summary>
            ReadOnly Property Vertices() As List(Of Double)
                Get
                    Return New List(Of Double) From {x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4}
                End Get
            End Property
            Sub New()

            End Sub
            Shared Sub New()
                LicenseManager.Validate(GetType(my3dFace))
            End Sub
        End Class



        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class Document
            ''' <summary>
            ''' Output file path, which is also the source of the document's name element; set only
            ''' through name.
            ''' </summary>
            Dim m_name As String
            ''' <summary>
            ''' Top-level contents, each written by save in its own section in the order listed
            ''' there, with items kept in insertion order.
            ''' </summary>
            Dim mylaceMarks As New List(Of Placemark)
            Dim myPaths As New List(Of Path)
            Dim myPlacemarkStyles As New List(Of placemarkStyle)
            Dim myPathStyles As New List(Of pathStyle)
            Dim myFolders As New List(Of folder)
            Sub New()

            End Sub
            ''' <summary>
            ''' Stores the output path used by save; save needs it set first, because the
            ''' StreamWriter constructor rejects a null path.
            ''' </summary>
            Sub name(name As String)
                m_name = name
            End Sub
            Sub addPlacemark(myPlacemark As Placemark)
                mylaceMarks.Add(myPlacemark)
            End Sub
            Sub addPath(myPath As Path)
                myPaths.Add(myPath)
            End Sub
            Sub addPlacemarkStyle(myPlacemarkStyle As placemarkStyle)
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub
            Sub addPathStyle(myPathStyle As pathStyle)
                myPathStyles.Add(myPathStyle)
            End Sub
            Sub addFolder(myFolder As folder)
                myFolders.Add(myFolder)
            End Sub

            ''' <summary>
            ''' Writes the whole document in one pass; nothing is validated or de-duplicated, so
            ''' duplicate style ids or items are written as given.
            ''' </summary>
            Sub save()
                Dim i As Integer

                ' Append is False, so an existing file is overwritten; this StreamWriter
                ' constructor writes UTF-8, which matches the encoding declared in the XML header.
                Using objWriter As New System.IO.StreamWriter(m_name, False)
                objWriter.AutoFlush = True

                objWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                objWriter.WriteLine("<kml xmlns=""http://earth.google.com/kml/2.2"">")
                '    '<Document>
                objWriter.WriteLine("<Document>")
                ' Only the file name part of the path becomes the document name, escaped for XML,
                ' so a path like C:\out\site.kml yields the name site.kml.
                objWriter.WriteLine("<name>" + System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(m_name)) + "</name>")
                '        <!-- styles -->
                objWriter.WriteLine("<!-- styles -->")
                '        <Style id="icon-503-2196F3">
                objWriter.WriteLine("<Style id=""icon-503-2196F3"">")
                '            <LabelStyle>
                objWriter.WriteLine("<LabelStyle>")
                '                <color>ffF39621</color>
                objWriter.WriteLine("<color>ffF39621</color>")
                '                <scale>1</scale>
                objWriter.WriteLine("<scale>1</scale>")
                '            </LabelStyle>
                objWriter.WriteLine("</LabelStyle>")
                '            <IconStyle>
                objWriter.WriteLine("<IconStyle>")
                '                <scale>0.8</scale>
                objWriter.WriteLine("<scale>0.8</scale>")
                '                <Icon><href>http://maps.google.com/mapfiles/kml/shapes/ranger_station.png</href></Icon>
                objWriter.WriteLine(
                    "<Icon><href>http://maps.google.com/mapfiles/kml/shapes/ranger_station.png</href></Icon>")
                '            </IconStyle>
                objWriter.WriteLine("</IconStyle>")
                '        </Style>
                objWriter.WriteLine("</Style>")
                '        <Style id="line-1DE7FF-4-4444ff">
                objWriter.WriteLine("<Style id=""line-1DE7FF-4-4444ff"">")
                '            <LineStyle>
                objWriter.WriteLine("<LineStyle>")
                '                <color>ffff4444</color>
                objWriter.WriteLine("<color>ffff4444</color>")
                '                <width>4</width>
                objWriter.WriteLine("<width>4</width>")
                '            </LineStyle>
                objWriter.WriteLine("</LineStyle>")
                '        </Style>
                objWriter.WriteLine("</Style>")


                '---- SCRIVI LO STILE DEI PLACEMARK PER LA CARTELLA
                If myPlacemarkStyles.Count > 0 Then
                    ' The file order is fixed: the two built-in styles, then document placemark
                    ' styles, then document path styles, then document placemarks, then document
                    ' paths, then folders.
                    For i = 0 To myPlacemarkStyles.Count - 1
                        ' kmlWriter keeps no state, so creating one per item gives the same output
                        ' as sharing one.
                        Dim kmlPlacemarkStyle As New kmlWriter
                        objWriter.Write(kmlPlacemarkStyle.placemarkStyleToKml(myPlacemarkStyles(i)))

                    Next
                End If

                ' Path styles come after placemark styles and before any placemark, so every style
                ' id exists earlier in the file than the items that reference it.
                If myPathStyles.Count > 0 Then
                    For i = 0 To myPathStyles.Count - 1
                        Dim kmlPathStyle As New kmlWriter
                        objWriter.Write(kmlPathStyle.pathStyleToKml(myPathStyles(i)))
                    Next
                End If

                '---- SCRIVO I PLACEMARK
                If mylaceMarks.Count > 0 Then
                    For i = 0 To mylaceMarks.Count - 1
                        Dim kmlplacemark As New kmlWriter
                        objWriter.Write(kmlplacemark.placemarkToKml(mylaceMarks(i)))
                    Next
                End If


                ' Paths are written after all top-level placemarks, whatever order they were added
                ' in.
                If myPaths.Count > 0 Then
                    For i = 0 To myPaths.Count - 1
                        Dim kmlPath As New kmlWriter
                        objWriter.Write(kmlPath.pathToKml(myPaths(i)))
                    Next
                End If

                '--- SCRIVI IL FOLDER
                If myFolders.Count > 0 Then

                    ' Each folder's output holds its own styles and items, and folders are written
                    ' in the order they were added.
                    For Each f As folder In myFolders
                        Dim mykmlFolder As New kmlWriter
                        objWriter.Write(mykmlFolder.folderToKml(f))
                    Next
                End If

                ' The closing tags match the kml and Document elements opened at the start of
                ' save.
                objWriter.WriteLine("</Document>")
                objWriter.WriteLine("</kml>")
                objWriter.Close()
                objWriter.Dispose()
                End Using
            End Sub

            Shared Sub New()
                LicenseManager.Validate(GetType(Document))
            End Sub

        End Class

        <LicenseProvider(GetType(myLicenseProvider))>
        Private Class kmlWriter

            Sub New()

            End Sub
            ''' <summary>
            ''' Builds one point Placemark string; KML expects longitude before latitude, so lng is
            ''' written first, then lat, then z as altitude.
            ''' </summary>
            Function placemarkToKml(e As Placemark) As [String]
                Dim p1 As String

                p1 = ""

                p1 += "<Placemark>"
                p1 += "<name>" + e.name + "</name>"

                ' VB treats a Nothing string as equal to an empty one here, so a description that
                ' is Nothing or empty leaves out the description element.
                If e.description <> "" Then
                    p1 += "<description>" + e.description + "</description>"
                End If
                ' The style reference gets a leading # so it points to a Style id written
                ' elsewhere in the same file.
                p1 += "<styleUrl>#" + e.styleName + "</styleUrl>"
                p1 += "<Point>"

                ' altitudeMode is inserted verbatim, so it has to be one of the KML mode keywords
                ' to be meaningful.
                p1 += "<altitudeMode>" + e.altitudeMode + "</altitudeMode>"
                p1 +=
                    "<coordinates>" + Class_CadCommands.PointDecimal(e.lng) + "," + Class_CadCommands.PointDecimal(e.lat) + "," +
                    Class_CadCommands.PointDecimal(e.z) + "</coordinates>"
                p1 += "</Point>"
                p1 += "</Placemark>"
                Return p1
            End Function
            ''' <summary>
            ''' Builds one LineString Placemark from a flat coordinate list read as x,y,z triples;
            ''' the path description is not written.
            ''' </summary>
            Function pathToKml(e As Path) As [String]
                Dim p1 As String

                p1 = ""
                '<Placemark>
                p1 += "<Placemark>"

                p1 += "<name>" + e.name + "</name>"
                '<styleUrl>#line-000000-4</styleUrl>
                p1 += "<styleUrl>#" + e.styleName + "</styleUrl>"
                '<LineString>
                p1 += "<LineString>"
                '<tessellate>1</tessellate>
                p1 += "<tessellate>" + e.tessellate + "</tessellate>"
                '<altitudeMode>clampToGround</altitudeMode>
                p1 += "<altitudeMode>" + e.altitudeMode + "</altitudeMode>"
                '<coordinates>
                p1 += "<coordinates>"


                ' Steps three values at a time: a list of 6 values gives ic = 0 and 3 and writes
                ' two points separated by spaces; an empty list writes empty coordinates, and a
                ' count that is not a multiple of 3 makes the ic + 1 or ic + 2 index go out of
                ' range.
                For ic = 0 To e.coordinates.Count - 1 Step 3
                    Dim ix As String = Class_CadCommands.PointDecimal(e.coordinates(ic))
                    Dim iy As String = Class_CadCommands.PointDecimal(e.coordinates(ic + 1))
                    Dim iz As String = Class_CadCommands.PointDecimal(e.coordinates(ic + 2))
                    p1 += ix + "," + iy + "," + iz + " "
                Next

                '</coordinates>
                p1 += "</coordinates>"
                '</LineString>
                p1 += "</LineString>"
                '</Placemark>
                p1 += "</Placemark>"
                Return p1
            End Function
            ''' <summary>
            ''' Builds a Style with IconStyle and LabelStyle; the leading spaces add no line breaks,
            ''' so all the parts end up on one line.
            ''' </summary>
            Function placemarkStyleToKml(e As placemarkStyle) As [String]
                Return "" + "      <Style id=""" + e.styleName + """>" +
                       "         <IconStyle>" +
                       "            <scale>" + Class_CadCommands.PointDecimal(e.iconScale) + "</scale>" +
                       "            <Icon>" +
                       "               <href>" + e.iconPath + "</href>" +
                       "            </Icon>" +
                       "         </IconStyle>" +
                       "         <LabelStyle>" +
                       "            <color>" + e.color + "</color>" +
                       "            <scale>" + Class_CadCommands.PointDecimal(e.textHeight) + "</scale>" +
                       "         </LabelStyle>" +
                       "      </Style>"
            End Function

            Function pathStyleToKml(e As pathStyle) As [String]
                Return "" + "      <Style id=""" + e.styleName + """>" +
                       "         <LineStyle>" +
                       "            <color>ff" + e.color + "</color>" +
                       "            <width>" + Class_CadCommands.PointDecimal(e.lineWidth) + "</width>" +
                       "         </LineStyle>" +
                       "      </Style>"
            End Function
            ''' <summary>
            ''' Wraps one folder's styles, placemarks and paths in a Folder element, in the same
            ''' order save uses for top-level items.
            ''' </summary>
            Function folderToKml(e As folder) As [String]
                Dim re As String = ""
                Dim k As Integer
                Dim myPlacemarks As New List(Of Placemark)
                Dim myPaths As New List(Of Path)
                Dim myPlacemarkStyle As New List(Of placemarkStyle)
                Dim myPathStyles As New List(Of pathStyle)

                ' The getters return the folder's own lists, so the empty lists created above are
                ' simply replaced.
                myPlacemarks = e.getMyPlacemarks
                myPaths = e.getMyPaths
                myPlacemarkStyle = e.getMyPlacemarkStyles
                myPathStyles = e.getMyPathStyles

                '---- INZIO FOLDER
                re = re + ("      <Folder>")

                ' The folder name is XML-escaped; names inside the placemarks and paths are not.
                re = re + "         <name>" + System.Security.SecurityElement.Escape(e.getName) + "</name>"

                '---- SCRITURA DEGLI STILI DEI PLACEMARK NEL FOLDER
                If myPlacemarkStyle.Count > 0 Then
                    For k = 0 To myPlacemarkStyle.Count - 1
                        Dim kmlPlacemarkStyle As New kmlWriter
                        re += kmlPlacemarkStyle.placemarkStyleToKml(myPlacemarkStyle(k))
                    Next
                End If

                '---- SCRITURA DEGLI STILI DEI PALTH
                If myPathStyles.Count > 0 Then
                    For k = 0 To myPathStyles.Count - 1
                        Dim kmlPathStyle As New kmlWriter
                        re += kmlPathStyle.pathStyleToKml(myPathStyles(k))
                    Next
                End If


                '---- SCRITURA DEI PLACEMARK NEL FOLDER
                If myPlacemarks.Count > 0 Then
                    For k = 0 To myPlacemarks.Count - 1
                        Dim kmlplacemark As New kmlWriter
                        re += kmlplacemark.placemarkToKml(myPlacemarks(k))
                    Next
                End If

                '---- SCRIVI I PATH DEL FOLDER
                If myPaths.Count > 0 Then

                    For k = 0 To myPaths.Count - 1
                        Dim kmlPath As New kmlWriter
                        re += kmlPath.pathToKml(myPaths(k))
                    Next
                End If

                '---- FINE DEL FOLDER
                re += "      </Folder>"

                Return re
            End Function

            Shared Sub New()
                LicenseManager.Validate(GetType(kmlWriter))
            End Sub
        End Class

        ''' <summary>
        ''' Groups placemarks, paths and styles that folderToKml writes inside one Folder element.
        ''' </summary>
        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class folder

            Dim myName As String = ""
            Dim myPlacemarks As New List(Of Placemark)
            Dim myPaths As New List(Of Path)
            Dim myPlacemarkStyles As New List(Of placemarkStyle)
            Dim myPathStyles As New List(Of pathStyle)

            ''' <summary>
            ''' Returns the live list rather than a copy, so items added through it also appear in
            ''' the output.
            ''' </summary>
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
                    Return myPathStyles
                End Get
            End Property
            ''' <summary>
            ''' Empty until setName is called, which gives an empty name element.
            ''' </summary>
            ReadOnly Property getName() As String
                Get
                    Return myName
                End Get
            End Property
            Sub setName(name As String)
                myName = name
            End Sub
            Sub addPlacemark(myPlacemark As Placemark)
                myPlacemarks.Add(myPlacemark)
            End Sub
            Sub addPath(myPath As Path)
                myPaths.Add(myPath)
            End Sub
            Sub addPlacemarkStyle(myPlacemarkStyle As placemarkStyle)
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub
            Sub addPathStyle(myPathStyle As pathStyle)
                myPathStyles.Add(myPathStyle)
            End Sub

            Shared Sub New()
                LicenseManager.Validate(GetType(folder))
            End Sub

        End Class


        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class Placemark
            ''' <summary>
            ''' WGS84-style coordinates as KML uses them; placemarkToKml writes lng, lat and then z.
            ''' </summary>
            Public lat As Double, lng As Double, z As Double
            ''' <summary>
            ''' Must match the id of a placemarkStyle or pathStyle written to the same file; it is
            ''' used without the #.
            ''' </summary>
            Public styleName As String
            Public name As String
            Public altitudeMode As String
            Public description As String

            Sub New()

            End Sub
            Shared Sub New()
                LicenseManager.Validate(GetType(Placemark))
            End Sub
        End Class

        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class Path
            Public name As String
            ''' <summary>
            ''' Flat list of x,y,z triples; it has no initializer, so it must be assigned before
            ''' pathToKml reads it.
            ''' </summary>
            Public coordinates As List(Of Double)
            Public tessellate As String
            Public description As String
            Public styleName As String
            Public altitudeMode As String


            Sub New()
            End Sub
            Shared Sub New()
                LicenseManager.Validate(GetType(Path))
            End Sub

        End Class

        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class placemarkStyle
            ''' <summary>
            ''' Written as the Style id that Placemark.styleName and Path.styleName refer to.
            ''' </summary>
            Public styleName As String
            Public color As String
            ''' <summary>
            ''' Icon scale and label text scale, both formatted through PointDecimal.
            ''' </summary>
            Public iconScale As Double
            Public iconPath As String
            Public textHeight As Double

            Sub New()
            End Sub
            Shared Sub New()
                LicenseManager.Validate(GetType(placemarkStyle))
            End Sub

        End Class

        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class pathStyle
            Public styleName As String
            ''' <summary>
            ''' Six hex digits only, because pathStyleToKml adds the alpha prefix.
            ''' </summary>
            Public color As String
            ''' <summary>
            ''' Written as the KML line width.
            ''' </summary>
            Public lineWidth As Double

            Sub New()
            End Sub
            Shared Sub New()
                LicenseManager.Validate(GetType(pathStyle))
            End Sub

        End Class

        ''' <summary>
        ''' Holds only constructors, so using it does nothing beyond running the license check.
        ''' </summary>
        <LicenseProvider(GetType(myLicenseProvider))>
        Public Class Class_SelectEntitesForKmlExport2

            Sub New()
            End Sub
            Shared Sub New()
                LicenseManager.Validate(GetType(Class_SelectEntitesForKmlExport2))
            End Sub

        End Class

    End Class
End Class
