' Builds a KML document in memory and writes it out as a text file. Document collects placemarks,
' paths, their styles and folders in lists through its add methods. save then opens the file set
' by name, writes a fixed header and StyleMap, and asks KmlWriter to turn each item into a KML
' string, which it writes in a fixed group order. folder holds the same four kinds of item, and
' KmlWriter.folderToKml wraps them in one Folder element. The remaining classes are plain field
' holders, and name must be called before save because save opens its file from the stored path.
Imports System.IO

Partial Public Class acad2025_x64
    Partial Public Class Class_CadCommands
        ''' <summary>
        ''' Holds four corners as separate x, y, z doubles, plus layer name, color and lineweight
        ''' kept as strings.
        ''' </summary>
        Public Class my3dFace
            Public x1, y1, z1 As Double
            Public x2, y2, z2 As Double
            Public x3, y3, z3 As Double
            Public x4, y4, z4 As Double
            Public LayerName, Color, lineweight As String

            ''' <summary>
            ''' Builds a new list on every read, flattening corners 1 to 4 as x,y,z triples into 12
            ''' values; changing the returned list does not change the fields.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Return New List(Of Double) From {x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4}
                End Get
            End Property
        End Class

'' 创建document对象
        Public Class Document
                ''' <summary>
                ''' This is both the path handed to StreamWriter and, through GetFileName, the text
                ''' of the document's name element; it stays Nothing until name is called.
                ''' </summary>
                Private fileName As String
                Private placemarks As List(Of Placemark) '' 标记placemark
                Private paths As List(Of Path) '' 路径
'' 新增的，用于存放不同样色的标记和路径，找到修改颜色的关键
                Private placemarkStyles As List(Of placemarkStyle)
                Private pathStyles As List(Of pathStyle)

                ''' <summary>
                ''' Folders are written after all top-level items, each becoming one Folder element.
                ''' </summary>
                Private folders As List(Of folder)
                ''' <summary>
                ''' All five lists start empty, so the add methods and the Count checks in save
                ''' never meet Nothing.
                ''' </summary>
                Public Sub New()

                    placemarks = New List(Of Placemark)()
                    paths = New List(Of Path)()
                    placemarkStyles = New List(Of placemarkStyle)()
                    pathStyles = New List(Of pathStyle)()
                    folders = New List(Of folder)()
                End Sub

