' Defines plain data holders for layers, polylines, points, lines, text, circles and 3D faces,
' plus helpers that turn a colour name or numeric index into an entry of the embedded hexcolors
' resource and that format numbers with a dot decimal separator. Each colour lookup maps a known
' name to a number, takes its absolute value, sends anything above 255 to 0 and reads that
' position of the split resource text. The Vertices properties flatten geometry into lists of
' doubles, with circles approximated by a polygon. Every type validates its license in a shared
' constructor, so the check runs once, on the first use of that type. Option Strict Off is what
' lets integers be stored in the String colour variables and read back with CInt.
Option Strict Off
Imports System
Imports System.Globalization
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.LayerManager
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.PlottingServices
Imports Autodesk.AutoCAD.GraphicsInterface

Imports System.IO
Imports System.Windows.Forms

Imports System.Drawing

Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.Windows.DataStructures
Imports System.ComponentModel
Partial Public Class acad2021_x64_300
    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Chooses a colour index from exportFormat and then reads that entry of hexcolors. For
        ''' "KML", the layer colour is first resolved through findMylayerColor, and known colour
        ''' names map to small numbers; any other result is passed on and must parse as a number.
        ''' Each other listed format has a fixed index: "MapInfo" gives 1 and "Tab" gives 7. An
        ''' unlisted format string is itself parsed as the index, so a non-numeric one makes CInt
        ''' throw.
        ''' </summary>
        Private Function layerHexColor(ByVal LayerColor As String, ByVal exportFormat As String) As String
            ' Receives integers as well as text; with Option Strict Off an assignment of 7 is
            ' stored as "7".
            Dim myColor As String
            Dim layerColorName As String
            Select Case exportFormat
                Case "KML"
                    layerColorName = findMylayerColor(LayerColor)
                    Select Case layerColorName
                        Case "red" : myColor = 7
                        Case "blue" : myColor = 1
                        Case "green" : myColor = 2
                        Case "yellow" : myColor = 3
                        Case "cyan" : myColor = 4
                        Case "magenta" : myColor = 5
                        Case "white" : myColor = 6
                        Case "grey" : myColor = 7
                        Case Else : myColor = layerColorName
                    End Select
                Case "MIF"
                    myColor = 7
                Case "MapInfo" : myColor = 1
                Case "KML" : myColor = 2
                Case "MicroStation" : myColor = 3
                Case "CAD" : myColor = 4
                Case "R2000" : myColor = 5
                Case "Karbala" : myColor = 6
                Case "Tab" : myColor = 7
                Case Else : myColor = exportFormat
            End Select

            Dim myIndex As Integer
            ' Negative values become positive and anything above 255 falls back to 0, so "-12"
            ' reads entry 12 and "300" reads entry 0. The index must still fall inside the split
            ' array, or the lookup throws.
            myIndex = Math.Abs(CInt(myColor))
            If myIndex > 255 Then myIndex = 0
            Dim hexcolors As String
            ' The resource is read and split again on every call, and nothing is cached between
            ' calls.
            hexcolors = My.Resources.hexcolors
            Dim colors() As String = hexcolors.Split(vbCrLf)
            Return colors(myIndex)

        End Function

        ''' <summary>
        ''' Formats with the current culture and then replaces that culture's decimal separator with
        ''' a dot. Under a culture that uses a comma, 3.5 first becomes "3,5" and is returned as
        ''' "3.5". When the culture already uses a dot, ToString is returned unchanged.
        ''' </summary>
        Private Shared Function dotDecimal(ByVal myVal As Double) As String
            Dim mySep As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If mySep = "." Then Return myVal.ToString
            Dim myString As String = myVal.ToString
            Return myString.Replace(mySep, ".")

        End Function

        ''' <summary>
        ''' Runs once, before the first use of Class_CadCommands. If LicenseManager.Validate cannot
        ''' grant a license it throws, and the type cannot be initialised.
        ''' </summary>
        Shared Sub New()
            LicenseManager.Validate(GetType(Class_CadCommands))
        End Sub

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Public Class mylayer
            ''' <summary>
            ''' Holds either a colour name such as "red" or a numeric index as text; rgbKMLcolor
            ''' reads it.
            ''' </summary>
            Public LayerColor As String
            Public LayerName As String
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
            ''' <summary>
            ''' Both fields are rewritten on each read of rgbKMLcolor and keep the last index and
            ''' colour it produced.
            ''' </summary>
            Private myHexColor As String
            Private myColorIndex As String

            ''' <summary>
            ''' Maps the layer colour name to an index the same way as the KML branch of
            ''' layerHexColor, so "cyan" gives 4. Any other value is parsed as a number, then
            ''' clamped and looked up in hexcolors. A value that is neither a listed name nor
            ''' numeric makes CInt throw.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim myIndex As Integer
                    Select Case LayerColor
                        Case "red" : myColorIndex = 7
                        Case "blue" : myColorIndex = 1
                        Case "green" : myColorIndex = 2
                        Case "yellow" : myColorIndex = 3
                        Case "cyan" : myColorIndex = 4
                        Case "magenta" : myColorIndex = 5
                        Case "white" : myColorIndex = 6
                        Case "grey" : myColorIndex = 7
                        Case Else : myColorIndex = LayerColor
                    End Select
                    myIndex = Math.Abs(CInt(myColorIndex))
                    If myIndex > 255 Then myIndex = 0
                    Dim hexcolors As String
                    hexcolors = My.Resources.hexcolors
                    Dim colors() As String = hexcolors.Split(vbCrLf)
                    myHexColor = colors(myIndex)
                    Return myHexColor
                End Get
            End Property

            ''' <summary>
            ''' Validates the license once per type, on first use; each nested type below repeats
            ''' this pattern.
            ''' </summary>
            Shared Sub New()
                LicenseManager.Validate(GetType(mylayer))
            End Sub
        End Class

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates() As Double

            ''' <summary>
            ''' Builds a new list holding every element of Coordinates in order, so edits to the
            ''' returned list do not touch the array. An empty array gives an empty list, because
            ''' UBound returns -1 and the loop never runs. Coordinates left as Nothing makes UBound
            ''' throw.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myList = New List(Of Double)()
                    For i As Integer = 0 To UBound(Coordinates, 1)
                        myList.Add(Coordinates(i))
                    Next
                    Return myList
                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(mylwPoliline))
            End Sub
        End Class

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Private myHexColor As String
            ''' <summary>
            ''' Persists between reads of rgbKMLcolor, which is what the "ByLayer" case relies on.
            ''' </summary>
            Private myColorIndex As String

            ''' <summary>
            ''' Same lookup as mylayer, except that "ByLayer" matches an empty case and leaves
            ''' myColorIndex unchanged. On the first read the field is Nothing, which CInt turns
            ''' into 0. On later reads the index from the previous call is reused.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim myIndex As Integer
                    Select Case Color
                        Case "ByLayer"
                        Case "red" : myColorIndex = 7
                        Case "blue" : myColorIndex = 1
                        Case "green" : myColorIndex = 2
                        Case "yellow" : myColorIndex = 3
                        Case "cyan" : myColorIndex = 4
                        Case "magenta" : myColorIndex = 5
                        Case "white" : myColorIndex = 6
                        Case "grey" : myColorIndex = 7
                        Case Else : myColorIndex = Color
                    End Select
                    ' Clamped as in layerHexColor, so "-3" reads entry 3 and "999" reads entry 0.
                    myIndex = Math.Abs(CInt(myColorIndex))
                    If myIndex > 255 Then myIndex = 0
                    Dim hexcolors As String
                    hexcolors = My.Resources.hexcolors
                    Dim colors() As String = hexcolors.Split(vbCrLf)
                    myHexColor = colors(myIndex)
                    Return myHexColor
                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(myPoint))
            End Sub
        End Class


        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Public Class myLine
            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public LayerName As String
            Public Color As String
            Private myColorIndex As String
            Private myHexColor As String

            ''' <summary>
            ''' Same lookup as myPoint, so Color "5" and "magenta" both read entry 5.
            ''' </summary>
            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Dim myIndex As Integer
                    Select Case Color
                        Case "red" : myColorIndex = 7
                        Case "blue" : myColorIndex = 1
                        Case "green" : myColorIndex = 2
                        Case "yellow" : myColorIndex = 3
                        Case "cyan" : myColorIndex = 4
                        Case "magenta" : myColorIndex = 5
                        Case "white" : myColorIndex = 6
                        Case "grey" : myColorIndex = 7
                        ' "ByLayer" leaves myColorIndex as it was, as in myPoint.
                        Case "ByLayer"
                        Case Else : myColorIndex = Color
                    End Select
                    myIndex = Math.Abs(CInt(myColorIndex))
                    If myIndex > 255 Then myIndex = 0
                    Dim hexcolors As String
                    hexcolors = My.Resources.hexcolors
                    Dim colors() As String = hexcolors.Split(vbCrLf)
                    myHexColor = colors(myIndex)
                    Return myHexColor
                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(myLine))
            End Sub
        End Class

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double
            ''' <summary>
            ''' Copies Coordinates exactly like mylwPoliline.Vertices, with the same results for an
            ''' empty array or one left as Nothing.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myList = New List(Of Double)()
                    For i As Integer = 0 To UBound(Coordinates, 1)
                        myList.Add(Coordinates(i))
                    Next
                    Return myList
                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(my3dPolyline))
            End Sub
        End Class

        ''' <summary>
        ''' Unlike the classes, these structures carry no LicenseProviderAttribute, though their
        ''' shared constructors still call LicenseManager.Validate on first use.
        ''' </summary>
        Public Structure myText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double

            Shared Sub New()
                LicenseManager.Validate(GetType(myText))
            End Sub
        End Structure

        ''' <summary>
        ''' Has the same fields as myText; as a structure, it is copied by value on assignment.
        ''' </summary>
        Public Structure myMText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double

            Shared Sub New()
                LicenseManager.Validate(GetType(myMText))
            End Sub
        End Structure

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String

            ''' <summary>
            ''' Places My.Settings.circleSides points evenly by angle, each added as x, y, z using
            ''' the circle's own z. It then repeats the start point to close the ring, giving 3 ×
            ''' (circleSides + 1) values. With 4 sides, centre (0,0) and radius 1, the points are,
            ''' up to rounding, (0,1), (1,0), (0,-1), (-1,0) and again (0,1), which makes 15 values.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myList As List(Of Double)
                    Dim incAngle As Double
                    Dim ang As Double
                    Dim myX As Double
                    Dim myy As Double
                    myList = New List(Of Double)
                    ' A circleSides of 0 makes this division infinite; the loop then runs no times
                    ' and only the closing point is returned.
                    incAngle = (2 * Math.PI) / My.Settings.circleSides
                    For i As Integer = 0 To My.Settings.circleSides - 1
                        ang = incAngle * i
                        getPolarPoint(x, y, Radius, ang, myX, myy)
                        myList.Add(myX)
                        myList.Add(myy)
                        myList.Add(z)
                    Next
                    getPolarPoint(x, y, Radius, 0.0, myX, myy)
                    myList.Add(myX)
                    myList.Add(myy)
                    myList.Add(z)
                    Return myList
                End Get
            End Property
            ''' <summary>
            ''' Angles are measured from the +Y axis towards +X, because x uses sine and y uses
            ''' cosine. Angle 0 is therefore the point straight above the centre.
            ''' </summary>
            Private Sub getPolarPoint(ByVal xc As Double, ByVal yc As Double, ByVal rad As Double, ByVal ang As Double, ByRef xpolar As Double, ByRef ypolar As Double)
                xpolar = xc + rad * Math.Sin(ang)
                ypolar = yc + rad * Math.Cos(ang)
            End Sub

            Shared Sub New()
                LicenseManager.Validate(GetType(myCircle))
            End Sub
        End Class

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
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
            ''' Flattens the four corners in order 1 to 4 as x, y, z triples, so the list always has
            ''' 12 values.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim myList As List(Of Double)
                    myList = New List(Of Double)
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

            Shared Sub New()
                LicenseManager.Validate(GetType(my3dFace))
            End Sub
        End Class

        <LicenseProviderAttribute(GetType(CadLicenseProvider))>
        Partial Public Class Document
            ''' <summary>
            ''' Set only through name, which overwrites it on each call.
            ''' </summary>
            Private docName As String

            Private PlacemarkList As List(Of Placemark)
            Private PathList As List(Of Path)
            Private PlacemarkStyleList As List(Of placemarkStyle)
            Private PathStyleList As List(Of pathStyle)
            Private folderList As List(Of folder)

            ''' <summary>
            ''' Creates every list empty, so the add methods can append without null checks.
            ''' </summary>
            Public Sub New()

                PlacemarkList = New List(Of Placemark)
                PathList = New List(Of Path)
                PlacemarkStyleList = New List(Of placemarkStyle)
                PathStyleList = New List(Of pathStyle)
                folderList = New List(Of folder)
            End Sub
            Public Sub name(name As String)
                docName = name
            End Sub
            ''' <summary>
            ''' Each add method appends its argument as given, keeping insertion order and not
            ''' rejecting duplicates.
            ''' </summary>
            Public Sub addPlacemark(myPlacemark As Class_CadCommands.Placemark)
                PlacemarkList.Add(myPlacemark)
            End Sub
            Public Sub addPath(myPath As Class_CadCommands.Path)
                PathList.Add(myPath)
            End Sub
            Public Sub addPlacemarkStyle(myPlacemarkStyle As Class_CadCommands.placemarkStyle)
                PlacemarkStyleList.Add(myPlacemarkStyle)
            End Sub
            Public Sub addPathStyle(myPathStyle As Class_CadCommands.pathStyle)
                PathStyleList.Add(myPathStyle)
            End Sub
            Public Sub addFolder(myFolder As Class_CadCommands.folder)
                folderList.Add(myFolder)
            End Sub

        End Class
    End Class
End Class
