' Holds the data types that carry CAD entities (layers, lightweight and 3D polylines, points,
' lines, texts, circles and 3D faces) and two helpers for writing their values out. Every colour
' lookup here follows the same steps: a colour name is mapped to an index, or the text is taken as
' a number, and the index picks one line of the hexcolors resource. Circles and 3D faces turn
' their geometry into flat lists of x,y,z values, and polylines return a copy of their coordinate
' array. Document gathers placemarks, paths, their styles and folders in lists, in the order they
' are added. formatDecimal writes numbers with a period as the decimal separator, whatever the
' current culture is.
Imports ClassLibrary1.Gs2Wg
Imports System.Math

Partial Public Class acad2009_x32_300


    Partial Public Class Class_CadCommands


#Region "Kml structures"


#Region "Tools"


        ''' <summary>
        ''' Returns one line of the hexcolors table for a colour setting. "ByLayer" uses the layer's
        ''' own colour from findMylayerColor, "ByBlock" becomes index 7, and any other value is read
        ''' as a colour name or a number.
        ''' </summary>
        Private Function EvalLayerColor(ByVal layername As String, ByVal zero_layer_color As String) As String

            ' realColor is a String, so the integer assignments below store text such as "1",
            ' which CInt later parses back.
            Dim realColor As String
            Dim hexColors As String = My.Resources.hexcolors
            ' The table is split on carriage returns alone, and its position matches the colour
            ' number: strs(0) is the first line.
            Dim strs As String() = hexColors.Split(Microsoft.VisualBasic.Chr(13))
            Dim ndx As Integer

            If zero_layer_color = "ByLayer" Then

                ' Layer colour names use the same table as entity colour names below, plus
                ' "white". Names are matched exactly; any other text is taken as a number.
                Dim lColor As String = findMylayerColor(layername)

                If lColor = "Red" Then
                    realColor = 1
                ElseIf lColor = "Yellow" Then
                    realColor = 2
                ElseIf lColor = "Green" Then
                    realColor = 3
                ElseIf lColor = "Cyan" Then
                    realColor = 4
                ElseIf lColor = "Blue" Then
                    realColor = 5
                ElseIf lColor = "Magenta" Then
                    realColor = 6
                ElseIf lColor = "Gray" Then
                    realColor = 7
                ElseIf lColor = "white" Then
                    realColor = 7
                Else
                    realColor = lColor
                End If
            ElseIf zero_layer_color = "ByBlock" Then
                ' "ByBlock" gets index 7, the same as Gray.
                realColor = 7
            Else 'numeric color

                If zero_layer_color = "Red" Then
                    realColor = 1
                ElseIf zero_layer_color = "Yellow" Then
                    realColor = 2
                ElseIf zero_layer_color = "Green" Then
                    realColor = 3
                ElseIf zero_layer_color = "Cyan" Then
                    realColor = 4
                ElseIf zero_layer_color = "Blue" Then
                    realColor = 5
                ElseIf zero_layer_color = "Magenta" Then
                    realColor = 6
                ElseIf zero_layer_color = "Gray" Then
                    realColor = 7
                Else
                    ' Any text that is not one of the names above has to be numeric, such as "30";
                    ' other text makes CInt throw an InvalidCastException.
                    realColor = zero_layer_color
                End If
            End If

            ' Abs folds negative numbers and values above 255 drop to index 0, so "-3" gives
            ' strs(3) and "300" gives strs(0). Indexes 0 to 255 are used directly, so the table
            ' needs at least 256 lines to stay in range.
            ndx = Math.Abs(CInt(realColor))
            If ndx > 255 Then ndx = 0
            EvalLayerColor = strs(ndx)

        End Function


        ''' <summary>
        ''' Formats with the culture's default Double.ToString, then replaces the decimal separator
        ''' with a period. For example, 12.5 gives "12,5" under a comma culture and is returned as
        ''' "12.5"; under a period culture the text is unchanged.
        ''' </summary>
        Private Shared Function formatDecimal(ByVal aNumber As Double) As String

            Dim separator As String
            separator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            ' The current culture's decimal separator is swapped for a period, whether or not it
            ' is a comma.
            If separator = "," Then
                formatDecimal = aNumber.ToString.Replace(separator, ".")
            Else
                formatDecimal = aNumber.ToString.Replace(separator, ".")
            End If


        End Function