'' 设置此kml文件的文件名
                Public Sub name(name As String)
                    ' Only stores the path; nothing touches the file until save runs.
                    fileName = name
                End Sub

                ''' <summary>
                ''' The add methods append without any check, so adding the same object twice writes
                ''' it twice, and a Nothing entry only fails later, in save, when its fields are
                ''' read.
                ''' </summary>
                Public Sub addPlacemark(myPlacemark As Placemark)
                    placemarks.Add(myPlacemark)
                End Sub

                Public Sub addPath(myPath As Path)
                    paths.Add(myPath)
                End Sub

                Public Sub addPlacemarkStyle(myPlacemarkStyle As placemarkStyle)
                    placemarkStyles.Add(myPlacemarkStyle)
                End Sub

                Public Sub addPathStyle(myPathStyle As pathStyle)
                    pathStyles.Add(myPathStyle)
                End Sub

                Public Sub addFolder(myFolder As folder)
                    folders.Add(myFolder)
                End Sub

                ''' <summary>
                ''' Output order is the fixed StyleMap, then placemark styles, then path styles, then
                ''' placemarks, then paths, then folders. Each group keeps the order in which it was added.
                ''' </summary>
                Public Sub save()

                    Dim writer As StreamWriter

                    ' Passing False for append overwrites any existing file; StreamWriter's
                    ' default encoding is UTF-8, matching the header written below.
                    writer = New StreamWriter(fileName, False)
                    ' Finally closes the file even when a KmlWriter call throws, which leaves a
                    ' partly written file behind.
                    Try

                    ' Each write goes to the file at once rather than waiting for Close.
                    writer.AutoFlush = True
                    ''设置输出的格式
                    writer.WriteLine("<?xml version='1.0' encoding='utf-8'?>")
                    writer.WriteLine("<kml xmlns='http://www.opengis.net/kml/2.2'>")
                    writer.WriteLine("<Document>")
                    ' Only the last part of the path is used, so "C:\out\roads.kml" gives
                    ' "roads.kml", escaped for XML.
                    writer.WriteLine("<name>" & System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(fileName)) & "</name>")
                    writer.WriteLine("<open>1</open>")
                    writer.WriteLine("<visibility>1</visibility>")
                    ' This StyleMap is written on every save, whatever styles were added, with a
                    ' single Pair for the normal key.
                    writer.WriteLine("<StyleMap id='msn_placemark_circle'>")
                    writer.WriteLine("<Pair>")
                    writer.WriteLine("<key>normal</key>")
                    writer.WriteLine("<styleUrl>#sh_placemark_circle</styleUrl>")
                    writer.WriteLine("</Pair>")

                    writer.WriteLine("</StyleMap>")

                    ' The KmlWriter strings contain no line breaks and are written with Write, so
                    ' every style and item lands on one line that ends only when the closing
                    ' Document tag is written.
                    If placemarkStyles.Count > 0 Then
                        Dim i As Integer
                        For i = 0 To placemarkStyles.Count - 1 Step 1
                            ' KmlWriter keeps no fields, so each call's output depends only on its
                            ' argument.
                            Dim newWriteLayer As New KmlWriter
                            writer.Write(newWriteLayer.placemarkStyleToKml(placemarkStyles(i)))
                        Next
                    End If

                    ' Path styles follow the placemark styles so that every Style element comes
                    ' before the items that refer to it.
                    If pathStyles.Count > 0 Then
                        Dim i As Integer
                        For i = 0 To pathStyles.Count - 1 Step 1
                            Dim newWritePathStyle As New KmlWriter
                            writer.Write(newWritePathStyle.pathStyleToKml(pathStyles(i)))
                        Next
                    End If

                    ' Placemarks are written before paths whatever order the two kinds were added
                    ' in.
                    If placemarks.Count > 0 Then
                        Dim i As Integer
                        For i = 0 To placemarks.Count - 1 Step 1
                            Dim newWritePlace As New KmlWriter
                            writer.Write(newWritePlace.placemarkToKml(placemarks(i)))
                        Next


                    End If

                    If paths.Count > 0 Then
                        Dim i As Integer
                        For i = 0 To paths.Count - 1 Step 1
                            Dim newWritePath As New KmlWriter
                            writer.Write(newWritePath.pathToKml(paths(i)))
                        Next
                    End If

                    ' Each folder is written as a whole, with its own styles and items inside it.
                    If folders.Count > 0 Then
                        For Each f As folder In folders
                            Dim newWritefolder As New KmlWriter
                            writer.Write(newWritefolder.folderToKml(f))
                        Next
                    End If
                    writer.WriteLine("</Document>")
                    writer.WriteLine("</kml>")

                    Finally
                    ' Close already releases the file, and the Dispose that follows has no further
                    ' effect.
                    writer.Close()
                    writer.Dispose()
                    End Try
                End Sub
            End Class
            ''' <summary>
            ''' Each function builds one KML element as a single string with no line breaks,
            ''' accumulating it in the function-name variable, which is the return value.
            ''' </summary>
            Private Class KmlWriter

                ''' <summary>
                ''' Names and descriptions are XML-escaped, so "&amp;" or "&lt;" in them is kept as text.
                ''' </summary>
                Public Function placemarkToKml(ByVal e As Placemark) As String
                    placemarkToKml = ""
                    placemarkToKml = placemarkToKml & "<Placemark>"
                    placemarkToKml = placemarkToKml & "<name>" & System.Security.SecurityElement.Escape(e.name) & "</name>"

                    ' In VB, Nothing compares equal to "", so the description element is also left
                    ' out when description was never set.
                    If e.description <> "" Then
                        placemarkToKml = placemarkToKml & "<description>" & System.Security.SecurityElement.Escape(e.description) & "</description>"
                    End If
                    ' KML resolves a style in the same file as "#" followed by its id.
                    placemarkToKml = placemarkToKml & "<styleUrl>#" & e.styleName & "</styleUrl>"
                    placemarkToKml = placemarkToKml & "<Point>"
                    ' altitudeMode is inserted as given, so it must already be a value KML
                    ' accepts.
                    placemarkToKml = placemarkToKml & "<altitudeMode>" & e.altitudeMode & "</altitudeMode>"
                    ' KML puts longitude first, so lat 31.2, lng 121.5, z 0 gives "121.5,31.2,0",
                    ' with each number formatted by PointDecimal.
                    placemarkToKml = placemarkToKml & "<coordinates>" & PointDecimal(e.lng) & "," & PointDecimal(e.lat) & "," & PointDecimal(e.z) & "</coordinates>"
                    placemarkToKml = placemarkToKml & "</Point>"
                    placemarkToKml = placemarkToKml & "</Placemark>"


                End Function
                ''' <summary>
                ''' Writes a path as a Placemark holding a LineString; name, styleName, tessellate
                ''' and altitudeMode are inserted as given.
                ''' </summary>
                Public Function pathToKml(ByVal e As Path) As String
                    pathToKml = ""
                    pathToKml = pathToKml & "<Placemark>"
                    pathToKml = pathToKml & "<name>" & e.name & "</name>"
                    pathToKml = pathToKml & "<styleUrl>#" & e.styleName & "</styleUrl>"
                    pathToKml = pathToKml & "<LineString>"
                    pathToKml = pathToKml & "<tessellate>" & e.tessellate & "</tessellate>"
                    pathToKml = pathToKml & "<altitudeMode>" & e.altitudeMode & "</altitudeMode>"
                    pathToKml = pathToKml & "<coordinates>"

                    ' coordinates is read as consecutive lng, lat, z triples, so its Count must be
                    ' a multiple of three because i+1 and i+2 are read on each step. For example,
                    ' six values give i = 0 and i = 3, which produces "a,b,c d,e,f " with a
                    ' trailing space. An empty list gives an empty coordinates element.
                    For i As Integer = 0 To e.coordinates.Count - 1 Step 3
                        Dim xTxt As String = PointDecimal(e.coordinates(i))
                        Dim yTxt As String = PointDecimal(e.coordinates(i + 1))
                        Dim zTxt As String = PointDecimal(e.coordinates(i + 2))
                        pathToKml = pathToKml & xTxt & "," & yTxt & "," & zTxt & " "
                    Next

                    pathToKml = pathToKml & "</coordinates>"
                    pathToKml = pathToKml & "</LineString>"
                    pathToKml = pathToKml & "</Placemark>"


                End Function
                ''' <summary>
                ''' The Style id is the bare styleName, which matches the "#" plus styleName that
                ''' placemarkToKml writes, so a placemark and its style must share the same
                ''' styleName.
                ''' </summary>
                Public Function placemarkStyleToKml(ByVal e As placemarkStyle) As String
                    placemarkStyleToKml = ""
                    placemarkStyleToKml = placemarkStyleToKml & "<Style id='" & e.styleName & "'>"
                    placemarkStyleToKml = placemarkStyleToKml & "<IconStyle>"
                    ' iconScale sets the icon's size, while color and textHeight go to the label,
                    ' not to the icon.
                    placemarkStyleToKml = placemarkStyleToKml & "<scale>" & PointDecimal(e.iconScale) & "</scale>"
                    placemarkStyleToKml = placemarkStyleToKml & "<Icon>"
                    placemarkStyleToKml = placemarkStyleToKml & "<href>" & e.iconPath & "</href>"
                    placemarkStyleToKml = placemarkStyleToKml & "</Icon>"
                    placemarkStyleToKml = placemarkStyleToKml & "</IconStyle>"
                    placemarkStyleToKml = placemarkStyleToKml & "<LabelStyle>"
                    placemarkStyleToKml = placemarkStyleToKml & "<color>" & e.color & "</color>"
                    placemarkStyleToKml = placemarkStyleToKml & "<height>" & PointDecimal(e.textHeight) & "</height>"
                    placemarkStyleToKml = placemarkStyleToKml & "</LabelStyle>"
                    placemarkStyleToKml = placemarkStyleToKml & "</Style>"
                End Function
                ''' <summary>
                ''' Produces a Style holding only a LineStyle, whose id must match the styleName of
                ''' the paths that use it.
                ''' </summary>
                Public Function pathStyleToKml(ByVal e As pathStyle) As String
                    pathStyleToKml = ""
                    pathStyleToKml = pathStyleToKml & "<Style id='" & e.styleName & "'>"
                    pathStyleToKml = pathStyleToKml & "<LineStyle>"
                    pathStyleToKml = pathStyleToKml & "<color>" & e.color & "</color>"
                    pathStyleToKml = pathStyleToKml & "<width>" & PointDecimal(e.lineWidth) & "</width>"
                    pathStyleToKml = pathStyleToKml & "</LineStyle>"
                    pathStyleToKml = pathStyleToKml & "</Style>"
                End Function
                ''' <summary>
                ''' Uses the same group order as save, but with no StyleMap, and returns everything
                ''' wrapped in one Folder element.
                ''' </summary>
                Public Function folderToKml(ByVal e As folder) As String
                    folderToKml = ""
                    ' These new lists are replaced at once by references to the folder's own
                    ' lists, so nothing is copied.
                    Dim placemarks As New List(Of Placemark)
                    Dim paths As New List(Of Path)
                    Dim placemarkStyles As New List(Of placemarkStyle)
                    Dim pathStyles As New List(Of pathStyle)

                    placemarks = e.getMyPlacemarks
                    paths = e.getMyPaths
                    placemarkStyles = e.getMyPlacemarkStyles
                    pathStyles = e.getMyPathStyles

                    '' 先写文件夹名字
                    folderToKml = folderToKml & "<Folder>"
                    ' A folder whose name was never set writes an empty name element, because name
                    ' starts as "".
                    folderToKml = folderToKml & "<name>" & System.Security.SecurityElement.Escape(e.getName) & "</name>"


                    If placemarkStyles.Count > 0 Then
                        For i As Integer = 0 To placemarkStyles.Count - 1 Step 1
                            Dim newPlacemakeStyleSave As New KmlWriter
                            folderToKml = folderToKml & newPlacemakeStyleSave.placemarkStyleToKml(placemarkStyles(i))
                        Next
                    End If
                    If pathStyles.Count > 0 Then
                        For i As Integer = 0 To pathStyles.Count - 1 Step 1
                            Dim newPathStyleSave As New KmlWriter
                            folderToKml = folderToKml & newPathStyleSave.pathStyleToKml(pathStyles(i))
                        Next
                    End If

                    If placemarks.Count > 0 Then

                        For i As Integer = 0 To placemarks.Count - 1 Step 1
                            Dim newPlacemarkSave As New KmlWriter
                            folderToKml = folderToKml & newPlacemarkSave.placemarkToKml(placemarks(i))
                        Next
                    End If
                    If paths.Count > 0 Then
                        For i As Integer = 0 To paths.Count - 1 Step 1
                            Dim newPathSave As New KmlWriter
                            folderToKml = folderToKml & newPathSave.pathToKml(paths(i))
                        Next
                    End If
                    folderToKml = folderToKml & "</Folder>"

                End Function
            End Class

            ''' <summary>
            ''' The getters return the live lists rather than copies, so callers can also add or
            ''' remove items through them.
            ''' </summary>
            Public Class folder
                Private name As String = ""
                Private placemarks As List(Of Placemark)
                Private paths As List(Of Path)
                Private placemarkStyles As List(Of placemarkStyle)
                Private pathStyles As List(Of pathStyle)

                Public Sub New()
                    placemarks = New List(Of Placemark)()
                    paths = New List(Of Path)()
                    placemarkStyles = New List(Of placemarkStyle)()
                    pathStyles = New List(Of pathStyle)()
                End Sub

                Public ReadOnly Property getMyPlacemarks() As List(Of Placemark)
                    Get
                        Return placemarks
                    End Get
                End Property

                Public ReadOnly Property getMyPaths() As List(Of Path)
                    Get
                        Return paths
                    End Get
                End Property
                Public ReadOnly Property getMyPlacemarkStyles() As List(Of placemarkStyle)
                    Get
                        Return placemarkStyles
                    End Get
                End Property
                Public ReadOnly Property getMyPathStyles() As List(Of pathStyle)
                    Get
                        Return pathStyles
                    End Get
                End Property
                Public ReadOnly Property getName() As String
                    Get
                        Return name
                    End Get
                End Property
                ''' <summary>
                ''' Replaces the name used for the Folder element's name when the folder is written.
                ''' </summary>
                Public Sub setName(ByVal name As String)
                    Me.name = name
                End Sub

                ''' <summary>
                ''' Items are written in the order they are added, with no check for duplicates.
                ''' </summary>
                Public Sub addPlacemark(myPlacemark As Placemark)
                    placemarks.Add(myPlacemark)
                End Sub

                Public Sub addPath(myPath As Path)
                    paths.Add(myPath)
                End Sub
                Public Sub addPlacemarkStyle(myPlacemarkStyle As placemarkStyle)
                    placemarkStyles.Add(myPlacemarkStyle)
                End Sub

                Public Sub addPathStyle(myPathStyle As pathStyle)
                    pathStyles.Add(myPathStyle)
                End Sub
            End Class

            ''' <summary>
            ''' z is written as the third coordinate, after lng and lat.
            ''' </summary>
            Public Class Placemark

                Public lat, lng, z As Double

                Public styleName As String
                Public name As String
                Public altitudeMode As String
                Public description As String


            End Class

            Public Class Path

                Public name As String
                ''' <summary>
                ''' Flat list of lng, lat, z values, three for each vertex.
                ''' </summary>
                Public coordinates As List(Of Double)
                Public tessellate As String
                Public description As String
                Public styleName As String
                Public altitudeMode As String

            End Class
            ''' <summary>
            ''' styleName is both the Style id and the value that placemarks put in their styleUrl.
            ''' </summary>
            Public Class placemarkStyle
                Public styleName As String
                Public color As String
                Public iconScale As Double
                Public iconPath As String
                Public textHeight As Double
            End Class
            ''' <summary>
            ''' lineWidth is formatted by PointDecimal into the LineStyle width.
            ''' </summary>
            Public Class pathStyle
                Public styleName As String
                Public color As String
                Public lineWidth As Double
            End Class

        End Class
    End Class
