' Holds the plain data classes for drawing entities read from a CAD source and the document object
' that writes them out as a KML file. Layer, point and line objects turn a colour code into a hex
' colour string by mapping a letter or numeric index to a row of the hexcolors resource. Polyline,
' circle and face objects expose their geometry as flat lists of doubles; the circle builds its
' outline from its centre and radius. The Document collects styles, placemarks, paths and folders
' through its add methods and needs SetName before save. Save then streams them, in a fixed order,
' into one KML file, with KmlWriter rendering each item.
Partial Public Class ixneNex
#Region "CAD Commands class"
    Partial Public Class Class_CadCommands_elmeTo

#Region "LAYER PROPERTIES"
        Partial Public Class mylayer
            ''' <summary>
            ''' Either one of the letter codes handled below or a numeric colour index held as text;
            ''' any other text makes rgbKMLcolor throw when it is cast to Integer.
            ''' </summary>
            Public LayerColor As String
            Private _cachedHexColor As String
            Private _colorIndex As String
            ''' <summary>
            ''' Maps the code to an index, for example "R" to 1, or "-12" to 12 through Math.Abs.
            ''' Any value above 255 falls back to index 0. It returns that row of the hexcolors
            ''' resource split on carriage returns, so the resource must split into at least index+1
            ''' entries. The resource is re-read and re-split on every call, and the result is
            ''' stored in _cachedHexColor but never read back.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim rgbclayer As Integer
                    Select Case LayerColor
                        Case "X"
                            _colorIndex = 7
                        Case "R"
                            _colorIndex = 1
                        Case "Y"
                            _colorIndex = 2
                        Case "V"
                            _colorIndex = 3
                        Case "T"
                            _colorIndex = 4
                        Case "M"
                            _colorIndex = 5
                        Case "A"
                            _colorIndex = 6
                        Case "B"
                            _colorIndex = 7
                        ' A number given directly, such as "42", is kept as the index; the String
                        ' field holds the literal codes above as text too ("7", "1", …).
                        Case Else
                            _colorIndex = LayerColor
                    End Select
                    rgbclayer = Math.Abs(CType(_colorIndex, Integer))
                    If rgbclayer > 255 Then rgbclayer = 0
                    Dim colorsArray As String() = My.Resources.hexcolors.Split(vbCr)
                    _cachedHexColor = colorsArray(rgbclayer)
                    Return _cachedHexColor
                End Get
            End Property
        End Class

#End Region

#Region "POLYLINE"
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates() As Double

            ''' <summary>
            ''' Returns a new list copied element by element from Coordinates, so changing the list
            ''' does not touch the array. An empty array gives an empty list, and a Nothing array
            ''' makes UBound throw.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim lwcoord As New List(Of Double)
                    Dim counter As Integer
                    For counter = 0 To UBound(Coordinates)
                        lwcoord.Add(Coordinates(counter))
                    Next
                    Return lwcoord
                End Get
            End Property
        End Class
#End Region

#Region "POINT"
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Private _cachedHexColor As String
            Private _colorIndex As String

            ''' <summary>
            ''' Works the same way as the layer colour: letter or number to an index, 0 for anything
            ''' above 255, then a row of the hexcolors resource.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim rgbcpoint As Integer
                    Select Case Color
                        ' "N" assigns nothing, so _colorIndex keeps whatever an earlier call on
                        ' this same object left there.
                        Case "N"
                        Case "X"
                            _colorIndex = 7
                        Case "R"
                            _colorIndex = 1
                        Case "Y"
                            _colorIndex = 2
                        Case "V"
                            _colorIndex = 3
                        Case "T"
                            _colorIndex = 4
                        Case "M"
                            _colorIndex = 5
                        Case "A"
                            _colorIndex = 6
                        Case "B"
                            _colorIndex = 7
                        Case Else
                            _colorIndex = Color
                    End Select
                    rgbcpoint = Math.Abs(CType(_colorIndex, Integer))
                    If rgbcpoint > 255 Then rgbcpoint = 0
                    Dim colorsArray As String() = My.Resources.hexcolors.Split(vbCr)
                    _cachedHexColor = colorsArray(rgbcpoint)
                    Return _cachedHexColor
                End Get
            End Property
        End Class
#End Region

#Region "LINE"
        Public Class myLine
            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public LayerName As String
            Public Color As String 'AutoCAD Color ID
            Private _colorIndex As String
            Private _cachedHexColor As String
            ''' <summary>
            ''' Same code-to-index lookup as the layer and point classes. A numeric Color such as
            ''' "300" passes through Math.Abs and then falls back to index 0.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim rgbcline As Integer
                    Select Case Color
                        Case "X"
                            _colorIndex = 7
                        Case "R"
                            _colorIndex = 1
                        Case "Y"
                            _colorIndex = 2
                        Case "V"
                            _colorIndex = 3
                        Case "T"
                            _colorIndex = 4
                        Case "M"
                            _colorIndex = 5
                        Case "A"
                            _colorIndex = 6
                        Case "B"
                            _colorIndex = 7
                        Case Else
                            _colorIndex = Color
                    End Select
                    rgbcline = Math.Abs(CType(_colorIndex, Integer))
                    If rgbcline > 255 Then rgbcline = 0
                    Dim colorsArray As String() = My.Resources.hexcolors.Split(vbCr)
                    _cachedHexColor = colorsArray(rgbcline)
                    Return _cachedHexColor
                End Get
            End Property
        End Class