#End Region


        ''' <summary>
        ''' Holds one layer's settings. rgbKMLcolor applies the same name table and index range as
        ''' EvalLayerColor to LayerColor, but it matches "White" with a capital W and has no ByLayer
        ''' or ByBlock branch.
        ''' </summary>
        Public Class mylayer
            Public LayerColor As String
            Public LayerName As String
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
            ''' <summary>
            ''' rgbColor and realColor are scratch fields that each read of rgbKMLcolor overwrites,
            ''' so simultaneous reads on one instance share them.
            ''' </summary>
            Dim rgbColor As String
            Dim realColor As String
            Public ReadOnly Property rgbKMLcolor() As String
                Get

                    ' The resource is split again on every read; no result is cached.
                    Dim hexColors As String = My.Resources.hexcolors
                    Dim strs As String() = hexColors.Split(Microsoft.VisualBasic.Chr(13))
                    Dim ndx As Integer

                    If LayerColor = "Red" Then
                        realColor = 1
                    ElseIf LayerColor = "Yellow" Then
                        realColor = 2
                    ElseIf LayerColor = "Green" Then
                        realColor = 3
                    ElseIf LayerColor = "Cyan" Then
                        realColor = 4
                    ElseIf LayerColor = "Blue" Then
                        realColor = 5
                    ElseIf LayerColor = "Magenta" Then
                        realColor = 6
                    ElseIf LayerColor = "Gray" Then
                        realColor = 7
                    ElseIf LayerColor = "White" Then
                        realColor = 7
                    Else
                        realColor = LayerColor
                    End If

                    ndx = Math.Abs(CInt(realColor))
                    If ndx > 255 Then ndx = 0
                    rgbColor = strs(ndx)

                    rgbKMLcolor = rgbColor

                End Get
            End Property
        End Class
        ''' <summary>
        ''' Stores the vertex values in the flat Coordinates array; Elevation is kept in its own
        ''' field, separate from them.
        ''' </summary>
        Public Class mylwPoliline
            'This structure stores all necessary information relating to LWPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates() As Double
            ''' <summary>
            ''' Each read builds a new list copied from Coordinates, so changing the returned list
            ''' leaves Coordinates untouched. An empty array has UBound -1 and gives an empty list;
            ''' Coordinates must be assigned before reading, since UBound rejects Nothing.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)

                Get
                    Vertices = New List(Of Double)
                    Dim i As Integer
                    For i = 0 To UBound(Coordinates)
                        Vertices.Add(Coordinates(i))
                    Next

                End Get
            End Property

        End Class
        ''' <summary>
        ''' Holds a single point; rgbKMLcolor resolves Color with the same table and rules as
        ''' mylayer.
        ''' </summary>
        Public Class myPoint
            'This structure stores all necessary information relating to point
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Dim rgbColor As String
            Dim realColor As String
            Public ReadOnly Property rgbKMLcolor() As String
                Get

                    Dim hexColors As String = My.Resources.hexcolors
                    Dim strs As String() = hexColors.Split(Microsoft.VisualBasic.Chr(13))
                    Dim ndx As Integer

                    If Color = "Red" Then
                        realColor = 1
                    ElseIf Color = "Yellow" Then
                        realColor = 2
                    ElseIf Color = "Green" Then
                        realColor = 3
                    ElseIf Color = "Cyan" Then
                        realColor = 4
                    ElseIf Color = "Blue" Then
                        realColor = 5
                    ElseIf Color = "Magenta" Then
                        realColor = 6
                    ElseIf Color = "Gray" Then
                        realColor = 7
                    ElseIf Color = "White" Then
                        realColor = 7
                    Else
                        realColor = Color
                    End If

                    ' For example, Color "7" gives index 7, and so do "Gray" and "White"; "-2"
                    ' folds to 2.
                    ndx = Math.Abs(CInt(realColor))
                    If ndx > 255 Then ndx = 0
                    rgbColor = strs(ndx)

                    rgbKMLcolor = rgbColor

                End Get
            End Property

        End Class
        ''' <summary>
        ''' Holds a segment between two 3D endpoints, with the same colour lookup as myPoint.
        ''' </summary>
        Public Class myLine
            'This structure stores all necessary information relating to line
            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public LayerName As String
            Public Color As String
            Dim realColor As String
            Dim rgbColor As String
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim hexColors As String = My.Resources.hexcolors
                    Dim strs As String() = hexColors.Split(Microsoft.VisualBasic.Chr(13))
                    Dim ndx As Integer

                    If Color = "Red" Then
                        realColor = 1
                    ElseIf Color = "Yellow" Then
                        realColor = 2
                    ElseIf Color = "Green" Then
                        realColor = 3
                    ElseIf Color = "Cyan" Then
                        realColor = 4
                    ElseIf Color = "Blue" Then
                        realColor = 5
                    ElseIf Color = "Magenta" Then
                        realColor = 6
                    ElseIf Color = "Gray" Then
                        realColor = 7
                    ElseIf Color = "White" Then
                        realColor = 7
                    Else
                        realColor = Color
                    End If

                    ndx = Math.Abs(CInt(realColor))
                    If ndx > 255 Then ndx = 0
                    rgbColor = strs(ndx)

                    rgbKMLcolor = rgbColor

                End Get
            End Property

        End Class
        ''' <summary>
        ''' Like mylwPoliline, but with no separate Elevation field, so any heights can only come
        ''' from Coordinates.
        ''' </summary>
        Public Class my3dPolyline
            'This structure stores all necessary information relating to objects.
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double
            ''' <summary>
            ''' Returns a fresh copy of Coordinates on every read, with the same empty-array and
            ''' Nothing rules as mylwPoliline.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)

                Get
                    Vertices = New List(Of Double)
                    Dim i As Integer
                    For i = 0 To UBound(Coordinates)
                        Vertices.Add(Coordinates(i))
                    Next

                End Get
            End Property

        End Class
        ''' <summary>
        ''' myText and myMText are value types with identical fields, so assigning or passing one
        ''' copies all of its fields.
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
        ''' Approximates a circle with a closed ring of straight segments built around the centre
        ''' x,y at height z.
        ''' </summary>
        Public Class myCircle
            'This structure stores all necessary information relating to circle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String
            ''' <summary>
            ''' Returns x,y,z triples: circleSegments points spaced theta apart, plus the first
            ''' point repeated to close the ring, giving 3*(circleSegments+1) values, all at height
            ''' z. With 4 segments, centre (0,0) and radius 1, the points are about
            ''' (0,1),(1,0),(0,-1),(-1,0),(0,1). With zero segments the loop does not run and only
            ''' the closing point is emitted.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)

                Get
                    Dim theta As Double
                    Dim alpha As Integer
                    Dim xtemp As Double
                    Dim ytemp As Double

                    Vertices = New List(Of Double)
                    ' wieviele eckpunkte hat der kreis
                    theta = 2 * PI / circleSegments

                    For alpha = 0 To circleSegments - 1
                        pointonCircle(x, y, Radius, theta * alpha, xtemp, ytemp)
                        Vertices.Add(xtemp)
                        Vertices.Add(ytemp)
                        Vertices.Add(z)
                    Next
                    ' Angle 0 gives the same point as the loop's first step, so the ring ends
                    ' where it started.
                    pointonCircle(x, y, Radius, 0, xtemp, ytemp)
                    Vertices.Add(xtemp)
                    Vertices.Add(ytemp)
                    Vertices.Add(z)

                End Get

            End Property
            ''' <summary>
            ''' Measures the angle from the +Y axis towards +X, since Sin gives the x offset and Cos
            ''' the y offset, so a growing alpha moves clockwise when seen from +Z.
            ''' </summary>
            Private Sub pointonCircle(ByVal centerX As Double, _
                                       ByVal centerY As Double, _
                                      ByVal circleRadius As Double, _
                                       ByVal alpha As Double, _
                                      ByRef xOut As Double, _
                                      ByRef yOut As Double)

                xOut = centerX + circleRadius * Sin(alpha)
                yOut = centerY + circleRadius * Cos(alpha)

            End Sub

        End Class
        ''' <summary>
        ''' Holds a face given by four corners, each with its own x, y and z.
        ''' </summary>
        Public Class my3dFace
            'This structure stores all necessary information relating to face.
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
            ''' Flattens the corners in order 1 to 4 into x,y,z triples, always twelve values,
            ''' rebuilt on every read.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)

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


