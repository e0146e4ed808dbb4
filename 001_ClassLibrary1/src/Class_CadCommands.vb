' Turns color values into color strings looked up in the hexcolors resource, and holds the
' coordinates and properties of layers and drawing entities. Every color path works the same way:
' a known color name is mapped to an AutoCAD color index, any other text is parsed as a number,
' and the absolute value is clamped to 0–255 and used as a line index into the resource. The
' polyline and circle classes expose their geometry as flat lists of doubles. The circle is turned
' into a closed ring of points whose first point is repeated at the end. PointDecimal writes
' numbers with a point as the decimal separator, whatever the current culture.
Option Explicit On

Imports Autodesk
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports OfficeOpenXml
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Application
Imports System.Collections.Generic
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports System.Runtime.InteropServices
Imports System.Globalization

Partial Public Class acad2025_x64


    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' converts a color name used in autocad in the hex value used in google maps
        ''' </summary>
        ''' <param name="s"></param>
        ''' <param name="targ"></param>
        ''' <returns></returns>
        Private Function rgbkmlcolor(s As String, targ As String) As String

            Dim acadcolor As String
            Dim inum As Integer
            Dim retval As String
            Dim layerColorName As String
            acadcolor = basicColor

            ' targ is matched case-sensitively, so "Red" does not hit the "red" case. It falls
            ' through to Case Else and must then parse as a number. An empty targ gives index 7,
            ' the same as "white".
            Select Case targ
                Case ""
                    acadcolor = 7
                Case "cyan"
                    acadcolor = 4
                Case "red"
                    acadcolor = 1
                Case "green"
                    acadcolor = 3
                Case "blue"
                    acadcolor = 5
                Case "yellow"
                    acadcolor = 2
                Case "magenta"
                    acadcolor = 6
                Case "white"
                    acadcolor = 7
                ' Only this function resolves "byLayer" through the layer's own color. The name
                ' returned by findMylayerColor(s) goes through the same name-to-index table, and a
                ' numeric layer color is passed on as it is.
                Case "byLayer"
                    layerColorName = findMylayerColor(s)
                    Select Case layerColorName
                        Case ""
                            acadcolor = 7
                        Case "green"
                            acadcolor = 3
                        Case "blue"
                            acadcolor = 5
                        Case "red"
                            acadcolor = 1
                        Case "yellow"
                            acadcolor = 2
                        Case "magenta"
                            acadcolor = 6
                        Case "cyan"
                            acadcolor = 4
                        Case "white"
                            acadcolor = 7
                        Case Else
                            acadcolor = layerColorName
                    End Select

                ' Any unlisted text is taken as a color index, so it must convert with CInt.
                ' Non-numeric text such as "orange" throws an InvalidCastException here rather
                ' than returning a default.
                Case Else
                    acadcolor = targ

            End Select

            ' The sign is dropped and values above 255 fall back to index 0. For example, "-3"
            ' gives 3, and "300" gives 0.
            inum = Math.Abs(CInt(acadcolor))
            If inum > 255 Then inum = 0
            ' The resource text is split and indexed by the color index, so it must hold at least
            ' inum + 1 entries or this throws IndexOutOfRangeException.
            retval = My.Resources.hexcolors.Split(vbCrLf)(inum)

            Return retval
        End Function
        ''' <summary>
        ''' the number as text with a point as decimal separator, whatever the regional settings
        ''' </summary>
        ''' <param name="dValue"></param>
        ''' <returns></returns>
        Private Shared Function PointDecimal(dValue As Double) As String
            Dim currsep As String
            Dim rval As String
            ' Double.ToString uses the current culture, so the culture's separator is read first
            ' and swapped for a point when it differs.
            currsep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            If currsep = "." Then
                rval = dValue.ToString
            Else
                ' On a culture whose separator is a comma, 3.5 first formats as "3,5" and becomes
                ' "3.5".
                rval = dValue.ToString.Replace(currsep, ".")
            End If

            Return rval
        End Function
        ''' <summary>
        ''' retrieve layer color of a given mylayer color
        ''' </summary>
        Public Class mylayer
            ''' <summary>
            ''' layer color
            ''' </summary>
            Public LayerColor As String
            ''' <summary>
            ''' layer name
            ''' </summary>
            Public LayerName As String
            ''' <summary>
            ''' layer is turned on
            ''' </summary>
            Public LayerOn As Boolean
            ''' <summary>
            ''' layer is frozen
            ''' </summary>
            Public layerFreeze As Boolean
            ''' <summary>
            ''' layer is locked
            ''' </summary>
            Public LayerLock As Boolean

            ''' <summary>
            ''' lineweight of layer
            ''' </summary>
            Public Layerlineweight As String
            ''' <summary>
            ''' These are instance fields used as scratch space by rgbKMLcolor, so every read of the
            ''' property overwrites them.
            ''' </summary>
            Dim rHexKml As String
            Dim acadcolor As String

            ''' <summary>
            ''' Retrieve kml color of retrieved Layer color
            ''' </summary>
            ''' <returns></returns>
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    Dim inum As Integer
                    Dim hexcolors() As String
                    ' This table has no "byLayer" case, so a LayerColor of "byLayer" reaches CInt
                    ' and throws. A layer color must be one of the listed names or a numeric
                    ' index.
                    Select Case LayerColor
                        Case ""
                            acadcolor = 7
                        Case "green"
                            acadcolor = 3
                        Case "blue"
                            acadcolor = 5
                        Case "red"
                            acadcolor = 1
                        Case "yellow"
                            acadcolor = 2
                        Case "magenta"
                            acadcolor = 6
                        Case "cyan"
                            acadcolor = 4
                        Case "white"
                            acadcolor = 7
                        Case Else
                            acadcolor = LayerColor
                    End Select
                    ' Same clamping as rgbkmlcolor: for example, LayerColor "256" gives index 0,
                    ' and "-5" gives index 5.
                    inum = Math.Abs(CInt(acadcolor))
                    If inum > 255 Then inum = 0
                    hexcolors = My.Resources.hexcolors.Split(vbCrLf)
                    rHexKml = hexcolors(inum)
                    Return rHexKml
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Holds the properties of a lightweight polyline, with its points kept in the Coordinates
        ''' array.
        ''' </summary>
        Public Class mylwPoliline
            ''' <summary>
            ''' layer name
            ''' </summary>
            Public LayerName As String
            ''' <summary>
            ''' layer color
            ''' </summary>
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            ''' <summary>
            ''' A flat array of doubles. Vertices reads it from index 0 to UBound, so it must be
            ''' assigned before Vertices is read.
            ''' </summary>
            Public Coordinates() As Double
            ''' <summary>
            ''' Builds a new list on each read by copying Coordinates element by element, so changes
            ''' to the returned list do not reach the array. Coordinates left as Nothing makes
            ''' UBound throw.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim rlist As New List(Of Double)
                    For inum As Integer = 0 To UBound(Coordinates)
                        rlist.Add(Coordinates(inum))
                    Next
                    Return rlist
                End Get
            End Property
        End Class
        ''' <summary>
        ''' to get a vertext used to create a new line
        ''' </summary>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String

            ''' <summary>
            ''' Scratch fields for rgbKMLcolor, overwritten on every read of the property.
            ''' </summary>
            Dim rHexKml As String
            Dim acadcolor As String
            ''' <summary>
            ''' Retrieve kml color of retrieved Layer color
            ''' </summary>
            ''' <returns></returns>
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    Dim inum As Integer
                    Dim hexcolors() As String
                    Select Case Color
                        Case ""
                            acadcolor = 7
                        Case "green"
                            acadcolor = 3
                        Case "blue"
                            acadcolor = 5
                        Case "red"
                            acadcolor = 1
                        Case "yellow"
                            acadcolor = 2
                        Case "magenta"
                            acadcolor = 6
                        Case "cyan"
                            acadcolor = 4
                        Case "white"
                            acadcolor = 7
                        ' Unlike rgbkmlcolor, "byLayer" is not resolved through the layer here. It
                        ' always gives index 7, the same as white.
                        Case "byLayer"
                            acadcolor = 7
                        Case Else
                            acadcolor = Color
                    End Select
                    inum = Math.Abs(CInt(acadcolor))
                    If inum > 255 Then inum = 0
                    hexcolors = My.Resources.hexcolors.Split(vbCrLf)
                    rHexKml = hexcolors(inum)
                    Return rHexKml
                End Get
            End Property

        End Class
        ''' <summary>
        ''' to get the coordinates and properties of a line entity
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
            Dim rHexKml As String
            Dim acadcolor As String
            ''' <summary>
            ''' Retrieve kml color of retrieved Layer color
            ''' </summary>
            ''' <returns></returns>
            Public ReadOnly Property rgbKMLcolor As String
                Get
                    Dim inum As Integer
                    Dim hexcolors() As String
                    ' Same table as mylayer with no "byLayer" case, so that value, or any other
                    ' non-numeric name, throws in CInt below.
                    Select Case Color
                        Case ""
                            acadcolor = 7
                        Case "green"
                            acadcolor = 3
                        Case "blue"
                            acadcolor = 5
                        Case "red"
                            acadcolor = 1
                        Case "yellow"
                            acadcolor = 2
                        Case "magenta"
                            acadcolor = 6
                        Case "cyan"
                            acadcolor = 4
                        Case "white"
                            acadcolor = 7
                        Case Else
                            acadcolor = Color
                    End Select
                    inum = Math.Abs(CInt(acadcolor))
                    If inum > 255 Then inum = 0
                    hexcolors = My.Resources.hexcolors.Split(vbCrLf)
                    rHexKml = hexcolors(inum)
                    Return rHexKml
                End Get
            End Property
        End Class
        ''' <summary>
        ''' to get the coordinates and properties of a 3d polyline entity
        ''' </summary>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double
            ''' <summary>
            ''' Returns a fresh copy of Coordinates in the same order each time. It has the same
            ''' precondition as mylwPoliline: Coordinates must not be Nothing.
            ''' </summary>
            Public ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim rlist As New List(Of Double)
                    For inum As Integer = 0 To UBound(Coordinates)
                        rlist.Add(Coordinates(inum))
                    Next
                    Return rlist
                End Get
            End Property
        End Class
        ''' <summary>
        ''' to retrieve the coordinates and properties of a text entity
        ''' </summary>
        Public Structure myText
            ''' <summary>
            ''' Because myText is a Structure, assigning it copies all fields, so edits to a copy do
            ''' not change the original.
            ''' </summary>
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure
        ''' <summary>
        ''' to retrieve the coordinates and properties of a text entity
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
        ''' to retrieve the coordinates and properties of a Circle entity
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
            ''' Approximates the circle with circleSegments points at equal angle steps, then
            ''' repeats the first point to close the ring. Each point adds x, y and the circle's z,
            ''' so the list holds 3 × (circleSegments + 1) values.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim rlist As New List(Of Double)
                    Dim ang As Double
                    Dim tx As Double
                    Dim ty As Double
                    Dim ndiv As Double
                    ' ndiv is the angle step in radians. With circleSegments = 4, it is π/2, so
                    ' the angles are 0, π/2, π and 3π/2.
                    ndiv = 2 * Math.PI / circleSegments
                    For inum As Integer = 0 To circleSegments - 1
                        ang = ndiv * inum
                        pointOnCircle(x, y, Radius, ang, tx, ty)
                        rlist.Add(tx)
                        rlist.Add(ty)

                        rlist.Add(z)

                    Next
                    ' The angle-0 point is added again so the ring ends where it started. With R =
                    ' 1 at (0,0) and 4 segments, the points are (0,1), (1,0), (0,-1), (-1,0) and
                    ' then (0,1) again, up to floating-point rounding.
                    pointOnCircle(x, y, Radius, 0, tx, ty)
                    rlist.Add(tx)
                    rlist.Add(ty)
                    rlist.Add(z)

                    Return rlist
                End Get
            End Property
            ''' <summary>
            ''' X uses sine and Y uses cosine, so alpha is measured from the +Y direction and turns
            ''' toward +X (clockwise). Angle 0 gives the top point (X0, Y0 + R), not the rightmost
            ''' one.
            ''' </summary>
            Private Sub pointOnCircle(X0 As Double, Y0 As Double, R As Double, alpha As Double, ByRef ptX As Double, ByRef ptY As Double)

                ptX = X0 + R * Math.Sin(alpha)

                ptY = Y0 + R * Math.Cos(alpha)

            End Sub
        End Class

    End Class

End Class