#End Region

#Region "3DPOLYLINE"
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double

            ''' <summary>
            ''' Copies Coordinates into a fresh list exactly as the 2D polyline does. There is no
            ''' separate elevation field here, so any Z values come only from the array itself.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim lwcoord As New List(Of Double)
                    Dim counter As Integer
                    For counter = 0 To UBound(Coordinates)
                        lwcoord.Add(Coordinates(counter))
                    Next
                    Return lwcoord
                End Get
            End Property
        End Class
#End Region

#Region "TEXT"
        Public Structure myText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure
#End Region
#Region "MULTILINE TEXT"
        Public Structure myMText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure
#End Region

#Region "TRANSFORMATIONS"

#Region "CIRCLE"
        Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String
            ''' <summary>
            ''' Measures the angle from the +Y axis toward +X, because X uses Sin and Y uses Cos.
            ''' Angle 0 gives (CenterX, CenterY+Radius), and π/2 gives (CenterX+Radius, CenterY).
            ''' </summary>
            Private Sub PointOnCircle(ByVal CenterX As Double, ByVal CenterY As Double, ByVal Radius As Double, ByVal ArcAngle As Double, ByRef X As Double, ByRef Y As Double)
                X = CenterX + Radius * Math.Sin(ArcAngle)
                Y = CenterY + Radius * Math.Cos(ArcAngle)
            End Sub
            ''' <summary>
            ''' Emits DefaultPrecision evenly spaced points as x,y,z triples, all at the centre's z,
            ''' plus a repeat of the first point so the ring closes. That makes
            ''' 3*(DefaultPrecision+1) doubles. For example, with a precision of 4 the step is π/2.
            ''' With centre (0,0), radius 1 and z = 5, the points are (0,1), (1,0), (0,-1), (-1,0)
            ''' and (0,1) again, each followed by 5, for 15 doubles.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim circlevertex As New List(Of Double)
                    Dim counter As Integer
                    Dim arc_step = (2 * Math.PI) / GeometryHelpers.GeometryUtils.DefaultPrecision
                    Dim tmp, tmpx, tmpy As Double
                    For counter = 0 To GeometryHelpers.GeometryUtils.DefaultPrecision - 1
                        tmp = arc_step * counter
                        PointOnCircle(x, y, Radius, tmp, tmpx, tmpy)
                        circlevertex.Add(tmpx)
                        circlevertex.Add(tmpy)
                        circlevertex.Add(z)
                    Next counter
                    ' Angle 0 reproduces the first vertex exactly, which avoids a rounding gap
                    ' that computing 2π could leave.
                    PointOnCircle(x, y, Radius, 0, tmpx, tmpy)
                    circlevertex.Add(tmpx)
                    circlevertex.Add(tmpy)
                    circlevertex.Add(z)

                    Return circlevertex
                End Get
            End Property
        End Class

#End Region

#Region "FACE"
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
            ''' Returns the four corners as 12 doubles in the order x1,y1,z1 through x4,y4,z4; the
            ''' fourth corner is included even when it repeats the third.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get

                    Dim f3dface As New List(Of Double) From {x1, y1, z1, x2, y2, z2, x3, y3, z3, x4, y4, z4}
                    Return f3dface
                End Get
            End Property
        End Class
#End Region

#End Region
        Partial Public Class Document
            ''' <summary>
            ''' Set only by SetName; both the output path and the source of the document's name
            ''' element.
            ''' </summary>
            Dim _filePath As String
            Dim _placemarks As List(Of Placemark)
            Dim _paths As List(Of Path)

            Dim _placemarkStyles As List(Of placemarkStyle)
            Dim myPathStyleCollection As List(Of pathStyle)

            Dim _folders As List(Of folder)
            ''' <summary>
            ''' Creates every collection up front, so the add methods and save never meet a Nothing
            ''' list even when nothing was added.
            ''' </summary>
            Public Sub New()
                MyBase.New()
                _placemarks = New List(Of Placemark)
                _paths = New List(Of Path)

                _placemarkStyles = New List(Of placemarkStyle)
                myPathStyleCollection = New List(Of pathStyle)

                _folders = New List(Of folder)
            End Sub
            ''' <summary>
            ''' Must be called before save, because save opens a StreamWriter on this value.
            ''' </summary>
            Public Sub SetName(ByVal name As String)
                _filePath = name
            End Sub
            Public Sub addPlacemark(ByVal myPlacemark As Placemark)
                _placemarks.Add(myPlacemark)
            End Sub
            Public Sub addPath(ByVal myPath As Path)
                _paths.Add(myPath)
            End Sub

            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As placemarkStyle)
                _placemarkStyles.Add(myPlacemarkStyle)
            End Sub
            Public Sub addPathStyle(ByVal myPathStyle As pathStyle)
                myPathStyleCollection.Add(myPathStyle)
            End Sub
            Public Sub addFolder(ByVal myFolder As folder)
                _folders.Add(myFolder)
            End Sub

            ''' <summary>
            ''' Opens the file with append set to False, so an existing file is overwritten. The
            ''' output goes in this order: XML and kml headers, the document name and LookAt, one
            ''' fixed style, placemark styles, path styles, placemarks, paths, folders, and then the
            ''' closing tags. Each item is written in the order it was added. Each KmlWriter call
            ''' returns a text fragment that is written without a line break, so the fragments must
            ''' carry their own.
            ''' </summary>
            Public Sub save()
                Dim sw As New IO.StreamWriter(_filePath, False)
                ' Flushes after every write, so text written before any later failure already
                ' reaches the file.
                sw.AutoFlush = True
                sw.WriteLine("<?xml version='1.0' encoding='utf-8'?>")
                sw.WriteLine("<kml xmlns=""http://earth.google.com/kml/2.1"">")
                sw.WriteLine("<Document>")
                ' Only the file-name part of the path is used, and it is XML-escaped so characters
                ' such as & or < in the name do not break the markup.
                sw.WriteLine("<name>" & System.Security.SecurityElement.Escape(IO.Path.GetFileName(_filePath)) & "</name>")
                sw.WriteLine("<visibility>1</visibility>")
                sw.WriteLine("<open>1</open>")
                sw.WriteLine("<description>converted with elmeTo2022 from calmenex electronics</description>")
                sw.WriteLine("<LookAt>")
                sw.WriteLine("<longitude>0</longitude>")
                sw.WriteLine("<latitude>0</latitude>")
                sw.WriteLine("<altitude>0</altitude>")
                sw.WriteLine("<range>10000000</range>")
                sw.WriteLine("<tilt>0</tilt>")
                sw.WriteLine("<heading>0</heading>")
                sw.WriteLine("</LookAt>")

                ' Written on every save, whether or not any style was added, alongside the styles
                ' built from the collections below.
                sw.WriteLine("<Style id=""sh_noname_copy0"">")
                sw.WriteLine("<IconStyle>")
                sw.WriteLine("</IconStyle>")
                sw.WriteLine("<LabelStyle>")
                sw.WriteLine("</LabelStyle>")
                sw.WriteLine("<LineStyle>")
                sw.WriteLine("<color>ff00aa00</color>")
                sw.WriteLine("</LineStyle>")
                sw.WriteLine("<ListStyle>")
                sw.WriteLine("</ListStyle>")
                sw.WriteLine("</Style>")
                If _placemarkStyles.Count > 0 Then
                    For i = 0 To _placemarkStyles.Count - 1
                        ' A new KmlWriter is created for each item; the loops share no writer
                        ' state.
                        Dim myPlacemarkStyleKMLWriter As New KmlWriter
                        sw.Write(myPlacemarkStyleKMLWriter.WritePlacemarkStyle(_placemarkStyles.Item(i)))
                    Next i
                End If
                For Each s As pathStyle In myPathStyleCollection
                    sw.Write(New KmlWriter().WritePathStyle(s))
                Next

                If _placemarks.Count > 0 Then
                    For i = 0 To _placemarks.Count - 1
                        Dim myPlacemarkKMLWriter As New KmlWriter
                        sw.Write(myPlacemarkKMLWriter.WritePlacemark(_placemarks.Item(i)))
                    Next i
                End If
                For Each p As Path In _paths
                    sw.Write(New KmlWriter().WritePath(p))
                Next

                If _folders.Count > 0 Then
                    For Each fold As folder In _folders
                        Dim myfolderKMLWriter As New KmlWriter
                        sw.Write(myfolderKMLWriter.WriteFolder(fold))
                    Next
                End If
                ' Closes the Document and kml elements opened at the top; these must follow every
                ' fragment above for the file to be well-formed.
                sw.WriteLine("</Document>")
                sw.WriteLine("</kml>")
                sw.Close()
                sw.Dispose()
            End Sub

        End Class

    End Class
#End Region

End Class
