' Defines the drawing-entity records (points, lines, polylines, circles, 3D faces, text) that hold
' geometry, layer and colour values, and a KML document that writes collected placemarks, paths,
' styles and folders to a file. Entity classes turn a colour name or numeric index into an entry
' of the hexcolors resource through rgbKMLcolor. Circles, faces and polylines expose their
' geometry as flat lists of doubles through Vertices. Document gathers items through its add
' methods and takes its target path from name; save then streams the KML header, styles,
' placemarks, paths and folders in that fixed order, with a new KmlWriter producing each fragment.
' FormatPlacemark shows how one placemark becomes a single-line Point element.
Partial Public Class pelvodex2020_build_200617

    Partial Public Class Class_CadCommands_Pelvodex


        Partial Public Class mylayer
            ''' <summary>
            ''' Recomputed on every read, with no caching between reads; the looked-up entry is
            ''' stored in _layerDescription as well as returned.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get

                    ' Only these exact uppercase spellings are matched, and BLACK and WHITE both
                    ' give index 7; any other text falls through to be read as a number.
                    Select Case LayerColor
                        Case "BLACK"
                            _colorIndex = "7"
                        Case "GREEN"
                            _colorIndex = "1"
                        Case "YELOW"
                            _colorIndex = "2"
                        Case "BLUE"
                            _colorIndex = "3"
                        Case "PINK"
                            _colorIndex = "4"
                        Case "GRAY"
                            _colorIndex = "5"
                        Case "DARKGRAY"
                            _colorIndex = "6"
                        Case "WHITE"
                            _colorIndex = "7"
                        Case Else
                            ' Text that is neither a listed name nor numeric, such as "RED", makes
                            ' the CType below raise an InvalidCastException.
                            _colorIndex = LayerColor
                    End Select

                    ' Negative indices are folded to positive ones, so "-12" selects the same
                    ' entry as "12".
                    Dim myint As Integer = Math.Abs(CType(_colorIndex, Integer))
                    ' Out-of-range values fall back to entry 0, so "300" gives 0; an index past
                    ' the last line of the resource would still raise IndexOutOfRangeException.
                    If myint > 255 Then
                        myint = 0
                    End If

                    Dim q As String
                    q = My.Resources.hexcolors
                    Dim hexColors() As String
                    ' The whole resource is re-read and split on every call; the chosen line is
                    ' picked by position.
                    hexColors = q.Split(vbCrLf)
                    _layerDescription = hexColors(myint)
                    Return _layerDescription
                End Get
            End Property

        End Class
        ''' <summary>
        ''' Lightweight polyline record; Elevation is held apart from Coordinates, which Vertices
        ''' returns unchanged.
        ''' </summary>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates() As Double

            Sub New()
            End Sub

            ''' <summary>
            ''' Returns a new list on each read, so changes to it do not reach Coordinates.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim i As Integer
                    Dim singlevert As New List(Of Double)
                    ' Coordinates must be assigned first, since UBound on Nothing throws; a
                    ' zero-length array gives UBound -1 and an empty list.
                    For i = 0 To UBound(Coordinates)
                        singlevert.Add(Coordinates(i))
                    Next
                    Return singlevert
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Single point with layer and colour; the two private fields only hold the last colour
        ''' lookup.
        ''' </summary>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Private _rgbColorCache As String
            Private _colorIndex As String

            Sub New()
            End Sub
            ''' <summary>
            ''' Same mapping as the layer colour, with the extra name UNF1 also giving index 7.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Select Case Color
                        Case "BLACK"
                            _colorIndex = "7"
                        Case "UNF1"
                            _colorIndex = "7"
                        Case "GREEN"
                            _colorIndex = "1"
                        Case "YELOW"
                            _colorIndex = "2"
                        Case "BLUE"
                            _colorIndex = "3"
                        Case "PINK"
                            _colorIndex = "4"
                        Case "GRAY"
                            _colorIndex = "5"
                        Case "DARKGRAY"
                            _colorIndex = "6"
                        Case "WHITE"
                            _colorIndex = "7"
                        Case Else
                            _colorIndex = Color
                    End Select

                    ' Same conversion and 0 to 255 folding as the layer colour: "-12" becomes 12,
                    ' "300" becomes 0.
                    Dim myint As Integer = Math.Abs(CType(_colorIndex, Integer))
                    If myint > 255 Then
                        myint = 0
                    End If

                    Dim q As String
                    q = My.Resources.hexcolors
                    Dim hexColors() As String
                    hexColors = q.Split(vbCrLf)
                    ' Overwritten on every read, so it always reflects the Color value at the last
                    ' call.
                    _rgbColorCache = hexColors(myint)


                    Return _rgbColorCache
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Straight segment from (x1, y1, z1) to (x2, y2, z2).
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
            Private _rgbColorCache As String
            Private _colorIndex As String

            Sub New()
            End Sub

            ''' <summary>
            ''' Same table as the layer colour; UNF1 is not recognised here and would fail the
            ''' numeric conversion.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Select Case Color
                        Case "BLACK"
                            _colorIndex = "7"
                        Case "GREEN"
                            _colorIndex = "1"
                        Case "YELOW"
                            _colorIndex = "2"
                        Case "BLUE"
                            _colorIndex = "3"
                        Case "PINK"
                            _colorIndex = "4"
                        Case "GRAY"
                            _colorIndex = "5"
                        Case "DARKGRAY"
                            _colorIndex = "6"
                        Case "WHITE"
                            _colorIndex = "7"
                        Case Else
                            _colorIndex = Color
                    End Select

                    ' Negative or over-255 indices are handled exactly as in the other colour
                    ' properties.
                    Dim myint As Integer = Math.Abs(CType(_colorIndex, Integer))
                    If myint > 255 Then
                        myint = 0
                    End If

                    Dim q As String
                    q = My.Resources.hexcolors
                    Dim hexColors() As String
                    hexColors = q.Split(vbCrLf)
                    _rgbColorCache = hexColors(myint)


                    Return _rgbColorCache
                End Get
            End Property

        End Class

        ''' <summary>
        ''' 3D polyline record; Vertices copies Coordinates just as mylwPoliline does, with the same
        ''' requirement that the array be assigned.
        ''' </summary>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double

            Sub New()
            End Sub

            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim i As Integer
                    Dim singlevert As New List(Of Double)
                    For i = 0 To UBound(Coordinates)
                        singlevert.Add(Coordinates(i))
                    Next
                    Return singlevert
                End Get
            End Property
        End Class

        ''' <summary>
        ''' A structure, so assigning or passing it copies every field.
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
        ''' Same fields as myText; kept as a separate type so callers can tell multiline text apart.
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
        ''' Circle given by centre, radius and z; Vertices turns it into a closed ring of points.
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
            ''' Sine feeds x and cosine feeds y, so angle 0 lies straight above the centre and
            ''' rising angles move clockwise.
            ''' </summary>
            Private Sub PointOnCircle(cX As Double, cY As Double, circleRadius As Double,
                   angleInRadians As Double, ByRef x As Double, ByRef y As Double)
                x = cX + circleRadius * Math.Sin(angleInRadians)
                y = cY + circleRadius * Math.Cos(angleInRadians)
            End Sub

            Sub New()
            End Sub

            ''' <summary>
            ''' With DefaultPrecision 4 the angles are 0, π/2, π and 3π/2, giving (x, y+r), (x+r,
            ''' y), (x, y−r), (x−r, y) plus a closing point, 15 doubles in x, y, z order.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim singlevert As New List(Of Double)
                    Dim myangle As Double = 2 * Math.PI / GeometryHelpers.GeometryUtils.DefaultPrecision
                    Dim px, py As Double

                    For i = 0 To GeometryHelpers.GeometryUtils.DefaultPrecision - 1
                        Dim angleinrad As Double = myangle * i
                        PointOnCircle(x, y, Radius, angleinrad, px, py)
                        singlevert.Add(px)
                        singlevert.Add(py)
                        singlevert.Add(z)
                    Next
                    ' Repeats the first point so the ring ends where it began, which makes the
                    ' list 3 × (DefaultPrecision + 1) values long.
                    PointOnCircle(x, y, Radius, 0, px, py)
                    singlevert.Add(px)
                    singlevert.Add(py)
                    singlevert.Add(z)
                    Return singlevert
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Four-corner face; all four corners are always emitted, even when a face has only three
        ''' distinct corners.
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

            Sub New()

            End Sub

            ''' <summary>
            ''' Corners are emitted in field order 1 to 4, each as x, y, z, for 12 values.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim singlevert As List(Of Double)
                    singlevert = New List(Of Double)
                    singlevert.Add(x1)
                    singlevert.Add(y1)
                    singlevert.Add(z1)
                    singlevert.Add(x2)
                    singlevert.Add(y2)
                    singlevert.Add(z2)
                    singlevert.Add(x3)
                    singlevert.Add(y3)
                    singlevert.Add(z3)
                    singlevert.Add(x4)
                    singlevert.Add(y4)
                    singlevert.Add(z4)
                    Return singlevert
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Collects KML items in memory and writes them all in one pass when save is called.
        ''' </summary>
        Public Class Document

            Private _filePath As String
            Private _placemarks As List(Of Placemark)
            Private _paths As List(Of Path)
            Private _placemarkStyles As List(Of placemarkStyle)
            Private _pathStyles As List(Of pathStyle)
            Private _folders As List(Of folder)

            ''' <summary>
            ''' All lists start empty, so save works when nothing has been added and writes only
            ''' header, camera and closing tags.
            ''' </summary>
            Sub New()
                _placemarks = New List(Of Placemark)
                _paths = New List(Of Path)
                _placemarkStyles = New List(Of placemarkStyle)
                _pathStyles = New List(Of pathStyle)
                _folders = New List(Of folder)

            End Sub

            ''' <summary>
            ''' Only stores the path; nothing is written until save, which needs this to have been
            ''' called first.
            ''' </summary>
            Public Sub name(name As String)

                Me._filePath = name
            End Sub


            ''' <summary>
            ''' Items are kept in insertion order and duplicates are not filtered, so adding twice
            ''' writes twice.
            ''' </summary>
            Public Sub addPlacemark(myPlacemark As Placemark)
                _placemarks.Add(myPlacemark)
            End Sub

            Public Sub addPath(myPath As Path)
                _paths.Add(myPath)
            End Sub

            Public Sub addPlacemarkStyle(myPlacemarkStyle As placemarkStyle)
                _placemarkStyles.Add(myPlacemarkStyle)
            End Sub

            Public Sub addPathStyle(myPathStyle As pathStyle)
                _pathStyles.Add(myPathStyle)
            End Sub

            Public Sub addFolder(myFolder As folder)
                _folders.Add(myFolder)
            End Sub

            ''' <summary>
            ''' Writes the whole document in one go; styles come before the placemarks, paths and
            ''' folders that may refer to them by styleUrl.
            ''' </summary>
            Public Sub save()
                Dim i As Integer
                Dim sw As IO.StreamWriter
                ' The False argument replaces any existing file rather than appending; a Nothing
                ' path makes the constructor throw before the Try.
                sw = New IO.StreamWriter(Me._filePath, False)
                Try
                ' Each write goes straight to disk, so a failure part-way leaves the lines written
                ' so far in the file.
                sw.AutoFlush = True

                sw.WriteLine("<?xml version=""1.0"" encoding=""utf-8""?>")
                sw.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">")
                sw.WriteLine("<Document>")

                ' Only the file name part is used as the document title, escaped so characters
                ' such as & or < stay valid XML.
                sw.WriteLine("<name>" + System.Security.SecurityElement.Escape(System.IO.Path.GetFileName(Me._filePath)) + "</name>")
                sw.WriteLine("<open>0</open>")
                sw.WriteLine("<description>Export of PelvoDex objects</description>")
                ' Fixed camera values, the same for every export regardless of the data.
                sw.WriteLine("<LookAt>")
                sw.WriteLine("		<longitude>9.186500763771088</longitude>")
                sw.WriteLine("		<latitude>45.47100996092262</latitude>")
                sw.WriteLine("		<altitude>0</altitude>")
                sw.WriteLine("		<heading>0</heading>")
                sw.WriteLine("		<tilt>0</tilt>")
                sw.WriteLine("		<range>5570.789842315068</range>")
                sw.WriteLine("		<gx:altitudeMode>relativeToSeaFloor</gx:altitudeMode>")
                sw.WriteLine("</LookAt>")

                Dim myplacemarkstyle As KmlWriter
                Dim i1 As Integer
                ' The Count check only guards the loop; an empty list would skip it anyway.
                If Me._placemarkStyles.Count > 0 Then
                    For i1 = 0 To Me._placemarkStyles.Count - 1
                        myplacemarkstyle = New KmlWriter

                        sw.Write(myplacemarkstyle.WritePlacemarkStyle(Me._placemarkStyles(i1)))
                    Next
                End If
                ' Path styles always follow all placemark styles in the output.
                For Each myPathStyle As pathStyle In Me._pathStyles
                    sw.Write(New KmlWriter().WritePathStyle(myPathStyle))
                Next
                'aggiungo Placemark
                Dim mypm As KmlWriter
                ' Each placemark becomes one unbroken line, because Write adds no line break.
                If Me._placemarks.Count > 0 Then
                    For i = 0 To Me._placemarks.Count - 1
                        mypm = New KmlWriter
                        sw.Write(mypm.FormatPlacemark(Me._placemarks(i)))
                    Next
                End If
                ' Paths are written after every placemark, whatever order the adds were made in.
                For Each myPath As Path In Me._paths
                    sw.Write(New KmlWriter().WritePath(myPath))
                Next

                ' Folders come last, after every top-level placemark and path.
                If Me._folders.Count > 0 Then
                    Dim myfoldercreator As KmlWriter
                    For Each myfolder As folder In Me._folders
                        myfoldercreator = New KmlWriter
                        sw.Write(myfoldercreator.WriteFolder(myfolder))
                    Next
                End If

                ' Closing tags must match the Document and kml elements opened in the header.
                sw.WriteLine("</Document>")
                sw.WriteLine("</kml>")
                Finally
                ' Runs even when a fragment writer throws, so the file handle is released and a
                ' truncated file remains.
                sw.Close()
                sw.Dispose()
                End Try
            End Sub
        End Class


        Partial Private Class KmlWriter
            ''' <summary>
            ''' Holds no state, so a new instance per item behaves like any other.
            ''' </summary>
            Sub New()

            End Sub
            ''' <summary>
            ''' Builds a Point placemark as one string with no line breaks; name, description,
            ''' styleName and altitudeMode are inserted as given, unescaped.
            ''' </summary>
            Function FormatPlacemark(myPlacemark As Placemark) As String

                Dim mystr, c As String
                c = ""
                c = c + "<Placemark>"
                c = c + "<name>" + myPlacemark.name + "</name>"
                ' An empty description leaves the element out; in Visual Basic a Nothing string
                ' also equals "", so Nothing is left out too.
                If myPlacemark.description <> "" Then
                    c = c + "<description>" + myPlacemark.description + "</description>"
                End If
                ' The "#" makes the reference point to a style id inside this same document.
                c = c + "<styleUrl>#" + myPlacemark.styleName + "</styleUrl>"
                c = c + "<Point>"
                c = c + "<altitudeMode>" + myPlacemark.altitudeMode + "</altitudeMode>"
                ' KML expects longitude, latitude, altitude in that order; for lng 9.5, lat 45.2
                ' and z 0 the element text reads 9.5,45.2,0, so the decimal separator must stay a
                ' point.
                mystr = c + "<coordinates>" + FormatInvariantDecimal(myPlacemark.lng) + "," + FormatInvariantDecimal(myPlacemark.lat) + "," + FormatInvariantDecimal(myPlacemark.z) + "</coordinates>"
                mystr = mystr + "</Point>"
                mystr = mystr + "</Placemark>"
                Return mystr
            End Function

        End Class
    End Class
End Class