#Region "other"
        Partial Public Class Document



            ''' <summary>
            ''' Set only through name(); each call replaces the previous value.
            ''' </summary>
            Private xmlName As String

            ''' <summary>
            ''' Each Document starts with its own empty lists, and only the add methods below change
            ''' them.
            ''' </summary>
            Dim Placemarks As New List(Of Class_CadCommands.Placemark)
            Dim Paths As New List(Of Class_CadCommands.Path)
            Dim PlacemarkStyles As New List(Of Class_CadCommands.placemarkStyle)
            Dim PathStyles As New List(Of Class_CadCommands.pathStyle)
            Dim Folders As New List(Of Class_CadCommands.folder)

            Public Sub name(ByVal name As String)
                xmlName = name
            End Sub
            ''' <summary>
            ''' Each add method appends its argument at the end of its list, in call order, and does
            ''' not check for Nothing or duplicates; adding the same object twice stores it twice.
            ''' </summary>
            Public Sub addPlacemark(ByVal myPlacemark As Class_CadCommands.Placemark)

                Placemarks.Add(myPlacemark)

            End Sub

            Public Sub addPath(ByVal myPath As Class_CadCommands.Path)

                Paths.Add(myPath)

            End Sub
            Public Sub addPlacemarkStyle(ByVal myPlacemarkStyle As Class_CadCommands.placemarkStyle)

                PlacemarkStyles.Add(myPlacemarkStyle)

            End Sub


            Public Sub addPathStyle(ByVal myPathStyle As Class_CadCommands.pathStyle)

                PathStyles.Add(myPathStyle)

            End Sub
            ''' <summary>
            ''' Folders are kept in a list of their own, separate from the placemarks and paths
            ''' added directly to the document.
            ''' </summary>
            Public Sub addFolder(ByVal myFolder As Class_CadCommands.folder)

                Folders.Add(myFolder)

            End Sub

        End Class
#End Region

#End Region


    End Class

End Class
