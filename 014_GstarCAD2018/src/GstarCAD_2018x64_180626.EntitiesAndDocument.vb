' Holds drawing entities as plain public fields and writes them out as a KML document. The layer,
' point and line classes each turn their colour text into an index (0 to 255) and read the
' matching line of the hexcolors resource. The polyline, circle and 3D face classes flatten their
' geometry into x, y, z triples in a List(Of Double), and a circle is traced as a closed ring of
' points. Document gathers placemarks, paths, their styles and folders through its add methods.
' Its name method must set the target path before save is called, because save opens that path and
' has KmlWriter render each collected item.
Imports System.Math
Imports System.IO


Partial Public Class GstarCAD_2018x64_180626

    Partial Public Class Class_CadCommands_GstarCAD

        Partial Public Class mylayer
            ''' <summary>
            ''' Cache of the last result. Each read of rgbKMLcolor overwrites it, so it only
            ''' reflects the most recent call.
            ''' </summary>
            Dim myrgbcolor As String
            Dim ColorNumber As String
            ''' <summary>
            ''' LayerColor may be a colour name or a number in text form. The names Red to Magenta
            ''' become 1 to 6, "ByLayer", "ByBlock" and "7" become 7, and any other text must parse
            ''' with CInt or the getter throws.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    Select Case LayerColor
                        Case "7"
                            ColorNumber = "7"
                        Case "ByLayer"
                            ColorNumber = "7"
                        Case "ByBlock"
                            ColorNumber = "7"
                        Case "Red"
                            ColorNumber = "1"
                        Case "Yellow"
                            ColorNumber = "2"
                        Case "Green"
                            ColorNumber = "3"
                        Case "Cyan"
                            ColorNumber = "4"
                        Case "Blue"
                            ColorNumber = "5"
                        Case "Magenta"
                            ColorNumber = "6"
                        Case Else
                            ColorNumber = LayerColor
                    End Select
                    ' A negative number is taken as its absolute value, so "-3" reads the same
                    ' entry as "3". Anything above 255 falls back to entry 0, which keeps the
                    ' index inside 0 to 255.
                    Dim myvalue As Integer = Math.Abs(CInt(ColorNumber))
                    If myvalue > 255 Then myvalue = 0
                    Dim myhexcolors As String
                    myhexcolors = My.Resources.hexcolors
                    ' The resource is split on carriage returns only, and entry n of the result is
                    ' the value returned for colour number n. For example, "Yellow" gives 2 and
                    ' returns the third piece.
                    Dim metni() = myhexcolors.Split(vbCr)
                    myrgbcolor = metni(myvalue)
                    Return myrgbcolor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Flat record for a lightweight polyline. Coordinates is expected to be filled by the
        ''' caller before Vertices is read.
        ''' </summary>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            ''' <summary>
            ''' Flat array of ordinates read in order by Vertices. If it is Nothing, UBound throws
            ''' when Vertices is read.
            ''' </summary>
            Public Coordinates As Double()
            ''' <summary>
            ''' Feltoltjuk a Vertices tagot
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Vertices = New List(Of Double)
                    For metni = 0 To UBound(Coordinates)
                        Vertices.Add(Coordinates(metni))
                    Next
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Point record whose Color is resolved with the same name-to-index rules as the layer
        ''' colour.
        ''' </summary>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Dim myrgbcolor As String
            Dim ColorNumber As String
            ''' <summary>
            ''' Visszaadja a layer szin rgb erteket
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    Select Case Color
                        Case "7"
                            ColorNumber = "7"
                        Case "ByLayer"
                            ColorNumber = "7"
                        Case "ByBlock"
                            ColorNumber = "7"
                        Case "Red"
                            ColorNumber = "1"
                        Case "Yellow"
                            ColorNumber = "2"
                        Case "Green"
                            ColorNumber = "3"
                        Case "Cyan"
                            ColorNumber = "4"
                        Case "Blue"
                            ColorNumber = "5"
                        Case "Magenta"
                            ColorNumber = "6"
                        Case Else
                            ColorNumber = Color
                    End Select
                    Dim myvalue As Integer = Math.Abs(CInt(ColorNumber))
                    If myvalue > 255 Then myvalue = 0
                    Dim myhexcolors As String
                    myhexcolors = My.Resources.hexcolors
                    Dim metni() = myhexcolors.Split(vbCr)
                    myrgbcolor = metni(myvalue)
                    Return myrgbcolor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Line segment from (x1, y1, z1) to (x2, y2, z2), with its own colour resolution.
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
            Dim ColorNumber As String
            Dim myrgbcolor As String
            ''' <summary>
            ''' Visszaadja a layer szin hexa kodjat
            ''' </summary>
            ''' <returns>string a szin hexa kodja</returns>
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    Select Case Color
                        Case "7"
                            ColorNumber = "7"
                        Case "ByLayer"
                            ColorNumber = "7"
                        Case "ByBlock"
                            ColorNumber = "7"
                        Case "Red"
                            ColorNumber = "1"
                        Case "Yellow"
                            ColorNumber = "2"
                        Case "Green"
                            ColorNumber = "3"
                        Case "Cyan"
                            ColorNumber = "4"
                        Case "Blue"
                            ColorNumber = "5"
                        Case "Magenta"
                            ColorNumber = "6"
                        Case Else
                            ColorNumber = Color
                    End Select
                    Dim myvalue As Integer = Math.Abs(CInt(ColorNumber))
                    If myvalue > 255 Then myvalue = 0
                    Dim myhexcolors As String
                    myhexcolors = My.Resources.hexcolors
                    Dim metni() = myhexcolors.Split(vbCr)
                    myrgbcolor = metni(myvalue)
                    Return myrgbcolor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Three-dimensional polyline record. Unlike the lightweight form it has no separate
        ''' Elevation, so its Coordinates carry every ordinate.
        ''' </summary>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates As Double()
            ''' <summary>
            ''' Feltoltjuk a Vertices tagot
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Vertices = New List(Of Double)
                    For metni = 0 To UBound(Coordinates)
                        Vertices.Add(Coordinates(metni))
                    Next
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Being a Structure, a myText is copied on assignment, so changing a copy leaves the
        ''' stored value unchanged.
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

        ''' <summary>
        ''' Same fields as myText. It is also a value type, so assignments copy it.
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

        Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String

            ''' <summary>
            ''' Approximates the circle with Eselt.mypolylinepont points spaced evenly by 2π /
            ''' count. It then appends the starting point again so the ring closes, giving 3 ×
            ''' (count + 1) doubles. With a count of 4, centre (0, 0) and radius 1, the points are
            ''' (0,1), (1,0), (0,-1), (-1,0) and then (0,1) again, all at height z.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Vertices = New List(Of Double)
                    ' The count must be positive. A count of 0 makes the step infinite and leaves
                    ' only the closing point.
                    Dim arc_step As Double = 2 * PI / Eselt.mypolylinepont
                    Dim scx As Double
                    Dim scy As Double
                    For pp = 0 To Eselt.mypolylinepont - 1
                        Dim arcAngle As Double = arc_step * pp
                        pointOnCircle(Me.x, Me.y, Me.Radius, arcAngle, scx, scy)
                        Vertices.Add(scx)
                        Vertices.Add(scy)
                        Vertices.Add(Me.z)
                    Next
                    ' Angle 0 repeats the first vertex, so the last triple equals the first and
                    ' the ring is closed.
                    pointOnCircle(Me.x, Me.y, Me.Radius, 0, scx, scy)
                    Vertices.Add(scx)
                    Vertices.Add(scy)
                    Vertices.Add(Me.z)
                End Get
            End Property

            ''' <summary>
            ''' The angle is measured from the +Y axis toward +X, so angle 0 gives (ax, ay+circleRadius)
            ''' and growing angles run clockwise; centre (10, 20), radius 5 and angle π/2 give (15,
            ''' 20).
            ''' </summary>
            Private Sub pointOnCircle(ByVal ax As Double, ByVal ay As Double, ByVal circleRadius As Double, ByVal angleInRadians As Double, ByRef ptx As Double, ByRef pty As Double)
                ptx = ax + circleRadius * Sin(angleInRadians)
                pty = ay + circleRadius * Math.Cos(angleInRadians)
            End Sub
        End Class

        ''' <summary>
        ''' Four-cornered face stored as twelve separate fields.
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
            ''' Feltoltjuk a Vertices tagot
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Vertices = New List(Of Double)
                    Vertices.Add(x1)
                    Vertices.Add(y1)
                    Vertices.Add(z1)
                    Vertices.Add(x2)
                    Vertices.Add(y2)
                    Vertices.Add(z2)
                    Vertices.Add(x3)
                    Vertices.Add(y3)
                    Vertices.Add(z3)
                    Vertices.Add(x4)
                    Vertices.Add(y4)
                    Vertices.Add(z4)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Collector for one KML output file. Items keep the order in which they were added, and
        ''' duplicates are kept.
        ''' </summary>
        Public Class Document
            Dim filePathTo As String
            Dim myClasses As New List(Of Placemark)
            Dim myClasses1 As New List(Of Path)
            Dim myStyles As New List(Of placemarkStyle)
            Dim myStyles1 As New List(Of pathStyle)
            Dim myFolder As New List(Of folder)

            ''' <summary>
            ''' Only stores the output path. Nothing is written until save runs, and calling it
            ''' again replaces the path.
            ''' </summary>
            Public Sub name(ByVal name As String)
                filePathTo = name
            End Sub

            Public Sub addPlacemark(ByVal myPlacemark As Placemark)
                myClasses.Add(myPlacemark)
            End Sub

            Public Sub addPath(ByVal myPath As Path)
                myClasses1.Add(myPath)
            End Sub

            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                myStyles.Add(myPlacemarkStyle)
            End Sub

            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                myStyles1.Add(myPathStyle)
            End Sub

            ''' <summary>
            ''' Hozzaadjuk a myfolder listahoz a mappat
            ''' </summary>
            ''' <param name="myFolder">mappa tipus</param>
            Public Sub addFolder(ByVal myFolder As folder)
                Me.myFolder.Add(myFolder)
            End Sub

            ''' <summary>
            ''' Creates or overwrites the file at filePathTo, so name must be called first. Every
            ''' item is rendered by a new KmlWriter and written in its list order.
            ''' </summary>
            Public Sub save()
                ' False means any existing file is truncated rather than appended to.
                Using sw As New StreamWriter(filePathTo, False)
                sw.AutoFlush = True
                sw.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
                sw.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">")
                sw.WriteLine("<Document>")
                ' The element is the file name with ".kmz" added, escaped for XML. For example, a
                ' path ending in "site.kml" yields "site.kml.kmz".
                sw.WriteLine("	<name>" & System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(filePathTo)) & ".kmz</name>")
                sw.WriteLine("	<open>1</open>")
                ' A fixed style with id "sn_placeholder" is always written, whether or not any
                ' items were added. An empty Document still produces valid KML with this style
                ' only.
                sw.WriteLine("	<Style id=""sn_placeholder"">")
                sw.WriteLine("		<LineStyle>")
                sw.WriteLine("			<color>ff9867ff</color>")
                sw.WriteLine("			<width>1.000000</width>")
                sw.WriteLine("		</LineStyle>")
                sw.WriteLine("		<PolyStyle>")
                sw.WriteLine("			<color>4d9867ff</color>")
                sw.WriteLine("			<fill>1</fill>")
                sw.WriteLine("		</PolyStyle>")
                sw.WriteLine("	</Style>")
                ' Output order is styles, then placemarks and paths, then folders, all inside the one
                ' Document element, so every style id is written before the placemarks and folders
                ' that follow.
                If myStyles.Count > 0 Then
                    For i = 0 To myStyles.Count - 1
                        Dim myCad_Styles As New KmlWriter
                        sw.Write(myCad_Styles.PlacemarkStyleToKml(myStyles(i)))
                    Next
                End If
                ' Path styles are written after placemark styles. Both come before any placemark
                ' or path that might refer to them.
                For Each ps As pathStyle In myStyles1
                    sw.Write(New KmlWriter().PathStyleToKml(ps))
                Next
                If myClasses.Count > 0 Then
                    For i = 0 To myClasses.Count - 1
                        Dim myCad_Placemark As New KmlWriter
                        sw.Write(myCad_Placemark.PlacemarkToKml(myClasses(i)))
                    Next
                End If
                For Each p As Path In myClasses1
                    sw.Write(New KmlWriter().PathToKml(p))
                Next
                ' Folders come last, so each folder's content follows all top-level placemarks and
                ' paths.
                If myFolder.Count > 0 Then
                    For Each items As folder In myFolder
                        Dim myFolder1 As New KmlWriter
                        sw.Write(myFolder1.FolderToKml(items))
                    Next
                End If
                ' These closing tags match the Document and kml elements opened in the header.
                sw.WriteLine("</Document>")
                sw.WriteLine("</kml>")
                sw.Close()
                sw.Dispose()
                End Using
            End Sub

        End Class

        Partial Private Class KmlFormatter
        End Class

    End Class

End Class
