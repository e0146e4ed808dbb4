' Builds a KML document in memory and writes it to a file. Callers fill a Document with
' placemarks, paths, their styles and folders, set the output path through name, and then call
' save. save writes a fixed XML header and camera view, then hands each stored item to KmlWriter,
' which turns it into an XML string; each folder repeats the same sequence for its own contents
' inside a Folder element. Placemark, Path, placemarkStyle and pathStyle only hold fields, and
' features are tied to styles solely by matching styleName text.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ZwSoft.ZwCAD.ApplicationServices
Imports ZwSoft.ZwCAD.DatabaseServices
Imports ZwSoft.ZwCAD.EditorInput
Imports ZwSoft.ZwCAD.Geometry
Imports gs2wg
Imports ZwSoft.ZwCAD.ApplicationServices.Application
Imports System.IO
Imports ZwSoft.ZwCAD.Colors
Imports ZwSoft.ZwCAD.ApplicationServices.Core

Partial Public Class zwcad2025_x64

    Partial Public Class Class_CadCommands_Zwcad


        Partial Public Class myCircle

            ''' <summary>
            ''' The angle is in radians, with sine driving x and cosine driving y, so angle 0 points
            ''' along +y and growing angles turn clockwise; for example x1=0, y1=0, radius=10,
            ''' angle=π/2 gives x2=10 and y2≈0, returned through the ByRef arguments.
            ''' </summary>
            Private Sub ZWCalculateCircle_Point_From_CenterPoint_Distance_Angle(ByVal x1 As Double, ByVal y1 As Double, radius As Double, ByVal angle As Double, ByRef x2 As Double, ByRef y2 As Double)
                x2 = x1 + radius * Math.Sin(angle)
                y2 = y1 + radius * Math.Cos(angle)
            End Sub

        End Class

        ''' <summary>
        ''' Holds the four corners of a 3D face as separate public coordinate fields, plus layer,
        ''' color and lineweight kept as strings.
        ''' </summary>
        Public Class my3dFace


            Public Sub New

                MyBase.New
            End Sub

            Public x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4 As Double

            ''' <summary>
            ''' A new list is built on every read, holding twelve values corner by corner (x1,y1,z1,
            ''' then x2,y2,z2, and so on), so editing the returned list never changes the fields;
            ''' the flat x,y,z layout is the same one PathToKml reads from Path.coordinates.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim myList = New List(Of Double)
                    myList.Add(x1)
                    myList.Add(y1)
                    myList.Add(z1)

                    myList.Add(x2)
                    myList.Add(y2)
                    myList.Add(z2)

                    myList.Add(x3)
                    myList.Add(y3)
                    myList.Add(z3)

                    myList.Add(x4)
                    myList.Add(y4)
                    myList.Add(z4)

                    Return myList
                End Get
            End Property

            Public LayerName, Color, lineweight As String


        End Class


        Public Class Document
            Public Sub New()
                MyBase.New
            End Sub

            ' Eigenschaften
            Private KoordinatensystemName As String
            ''' <summary>
            ''' Top-level items written directly under Document rather than inside a folder; each
            ''' list keeps insertion order and is written in that order.
            ''' </summary>
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of placemarkStyle)
            Private myPathStyles As New List(Of pathStyle)
            Private myFolders As New List(Of folder)

            ' Methoden
            Public Sub name(ByVal name As String)
                ' Holds the full output path, which save uses both to create the file and, cut
                ' down to its file name, as the document name; it must be set before save is
                ' called.
                Me.KoordinatensystemName = name
            End Sub

            ''' <summary>
            ''' No duplicate check is made, so an object added twice is written twice.
            ''' </summary>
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
                myPathStyles.Add(myPathStyle)

            End Sub

            Public Sub addFolder(ByVal myFolder As folder)
                myFolders.Add(myFolder)

            End Sub


            Public Sub save()
                Dim datei As System.IO.StreamWriter


                ' CreateText creates the file or overwrites an existing one; if the path is
                ' Nothing or invalid it throws here, before the Try, so there is no writer to
                ' close.
                datei = System.IO.File.CreateText(Me.KoordinatensystemName)
                ' The Finally closes the file even when a writer call throws; with AutoFlush on,
                ' whatever was written up to that point remains in the file.
                Try
                datei.AutoFlush = True

                datei.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                datei.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"">")
                datei.WriteLine("<Document>")
                ' Only the file name part of the path is used, XML-escaped; for a path like
                ' out\site.kml this writes <name>site.kml</name>.
                datei.WriteLine("<name>" & System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(Me.KoordinatensystemName)) & "</name>")
                datei.WriteLine("<open>1</open>")
                datei.WriteLine("<description>Created with ZwCAD, www.cad-export.example</description>")
                ' The camera block is constant and does not depend on the exported content.
                datei.WriteLine("<LookAt>")
                datei.WriteLine("<longitude>10.5</longitude>")
                datei.WriteLine("<latitude>51.3</latitude>")
                datei.WriteLine("<altitude>0</altitude>")
                datei.WriteLine("<heading>0</heading>")
                datei.WriteLine("<tilt>0</tilt>")
                datei.WriteLine("<range>700000</range>")
                datei.WriteLine("<altitudeMode>absolute</altitudeMode>")
                datei.WriteLine("</LookAt>")

                ' save writes placemark styles, path styles, placemarks, paths and folders.
                If (myPlacemarkStyles.Count > 0) Then
                    For i As Integer = 0 To myPlacemarkStyles.Count - 1
                        Dim output1 As KmlWriter = New KmlWriter()
                        datei.Write(output1.PlacemarkStyleToKml(myPlacemarkStyles(i)))
                    Next
                End If

                If (myPathStyles.Count > 0) Then
                    For i As Integer = 0 To myPathStyles.Count - 1
                        Dim output2 As KmlWriter = New KmlWriter()
                        datei.Write(output2.PathStyleToKml(myPathStyles(i)))
                    Next
                End If

                If (myPlacemarks.Count > 0) Then
                    For i As Integer = 0 To myPlacemarks.Count() - 1
                        Dim output3 As KmlWriter = New KmlWriter()
                        datei.Write(output3.PlacemarkToKml(myPlacemarks(i)))

                    Next
                End If

                If (myPaths.Count > 0) Then
                    For i As Integer = 0 To myPaths.Count - 1
                        Dim output4 As KmlWriter = New KmlWriter()
                        datei.Write(output4.PathToKml(myPaths(i)))
                    Next
                End If

                If (myFolders.Count > 0) Then
                    ' Folders come last, each as its own Folder element carrying its own styles
                    ' and features.
                    For Each myFolder In myFolders
                        Dim outFolder = New KmlWriter()
                        datei.Write(outFolder.FolderToKml(myFolder))
                    Next
                End If


                datei.WriteLine("</Document>")
                datei.WriteLine("</kml>")
                Finally
                datei.Close()
                datei.Dispose()
                End Try

            End Sub

        End Class


        ''' <summary>
        ''' Holds no fields, so creating a fresh instance per item does not affect output; every
        ''' method returns one XML fragment with no line breaks.
        ''' </summary>
        Private Class KmlWriter

            Public Sub New
                MyBase.New
            End Sub

            ''' <summary>
            ''' Writes a single-point Placemark; coordinates go out in longitude, latitude, altitude
            ''' order, and name, styleName and altitudeMode are inserted as given.
            ''' </summary>
            Public Function PlacemarkToKml(ByVal e As Placemark) As String
                Dim datenkette As String = ""

                datenkette = datenkette & "<Placemark>"
                datenkette = datenkette & "<name>" & e.name & "</name>"
                ' In VB string comparison Nothing equals "", so a Nothing or empty description
                ' both leave out the description element.
                If (e.description <> "") Then
                    datenkette = datenkette & "<description>" & e.description & "</description>"
                End If

                ' The reference is "#" plus styleName, so a placemark with styleName "pt1"
                ' resolves to the Style written with id "pt1" by PlacemarkStyleToKml.
                datenkette = datenkette & "<styleUrl>" & "#" & e.styleName & "</styleUrl>"

                datenkette = datenkette & "<Point>"

                datenkette = datenkette & "<altitudeMode>" & e.altitudeMode & "</altitudeMode>"

                datenkette = datenkette & "<coordinates>" & GetNumberDecimalSeparator(e.lng) & "," & GetNumberDecimalSeparator(e.lat) & "," & GetNumberDecimalSeparator(e.z) & "</coordinates>"
                datenkette = datenkette & "</Point>"
                datenkette = datenkette & "</Placemark>"

                Return datenkette

            End Function


            ''' <summary>
            ''' Writes the path as a LineString Placemark; Path.description is not written.
            ''' </summary>
            Public Function PathToKml(ByVal e As Path) As String
                Dim datenkette As String = ""

                datenkette = datenkette & "<Placemark>"
                datenkette = datenkette & "<name>" & e.name & "</name>"

                datenkette = datenkette & "<styleUrl>" & "#" & e.styleName & "</styleUrl>"

                datenkette = datenkette & "<LineString>"
                datenkette = datenkette & "<tessellate>" & e.tessellate & "</tessellate>"
                datenkette = datenkette & "<altitudeMode>" & e.altitudeMode & "</altitudeMode>"


                datenkette = datenkette & "<coordinates>"

                ' coordinates is a flat list of x,y,z triples, so its count must be a multiple of
                ' three, otherwise the i+1 or i+2 read runs past the end and throws; six values
                ' produce two tuples, each followed by a space.
                For i As Integer = 0 To e.coordinates.Count - 1 Step 3
                    Dim x As String = GetNumberDecimalSeparator(e.coordinates(i))
                    Dim y As String = GetNumberDecimalSeparator(e.coordinates(i + 1))
                    Dim z As String = GetNumberDecimalSeparator(e.coordinates(i + 2))
                    datenkette = datenkette & x & "," & y & "," & z & " "
                Next

                datenkette = datenkette & "</coordinates>"
                datenkette = datenkette & "</LineString>"
                datenkette = datenkette & "</Placemark>"

                Return datenkette


            End Function



            ''' <summary>
            ''' iconScale becomes the icon scale and textHeight the label scale, while color and
            ''' iconPath are inserted as given.
            ''' </summary>
            Public Function PlacemarkStyleToKml(ByVal e As placemarkStyle) As String

                Dim datenkette As String = ""

                datenkette = datenkette & "<Style id=" & ChrW(&H22) & e.styleName & ChrW(&H22) & ">"
                datenkette = datenkette & "<IconStyle>"
                datenkette = datenkette & "<scale>" & GetNumberDecimalSeparator(e.iconScale) & "</scale>"
                datenkette = datenkette & "<Icon>"
                datenkette = datenkette & "<href>" & e.iconPath & "</href>"
                datenkette = datenkette & "</Icon>"
                datenkette = datenkette & "</IconStyle>"

                datenkette = datenkette & "<LabelStyle>"
                datenkette = datenkette & "<color>" & e.color & "</color>"
                datenkette = datenkette & "<scale>" & GetNumberDecimalSeparator(e.textHeight) & "</scale>"
                datenkette = datenkette & "</LabelStyle>"


                datenkette = datenkette & "</Style>"

                Return datenkette

            End Function


            ''' <summary>
            ''' Produces a Style with one LineStyle; styleName becomes the id that PathToKml
            ''' references through styleUrl.
            ''' </summary>
            Public Function PathStyleToKml(ByVal e As pathStyle) As String
                Dim datenkette As String = ""

                datenkette = datenkette & "<Style id=" & ChrW(&H22) & e.styleName & ChrW(&H22) & ">"


                datenkette = datenkette & "<LineStyle>"
                datenkette = datenkette & "<color>" & e.color & "</color>"
                datenkette = datenkette & "<width>" & GetNumberDecimalSeparator(e.lineWidth) & "</width>"
                datenkette = datenkette & "</LineStyle>"


                datenkette = datenkette & "</Style>"

                Return datenkette

            End Function

            ''' <summary>
            ''' Mirrors the order used by save inside one Folder element; a folder has no list of
            ''' subfolders, so folders cannot be nested.
            ''' </summary>
            Public Function FolderToKml(ByVal e As folder) As String
                Dim datenkette As String = ""

                ' These new lists are immediately replaced by the folder's own lists, so the loops
                ' below read the folder's live contents.
                Dim m As New List(Of Placemark)
                Dim n2 As New List(Of Path)
                Dim nS As New List(Of placemarkStyle)
                Dim pS As New List(Of pathStyle)
                m = e.getMyPlacemarks
                n2 = e.getMyPaths
                nS = e.getMyPlacemarkStyles
                pS = e.getMyPathStyles

                datenkette = datenkette & "<Folder>"
                datenkette = datenkette & "<name>" & System.Security.SecurityElement.Escape(e.getName) & "</name>"


                If (nS.Count > 0) Then
                    For i As Integer = 0 To nS.Count - 1
                        Dim f1 As New KmlWriter
                        datenkette += f1.PlacemarkStyleToKml(nS.Item(i))
                    Next
                End If

                If (pS.Count > 0) Then
                    For i As Integer = 0 To pS.Count - 1
                        Dim f3 As New KmlWriter
                        datenkette += f3.PathStyleToKml(pS.Item(i))
                    Next
                End If


                If (m.Count > 0) Then
                    For i As Integer = 0 To m.Count - 1
                        Dim f2 As New KmlWriter
                        datenkette += f2.PlacemarkToKml(m.Item(i))
                    Next
                End If

                If (n2.Count > 0) Then
                    For i As Integer = 0 To n2.Count - 1
                        Dim f3 As New KmlWriter
                        datenkette += f3.PathToKml(n2.Item(i))
                    Next
                End If


                datenkette = datenkette & "</Folder>"
                Return datenkette

            End Function

        End Class


        ''' <summary>
        ''' name starts as "", so a folder whose name is never set is written with an empty name
        ''' element.
        ''' </summary>
        Public Class folder
            Public Sub New
                MyBase.New
            End Sub

            Private name As String = ""
            Private myPlacemarks As New List(Of Placemark)
            Private myPaths As New List(Of Path)
            Private myPlacemarkStyles As New List(Of placemarkStyle)
            Private myPathStyles As New List(Of pathStyle)


            ''' <summary>
            ''' Returns the internal list itself, not a copy, so changes a caller makes to it alter
            ''' what FolderToKml later writes.
            ''' </summary>
            Public ReadOnly Property getMyPlacemarks As List(Of Placemark)
                Get
                    Return myPlacemarks
                End Get
            End Property

            Public ReadOnly Property getMyPaths As List(Of Path)
                Get
                    Return myPaths
                End Get
            End Property

            Public ReadOnly Property getMyPlacemarkStyles As List(Of placemarkStyle)
                Get
                    Return myPlacemarkStyles
                End Get
            End Property

            Public ReadOnly Property getMyPathStyles As List(Of pathStyle)
                Get
                    Return myPathStyles
                End Get
            End Property


            Public ReadOnly Property getName As String
                Get
                    Return name
                End Get
            End Property

            ' Methoden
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
                myPlacemarkStyles.Add(myPlacemarkStyle)
            End Sub

            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                myPathStyles.Add(myPathStyle)
            End Sub

        End Class


        ''' <summary>
        ''' One point feature; lng, lat and z are written in that order by PlacemarkToKml.
        ''' </summary>
        Public Class Placemark
            Public Sub New()
                MyBase.New
            End Sub

            Public lat, lng, z As Double
            Public styleName, name, altitudeMode, description As String

        End Class

        ''' <summary>
        ''' A line feature whose coordinates list must hold complete x,y,z triples.
        ''' </summary>
        Public Class Path
            Public Sub New()
                MyBase.New
            End Sub

            Public name As String
            Public coordinates As List(Of Double)
            Public tessellate, description, styleName, altitudeMode As String

        End Class


        ''' <summary>
        ''' Style data for points; styleName must match the styleName of the placemarks meant to use
        ''' it.
        ''' </summary>
        Public Class placemarkStyle
            Public Sub New()
                MyBase.New
            End Sub

            Public styleName, color, iconPath As String
            Public iconScale, textHeight As Double

        End Class


        ''' <summary>
        ''' Style data for paths; lineWidth becomes the LineStyle width.
        ''' </summary>
        Public Class pathStyle
            Public Sub New()
                MyBase.New
            End Sub

            Public styleName, color As String
            Public lineWidth As Double

        End Class

        Public Class Class_SelectEntitesForKmlExport2
            Public Sub New
                MyBase.New
            End Sub


        End Class

    End Class
End Class
