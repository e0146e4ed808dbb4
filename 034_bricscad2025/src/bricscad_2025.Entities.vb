' Holds plain data records for drawing entities (layers, lightweight and 3D polylines, points,
' lines, texts, multiline texts and circles) and turns their colours into lines of the hexcolors
' resource. GetKMLcolor and the rgbKMLcolor properties map the names red through white to 1–7. Any
' other text is parsed as an integer, made positive, and replaced by 0 if above 255, and that line
' of the resource is returned. Polyline and circle types expose their geometry as flat lists of
' doubles, and PointDecimal formats numbers with a dot separator. Most types validate a license in
' a shared constructor, so the first use of such a type can throw.
Imports System.ComponentModel
Imports System.Globalization
Imports gs2wg

Partial Public Class bricscad_2025

    Partial Public Class Class_CadCommands

        ''' <summary>
        ''' Resolves an entity colour to a line of hexcolors. An empty colour means the colour comes
        ''' from the layer: findMylayerColor supplies the layer's colour, which goes through the
        ''' same name mapping, and an empty layer colour gives 7. Example: sColor "" on a layer
        ''' whose colour is "blue" yields index 5.
        ''' </summary>
        Private Function GetKMLcolor(sLayerName As String, sColor As String) As String
            Dim sColorIndex As String = ""
            Dim sLayerColor As String
            Select Case sColor
                Case ""
                    sLayerColor = findMylayerColor(sLayerName)
                    If sLayerColor = "" Then
                        sColorIndex = 7
                    ElseIf sLayerColor = "red" Then
                        sColorIndex = 1
                    ElseIf sLayerColor = "yellow" Then
                        sColorIndex = 2
                    ElseIf sLayerColor = "green" Then
                        sColorIndex = 3
                    ElseIf sLayerColor = "cyan" Then
                        sColorIndex = 4
                    ElseIf sLayerColor = "blue" Then
                        sColorIndex = 5
                    ElseIf sLayerColor = "magenta" Then
                        sColorIndex = 6
                    ElseIf sLayerColor = "white" Then
                        sColorIndex = 7
                    Else
                        ' A layer colour that is not one of the seven names is passed on as text
                        ' and must parse as an integer in the CInt below.
                        sColorIndex = sLayerColor
                    End If
                Case ""
                    sColorIndex = 7
                Case "red"
                    sColorIndex = 1
                Case "yellow"
                    sColorIndex = 2
                Case "green"
                    sColorIndex = 3
                Case "cyan"
                    sColorIndex = 4
                Case "blue"
                    sColorIndex = 5
                Case "magenta"
                    sColorIndex = 6
                Case "white"
                    sColorIndex = 7
                ' Other text, such as "30", is taken as the colour number itself; text that is not
                ' numeric makes CInt throw.
                Case Else
                    sColorIndex = sColor
            End Select
            ' Folds the index into 0–255: "-12" becomes 12 and "300" becomes 0. The Integer
            ' literals above were stored as text in sColorIndex, so every path reaches CInt with a
            ' string.
            Dim iColor As Integer = Math.Abs(CInt(sColorIndex))
            If (iColor > 255) Then iColor = 0
            Return My.Resources.hexcolors.Split(Chr(13))(iColor)
        End Function

        ''' <summary>
        ''' Formats a double with "." as the decimal separator whatever the current culture is.
        ''' Example: under a culture whose separator is ",", 1.5 becomes "1,5" from ToString and
        ''' then "1.5".
        ''' </summary>
        Private Shared Function PointDecimal(dValue As Double) As String
            Dim sResult As String
            Dim sSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' String.Replace throws on an empty old value, so an empty separator skips the
            ' replacement.
            If sSeparator = "" Then
                sResult = dValue.ToString()
            Else
                sResult = dValue.ToString().Replace(sSeparator, ".")
            End If
            Return sResult
        End Function

        ''' <summary>
        ''' A shared constructor runs once, before the type is first used. LicenseManager.Validate
        ''' throws a LicenseException when no valid license is granted, and then the type cannot be
        ''' used.
        ''' </summary>
        Shared Sub New()
            LicenseManager.Validate(GetType(Class_CadCommands))
        End Sub

        ''' <summary>
        ''' Layer record as read from the drawing, with visibility, freeze, lock and lineweight
        ''' flags beside its colour.
        ''' </summary>
        <LicenseProvider(GetType(LicenseProviderGS))>
        Public Class mylayer
            Public LayerColor As String
            Public LayerName As String
            Public LayerOn As Boolean
            Public layerFreeze As Boolean
            Public LayerLock As Boolean
            Public Layerlineweight As String
            Private m_KMLcolor As String
            Private m_ColorIndex As String

            ''' <summary>
            ''' Recomputed from LayerColor on every read, so changing LayerColor takes effect at
            ''' once. The private fields only keep the last result and are never read back before
            ''' being overwritten.
            ''' </summary>
            ReadOnly Property rgbKMLcolor As String
                Get

                    Dim iColor As Integer
                    Select Case LayerColor
                        Case ""
                            m_ColorIndex = 7
                        Case "red"
                            m_ColorIndex = 1
                        Case "yellow"
                            m_ColorIndex = 2
                        Case "green"
                            m_ColorIndex = 3
                        Case "cyan"
                            m_ColorIndex = 4
                        Case "blue"
                            m_ColorIndex = 5
                        Case "magenta"
                            m_ColorIndex = 6
                        Case "white"
                            m_ColorIndex = 7
                        Case Else
                            m_ColorIndex = LayerColor
                    End Select
                    ' Same clamping as in GetKMLcolor: a negative number is mirrored and anything
                    ' above 255 falls back to index 0.
                    iColor = Math.Abs(CInt(m_ColorIndex))
                    If (iColor > 255) Then iColor = 0
                    Dim sArray() As String = My.Resources.hexcolors.Split(Chr(13))
                    m_KMLcolor = (sArray(iColor))

                    Return m_KMLcolor

                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(mylayer))
            End Sub

        End Class

        ''' <summary>
        ''' Lightweight polyline. Its vertices sit in the flat Coordinates array, and the height is
        ''' kept separately in Elevation.
        ''' </summary>
        <LicenseProvider(GetType(LicenseProviderGS))>
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates() As Double

            ''' <summary>
            ''' Builds a new list on each read, so edits to the returned list do not reach
            ''' Coordinates. An empty array has UBound -1 and gives an empty list.
            ''' </summary>
            ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim points As New List(Of Double)
                    For i As Integer = 0 To UBound(Coordinates, 1)
                        points.Add(Coordinates(i))
                    Next
                    Return points
                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(mylwPoliline))
            End Sub

        End Class

        <LicenseProvider(GetType(LicenseProviderGS))>
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Private m_KMLcolor As String
            Private m_ColorIndex As String

            ''' <summary>
            ''' Resolves Color the same way as the layer property: the seven names map to 1–7, other
            ''' text is parsed, and the index is clamped to 0–255 before the resource line is taken.
            ''' </summary>
            ReadOnly Property rgbKMLcolor As String
                Get

                    Dim iColor As Integer
                    Select Case Color
                        Case ""
                        Case ""
                            m_ColorIndex = 7
                        Case "red"
                            m_ColorIndex = 1
                        Case "yellow"
                            m_ColorIndex = 2
                        Case "green"
                            m_ColorIndex = 3
                        Case "cyan"
                            m_ColorIndex = 4
                        Case "blue"
                            m_ColorIndex = 5
                        Case "magenta"
                            m_ColorIndex = 6
                        Case "white"
                            m_ColorIndex = 7
                        Case Else
                            m_ColorIndex = Color
                    End Select
                    iColor = Math.Abs(CInt(m_ColorIndex))
                    If (iColor > 255) Then iColor = 0
                    Dim sArray() As String = My.Resources.hexcolors.Split(Chr(13))
                    m_KMLcolor = (sArray(iColor))

                    Return m_KMLcolor

                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(myPoint))
            End Sub

        End Class

        ''' <summary>
        ''' Straight segment from (x1, y1, z1) to (x2, y2, z2) with its own layer and colour.
        ''' </summary>
        <LicenseProvider(GetType(LicenseProviderGS))>
        Public Class myLine
            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public LayerName As String
            Public Color As String
            Private m_ColorIndex As String
            Private m_KMLcolor As String

            ReadOnly Property rgbKMLcolor As String
                Get

                    Dim iColor As Integer
                    Select Case Color
                        Case ""
                            m_ColorIndex = 7
                        Case "red"
                            m_ColorIndex = 1
                        Case "yellow"
                            m_ColorIndex = 2
                        Case "green"
                            m_ColorIndex = 3
                        Case "cyan"
                            m_ColorIndex = 4
                        Case "blue"
                            m_ColorIndex = 5
                        Case "magenta"
                            m_ColorIndex = 6
                        Case "white"
                            m_ColorIndex = 7
                        Case Else
                            m_ColorIndex = Color
                    End Select
                    iColor = Math.Abs(CInt(m_ColorIndex))
                    If (iColor > 255) Then iColor = 0
                    Dim sArray() As String = My.Resources.hexcolors.Split(Chr(13))
                    m_KMLcolor = (sArray(iColor))

                    Return m_KMLcolor

                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(myLine))
            End Sub

        End Class

        ''' <summary>
        ''' 3D polyline. Unlike the lightweight one it has no separate elevation, so any height must
        ''' be in Coordinates itself.
        ''' </summary>
        <LicenseProvider(GetType(LicenseProviderGS))>
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates() As Double

            ''' <summary>
            ''' Copies Coordinates value by value into a fresh list, in the same order as the array.
            ''' </summary>
            ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim points As New List(Of Double)
                    For i As Integer = 0 To UBound(Coordinates, 1)
                        points.Add(Coordinates(i))
                    Next
                    Return points
                End Get
            End Property

            Shared Sub New()
                LicenseManager.Validate(GetType(my3dPolyline))
            End Sub

        End Class

        ''' <summary>
        ''' Single-line text record. As a structure it is copied on assignment, so changes to a copy
        ''' do not reach the original.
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
        ''' Multiline text record with the same fields as myText, kept as a separate type.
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

        <LicenseProvider(GetType(LicenseProviderGS))>
        Partial Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String

            ''' <summary>
            ''' Approximates the circle by iVertexCount points spaced evenly around it, plus a
            ''' closing point. The result is a flat list of x, y, z triples.
            ''' </summary>
            ReadOnly Property Vertices As List(Of Double)
                Get
                    Dim points As New List(Of Double)

                    ' The angle step divides a full turn evenly. Example: with iVertexCount 4 the
                    ' step is π/2, giving angles 0, π/2, π and 3π/2.
                    Dim dStepSize As Double = 2 * Math.PI / iVertexCount
                    Dim Px As Double
                    Dim Py As Double

                    For i As Integer = 0 To iVertexCount - 1

                        Dim angle As Double = dStepSize * i

                        ' Px and Py are passed in and then read right after this call, so the call
                        ' must write the point for this angle into them.
                        Call setCirclePoint(x, y, Radius, angle, Px, Py)

                        points.Add(Px)
                        points.Add(Py)
                        ' Every vertex uses the circle's own z, so the approximated outline lies
                        ' flat at that height.
                        points.Add(z)

                    Next
                    'Close the polyline
                    Call setCirclePoint(x, y, Radius, 0, Px, Py)
                    ' Repeats the angle-0 point so the list ends where it starts. With
                    ' iVertexCount 4 the list holds 5 triples, or 15 values.
                    points.Add(Px)
                    points.Add(Py)
                    points.Add(z)

                    Return points
                End Get
            End Property

        End Class

    End Class

End Class
