' Turns the selected drawing objects into a KML document. For each selected layer that is on and
' not frozen, it builds one folder and fills it with placemarks for points, texts and multiline
' texts, and with paths for lines, polylines, 3D faces and circles; the folder is then added to
' the document, which is saved once at the end. Every exported object gets its own style, named
' from a running counter, and the style and the object that uses it go into the same folder.
' Colors pass through rgbKMLcolor, which turns a drawing color name or number into an entry of the
' hexcolors resource. Positions go through the gs2wg converter, whose lonwgs and latwgs each take
' the drawing x and y.
Imports System.IO
Imports System.Globalization
Imports System.Runtime.InteropServices

Partial Public Class norreNor
    Partial Public Class Class_CadCommands_elmeTo

        '///////////////////////CREATE KML DOCUMENT, FOLDERS AND STYLES
#Region "CREATE_KML_DOC, FOLDERS AND STYLES"

        ''' <summary>
        ''' Reads the shared selection lists (layers, points, lines, texts, multiline texts, 3D and
        ''' lightweight polylines, 3D faces and circles) and writes them all in one pass. The check
        ''' box flags choose which kinds are exported, while TessellateLine, LineWidth and
        ''' AltitudeMode are copied unchanged into every path or placemark. KmlTextHeight, which is
        ''' 1 when omitted, is used for labels only when KeepDwgHeight is False.
        ''' </summary>
        Public Sub FromAutocadEntitiesToKmlEntities(ByVal TessellateLine As Integer,
                                                    ByVal LineWidth As Double,
                                                    ByVal AltitudeMode As String,
                                                    ByVal KmlIconPath As String,
                                                    ByVal IconSize As Double,
                                                    ByVal CheckBoxExpPoints As Boolean,
                                                    ByVal CheckBoxExpLines As Boolean,
                                                    ByVal CheckBoxExpText As Boolean,
                                                    ByVal CheckBoxExpMText As Boolean,
                                                    ByVal CheckBoxExpPolylines As Boolean,
                                                    ByVal CheckBoxExp3dFaces As Boolean,
                                                    ByVal CheckBoxExpCircles As Boolean,
                                                    ByVal KeepDwgHeight As Boolean,
                                                    ByVal KmlFileSavePath As String,
                                                    Optional ByVal KmlTextHeight As Double = 1)
            '
            Dim myConverter As New gs2wg.Class1
            ' Three separate counters number the styles: points use pointStyleN, texts and
            ' multiline texts share textStyleN, and lines, polylines, 3D faces and circles share
            ' lineStyleN. They start at 1 and are never reset between layers, so each style name
            ' is unique across the whole document; if the first layer held two paths, the first
            ' line on the second layer gets lineStyle3.
            Dim PointStyleCount As Integer = 1
            Dim TextStyleCount As Integer = 1
            Dim LineStyleCount As Integer = 1

            Dim thisKmlDoc As New Document
            ' The save path is given to the document before any folder is added; the save call at
            ' the end takes no argument.
            thisKmlDoc.name(KmlFileSavePath)
            '
            '////////LAYERS
            '
            '/creating folder with layerName
            For Each lyr In ListOfSelectedLayers
                ' Only layers that are on and not frozen produce a folder, and objects on any
                ' other layer are never exported, because every object loop below filters by the
                ' current layer name. Each listed layer rescans all the object lists, so a layer
                ' name listed twice yields two folders holding the same objects.
                If lyr.LayerOn = True And lyr.layerFreeze = False Then
                    Dim ThislayerFolder As New folder()
                    ThislayerFolder.setName(lyr.LayerName)
                    '
                    '////////POINTS
                    '
                    'loop in Points and create placemarkers
                    If CheckBoxExpPoints = True Then
                        Dim pnt As New myPoint
                        For Each pnt In ListOfSelectedPoints
                            If pnt.LayerName = lyr.LayerName Then
                                Dim thisStyle As String = ""
                                Dim mystyle As New placemarkStyle()
                                ' A fresh style is made for each point rather than one per layer,
                                ' so two points with the same color still get two style entries,
                                ' pointStyle1 and pointStyle2.
                                thisStyle = "pointStyle" & PointStyleCount.ToString
                                PointStyleCount = PointStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(pnt.LayerName, pnt.Color)
                                mystyle.iconScale = IconSize
                                mystyle.iconPath = KmlIconPath
                                ThislayerFolder.addPlacemarkStyle(mystyle)
                                'creating the placemark
                                Dim placemark1 = New placemark()
                                ' Latitude and longitude each come from a separate converter call
                                ' on the same drawing x and y; z is taken straight from the point,
                                ' and how it is read depends on AltitudeMode.
                                placemark1.lat = myConverter.latwgs(pnt.x, pnt.y)
                                placemark1.lng = myConverter.lonwgs(pnt.x, pnt.y)
                                placemark1.z = pnt.z
                                placemark1.styleName = thisStyle
                                placemark1.altitudeMode = AltitudeMode
                                ThislayerFolder.addPlacemark(placemark1)
                            End If
                        Next
                    End If

                    '
                    '////////LINES
                    '

                    If CheckBoxExpLines = True Then
                        Dim myline As New myLine
                        For Each myline In ListOfSelectedLines
                            If myline.LayerName = lyr.LayerName Then
                                Dim mystyle As New pathStyle()
                                Dim thisStyle As String = "lineStyle" & LineStyleCount.ToString
                                LineStyleCount = LineStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(myline.LayerName, myline.Color)
                                mystyle.lineWidth = LineWidth
                                ThislayerFolder.addPathStyle(mystyle)
                                'creating line
                                Dim thisPath = New Path()
                                ' Path coordinates are a flat list in longitude, latitude, height
                                ' order, three values per vertex, so a line yields six numbers:
                                ' the start, then the end. Placemarks instead set lat and lng as
                                ' separate fields.
                                Dim mycoordinates As New List(Of Double)
                                mycoordinates.Add(myConverter.lonwgs(myline.x1, myline.y1))
                                mycoordinates.Add(myConverter.latwgs(myline.x1, myline.y1))
                                mycoordinates.Add(myline.z1)
                                mycoordinates.Add(myConverter.lonwgs(myline.x2, myline.y2))
                                mycoordinates.Add(myConverter.latwgs(myline.x2, myline.y2))
                                mycoordinates.Add(myline.z2)
                                thisPath.coordinates = mycoordinates
                                ' CStr turns the integer flag into text, so 1 becomes "1", and the
                                ' path stores that as its tessellate value.
                                thisPath.tessellate = CStr(TessellateLine)
                                thisPath.styleName = thisStyle
                                thisPath.altitudeMode = AltitudeMode
                                ThislayerFolder.addPath(thisPath)
                            End If
                        Next
                    End If
                    '
                    '////////////TEXT
                    '
                    If CheckBoxExpText = True Then
                        Dim mytext As New myText
                        For Each mytext In ListOfSelectedTexts
                            If mytext.LayerName = lyr.LayerName Then
                                Dim mystyle As New placemarkStyle()
                                ' Texts and multiline texts draw from the same counter, so a
                                ' multiline text exported after two texts gets textStyle3 and no
                                ' two label styles share a name.
                                Dim thisStyle As String = "textStyle" & CStr(TextStyleCount)
                                TextStyleCount = TextStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(mytext.LayerName, mytext.Color)
                                ' An icon scale of 0 keeps the icon from showing, so the placemark
                                ' appears only as its label, which is the text string set below.
                                mystyle.iconScale = 0
                                mystyle.iconPath = "http://maps.google.com/mapfiles/kml/shapes/info-i.png"
                                ' With KeepDwgHeight the label height follows the entity's own
                                ' Height; otherwise every label uses KmlTextHeight, which is 1
                                ' when the caller leaves it out.
                                If KeepDwgHeight = True Then
                                    mystyle.textHeight = mytext.Height
                                Else
                                    mystyle.textHeight = KmlTextHeight
                                End If
                                ThislayerFolder.addPlacemarkStyle(mystyle)
                                'creating the placemark
                                Dim placemark1 = New placemark()
                                placemark1.lat = myConverter.latwgs(mytext.x, mytext.y)
                                placemark1.lng = myConverter.lonwgs(mytext.x, mytext.y)
                                placemark1.z = mytext.z
                                placemark1.styleName = thisStyle
                                placemark1.altitudeMode = AltitudeMode
                                placemark1.name = mytext.TextString
                                ThislayerFolder.addPlacemark(placemark1)
                            End If
                        Next
                    End If
                    '
                    '////////////MTEXT
                    '
                    If CheckBoxExpMText = True Then
                        ' Same steps as the text block, reading ListOfSelectedMTexts instead; only
                        ' the source list differs, and the style counter keeps running from the
                        ' texts.
                        Dim mytext As New myMText
                        For Each mytext In ListOfSelectedMTexts
                            If mytext.LayerName = lyr.LayerName Then
                                Dim mystyle As New placemarkStyle()
                                Dim thisStyle As String = "textStyle" & CStr(TextStyleCount)
                                TextStyleCount = TextStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(mytext.LayerName, mytext.Color)
                                mystyle.iconScale = 0
                                mystyle.iconPath = "http://maps.google.com/mapfiles/kml/shapes/info-i.png"
                                If KeepDwgHeight = True Then
                                    mystyle.textHeight = mytext.Height
                                Else
                                    mystyle.textHeight = KmlTextHeight
                                End If
                                ThislayerFolder.addPlacemarkStyle(mystyle)
                                'creating the placemark
                                Dim placemark1 = New placemark()
                                placemark1.lat = myConverter.latwgs(mytext.x, mytext.y)
                                placemark1.lng = myConverter.lonwgs(mytext.x, mytext.y)
                                placemark1.z = mytext.z
                                placemark1.styleName = thisStyle
                                placemark1.altitudeMode = AltitudeMode
                                placemark1.name = mytext.TextString
                                ThislayerFolder.addPlacemark(placemark1)
                            End If
                        Next
                    End If
                    '
                    '////////////3DPOLYLINE
                    '
                    If CheckBoxExpPolylines = True Then
                        ' 3D polylines, and the lightweight polylines after them, are both
                        ' exported only under CheckBoxExpPolylines; there is no separate flag for
                        ' the lightweight ones.
                        Dim my3dPolyline As New my3dPolyline
                        For Each my3dPolyline In ListOfSelected3dPolylines
                            If my3dPolyline.LayerName = lyr.LayerName Then
                                Dim mystyle As New pathStyle()
                                Dim thisStyle As String = "lineStyle" & CStr(LineStyleCount)
                                LineStyleCount = LineStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(my3dPolyline.LayerName, my3dPolyline.Color)
                                mystyle.lineWidth = LineWidth
                                ThislayerFolder.addPathStyle(mystyle)
                                'creating line
                                Dim thisPath = New Path()
                                Dim mycoordinates As New List(Of Double)
                                '
                                For i = 0 To my3dPolyline.Vertices.Count - 1 Step 3
                                    mycoordinates.Add(myConverter.lonwgs(my3dPolyline.Vertices(i), my3dPolyline.Vertices(i + 1)))
                                    mycoordinates.Add(myConverter.latwgs(my3dPolyline.Vertices(i), my3dPolyline.Vertices(i + 1)))
                                    mycoordinates.Add(my3dPolyline.Vertices(i + 2))
                                Next
                                thisPath.coordinates = mycoordinates
                                thisPath.tessellate = CStr(TessellateLine)
                                thisPath.styleName = thisStyle
                                thisPath.altitudeMode = AltitudeMode
                                ThislayerFolder.addPath(thisPath)
                            End If
                        Next
                        '
                        '////////LWPOLILINES
                        '
                        Dim mylwPolyline As New mylwPoliline
                        ' Each read of Vertices builds a new list copied from Coordinates, so the
                        ' loop below rebuilds that list on every access, and Coordinates must be
                        ' set before export.
                        For Each mylwPolyline In ListOfSelectedLwPolylines
                            If mylwPolyline.LayerName = lyr.LayerName Then
                                Dim mystyle As New pathStyle()
                                Dim thisStyle As String = "lineStyle" & CStr(LineStyleCount)
                                LineStyleCount = LineStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(mylwPolyline.LayerName, mylwPolyline.Color)
                                mystyle.lineWidth = LineWidth
                                ThislayerFolder.addPathStyle(mystyle)
                                'creating line
                                Dim thisPath = New Path()
                                Dim mycoordinates As New List(Of Double)
                                '
                                For i = 0 To mylwPolyline.Vertices.Count - 1 Step 2
                                    mycoordinates.Add(myConverter.lonwgs(mylwPolyline.Vertices(i), mylwPolyline.Vertices(i + 1)))
                                    mycoordinates.Add(myConverter.latwgs(mylwPolyline.Vertices(i), mylwPolyline.Vertices(i + 1)))
                                    mycoordinates.Add(mylwPolyline.Elevation)
                                Next
                                If mylwPolyline.Closed = True Then
                                    'aggiungo le coordinate X, Y del primo punto cosicchè la polyline risulti chiusa
                                    mycoordinates.Add(myConverter.lonwgs(mylwPolyline.Vertices(0), mylwPolyline.Vertices(1)))
                                    mycoordinates.Add(myConverter.latwgs(mylwPolyline.Vertices(0), mylwPolyline.Vertices(1)))
                                    mycoordinates.Add(mylwPolyline.Elevation)
                                End If
                                thisPath.coordinates = mycoordinates
                                thisPath.tessellate = CStr(TessellateLine)
                                thisPath.styleName = thisStyle
                                thisPath.altitudeMode = AltitudeMode
                                ThislayerFolder.addPath(thisPath)
                            End If
                        Next
                    End If
                    '
                    '////////////3DFACE
                    '
                    If CheckBoxExp3dFaces = True Then
                        ' 3D faces are written as paths, not polygons, so they appear as outlines,
                        ' and their Vertices follow the same flat x, y, z layout as 3D polylines.
                        Dim my3dface As New my3dFace
                        For Each my3dface In ListOfSelected3dFaces
                            If my3dface.LayerName = lyr.LayerName Then
                                Dim mystyle As New pathStyle()
                                Dim thisStyle As String = "lineStyle" & CStr(LineStyleCount)
                                LineStyleCount = LineStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(my3dface.LayerName, my3dface.Color)
                                mystyle.lineWidth = LineWidth
                                ThislayerFolder.addPathStyle(mystyle)
                                'creating line
                                Dim thisPath = New Path()
                                Dim mycoordinates As New List(Of Double)
                                '
                                For i = 0 To my3dface.Vertices.Count - 1 Step 3
                                    mycoordinates.Add(myConverter.lonwgs(my3dface.Vertices(i), my3dface.Vertices(i + 1)))
                                    mycoordinates.Add(myConverter.latwgs(my3dface.Vertices(i), my3dface.Vertices(i + 1)))
                                    mycoordinates.Add(my3dface.Vertices(i + 2))
                                Next
                                thisPath.coordinates = mycoordinates
                                thisPath.tessellate = CStr(TessellateLine)
                                thisPath.styleName = thisStyle
                                thisPath.altitudeMode = AltitudeMode
                                ThislayerFolder.addPath(thisPath)
                            End If
                        Next
                    End If
                    '
                    '////////////CIRCLE
                    '
                    If CheckBoxExpCircles = True Then
                        Dim myCircle As New myCircle
                        For Each myCircle In ListOfSelectedCircles
                            If myCircle.LayerName = lyr.LayerName Then
                                Dim mystyle As New pathStyle()
                                Dim thisStyle As String = "lineStyle" & CStr(LineStyleCount)
                                LineStyleCount = LineStyleCount + 1
                                mystyle.styleName = thisStyle
                                mystyle.color = rgbKMLcolor(myCircle.LayerName, myCircle.Color)
                                mystyle.lineWidth = LineWidth
                                ThislayerFolder.addPathStyle(mystyle)
                                'creating line
                                Dim thisPath = New Path()
                                Dim mycoordinates As New List(Of Double)
                                '
                                For i = 0 To myCircle.Vertices.Count - 1 Step 3
                                    mycoordinates.Add(myConverter.lonwgs(myCircle.Vertices(i), myCircle.Vertices(i + 1)))
                                    mycoordinates.Add(myConverter.latwgs(myCircle.Vertices(i), myCircle.Vertices(i + 1)))
                                    mycoordinates.Add(myCircle.Vertices(i + 2))
                                Next
                                thisPath.coordinates = mycoordinates
                                thisPath.tessellate = CStr(TessellateLine)
                                thisPath.styleName = thisStyle
                                thisPath.altitudeMode = AltitudeMode
                                ThislayerFolder.addPath(thisPath)
                            End If
                        Next
                    End If
                    '
                    'now adding the layerFolder to the document
                    thisKmlDoc.addFolder(ThislayerFolder)
                End If
            Next

            ' Saved once, after all folders are in; if an exception is raised in any loop, this
            ' save is never reached.
            thisKmlDoc.save()

        End Sub



        ''' <summary>
        ''' Maps a drawing color, given either as a name such as "vicRed" or as a number in text, to
        ''' an entry of the hexcolors resource. "vicByLayer" looks up the layer's color through
        ''' findMylayerColor and maps it with the same name table, named colors become 1 to 7, and
        ''' anything else is taken as already being a number. Example: "vicByLayer" on a layer whose
        ''' color is "vicBlue" gives "5", then entry 5.
        ''' </summary>
        Private Function rgbKMLcolor(ByVal layerName As String, ByVal mycolor As String) As String
            ' 7 is only a starting value, since every branch of the Select below assigns mycolor2.
            Dim mycolor2 As String = "7"
            Dim dwgColor As Integer
            Select Case mycolor
                Case "vicByLayer"
                    Dim layerColor As String = findMylayerColor(layerName)
                    Select Case layerColor
                        Case "vicByBlock"
                            mycolor2 = CStr(7)
                        Case "vicRed"
                            mycolor2 = CStr(1)
                        Case "vicYellow"
                            mycolor2 = CStr(2)
                        Case "vicGreen"
                            mycolor2 = CStr(3)
                        Case "vicCyan"
                            mycolor2 = CStr(4)
                        Case "vicBlue"
                            mycolor2 = CStr(5)
                        Case "vicMagenta"
                            mycolor2 = CStr(6)
                        Case "vicWhite"
                            mycolor2 = CStr(7)
                        Case Else
                            mycolor2 = layerColor
                    End Select
                Case "vicByBlock"
                    mycolor2 = CStr(7)
                Case "vicRed"
                    mycolor2 = CStr(1)
                Case "vicYellow"
                    mycolor2 = CStr(2)
                Case "vicGreen"
                    mycolor2 = CStr(3)
                Case "vicCyan"
                    mycolor2 = CStr(4)
                Case "vicBlue"
                    mycolor2 = CStr(5)
                Case "vicMagenta"
                    mycolor2 = CStr(6)
                Case "vicWhite"
                    mycolor2 = CStr(7)
                Case Else
                    mycolor2 = mycolor
            End Select
            'setto il valore assoluto del numero di colore dell'oggetto, nel caso fosse anche negativo, perchè un line layer può essere anche 0 o negativo (in negativo appare scongelato ed acceso, beh fosse vero è!!!)
            Try
                ' For example, "-3" gives 3. Text that CInt cannot convert, such as an unknown
                ' color name, lands in the Catch and falls back to entry 0.
                dwgColor = Math.Abs(CInt(mycolor2))
            Catch ex As Exception
                ' Entry 0 is also used for numbers above 255 just below, so 300 and an unparsable
                ' value give the same color.
                dwgColor = 0
            End Try
            'in quanto KML accetta solo valori da 0 a 255 e qualche decina di colori con intestazione (svg). Facendo riferimento all'elenco dei colori KMLSVG 
            'mi sono accorto che esistono solo 141 colori (con nome) in KML mentre in GE è possibile avere tutti e 256 colori standard del DWG
            'secondo quanto ho potuto verificare in windows Xp per esempio quei colori sono esattamente tutti quelli disponibili:
            'https://msdn.microsoft.com/en-us/library/windows/desktop/dd369814(v=vs.85).aspx#aqua
            If dwgColor > 255 Then dwgColor = 0
            'Converto il valore del colore per renderlo adatto a KML
            Return My.Resources.hexcolors.Split(Chr(13))(dwgColor)
        End Function

        ''' <summary>
        ''' Formats a number with "." as the decimal separator whatever the current culture: under a
        ''' comma culture 3.5 first becomes "3,5" and is then rewritten to "3.5", while with a "."
        ''' culture the default ToString text is returned unchanged.
        ''' </summary>
        Private Shared Function CtString(ByVal myNumber As Double) As String
            Dim space As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If space = "." Then
                Return myNumber.ToString
            End If
            Return (myNumber.ToString).Replace(space, ".")
        End Function

        ''' <summary>
        ''' Holds one layer's settings as read from the drawing. LayerOn and layerFreeze decide
        ''' whether the export makes a folder for it, and LayerName is the key every object is
        ''' matched on.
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
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    ' Same mapping as the outer rgbKMLcolor, but for names with the "ac" prefix
                    ' (so "acGreen" gives 3) and with no by-layer step. There is no Try here, so a
                    ' LayerColor that CInt cannot convert raises from the getter instead of
                    ' falling back to entry 0.
                    Select Case LayerColor
                        Case "acByBlock"
                            returnColor = CStr(7)
                        Case "acRed"
                            returnColor = CStr(1)
                        Case "acYellow"
                            returnColor = CStr(2)
                        Case "acGreen"
                            returnColor = CStr(3)
                        Case "acCyan"
                            returnColor = CStr(4)
                        Case "acBlue"
                            returnColor = CStr(5)
                        Case "acMagenta"
                            returnColor = CStr(6)
                        Case "acWhite"
                            returnColor = CStr(7)
                        Case Else
                            returnColor = LayerColor
                    End Select
                    'setto il valore assoluto del numero di colore dell'oggetto, nel caso fosse anche negativo, perchè un line layer può essere anche 0 o negativo (in negativo appare scongelato ed acceso, beh fosse vero è!!!)
                    Dim layerColorNumberRGB As Integer = Math.Abs(CInt(returnColor))
                    'in quanto KML accetta solo valori da 0 a 255 e qualche decina di colori con intestazione (svg). Facendo riferimento all'elenco dei colori KMLSVG 
                    'mi sono accorto che esistono solo 141 colori (con nome) in KML mentre in GE è possibile avere tutti e 256 colori standard del DWG
                    'secondo quanto ho potuto verificare in windows Xp per esempio quei colori sono esattamente tutti quelli disponibili:
                    'https://msdn.microsoft.com/en-us/library/windows/desktop/dd369814(v=vs.85).aspx#aqua
                    Dim P() As String = My.Resources.hexcolors.Split(Chr(13))
                    ' Numbers above 255 fall back to entry 0, as in the outer function. The
                    ' resource is split on carriage returns and indexed by the color number, and
                    ' the result is also kept in myRGBcolor on each read.
                    If layerColorNumberRGB > 255 Then layerColorNumberRGB = 0
                    myRGBcolor = P(layerColorNumberRGB)
                    Return myRGBcolor
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Lightweight polyline data: a flat x, y Coordinates array with one shared Elevation, plus
        ''' Closed, which tells the export to repeat the first vertex.
        ''' </summary>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates As Double()
            ''' <summary>
            ''' Copies Coordinates element by element into a new list on every read, so changes to
            ''' the returned list never reach Coordinates. For an empty array UBound gives -1, the
            ''' loop does not run, and the list comes back empty.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim listofvertex As New List(Of Double)
                    For i = 0 To UBound(Coordinates)
                        listofvertex.Add(Coordinates(i))
                    Next
                    Return listofvertex
                End Get
            End Property
        End Class

        Partial Public Class myPoint
            ''' <summary>
            ''' Point record: x and y go through the converter, z is written as the placemark
            ''' height, and Color is resolved through rgbKMLcolor together with LayerName.
            ''' </summary>
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Dim myRGBcolor As String
            Dim returncolor As String
        End Class

#End Region
    End Class
End Class
