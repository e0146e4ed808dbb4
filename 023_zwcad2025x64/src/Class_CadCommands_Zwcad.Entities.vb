Imports System.Runtime.InteropServices

Imports System.ComponentModel

Imports System.Globalization.CultureInfo
Imports System.Math

Partial Public Class zwcad2025_x64
    Partial Public Class Class_CadCommands_Zwcad

        'Metodo per restituire il colore in formato rgb hex della proprietà color dell'oggetto (string)
        'nb l'hex restituito non ha il dies iniziale cancelletto!! , quindi basta concatenare il colore restituito a un carattere '#'
        Private Function rgbKMLcolor(ByVal LayerName As String, Color As String) As String

            ' myColor is a String, so the integer indices assigned below are stored as their
            ' digits, e.g. 7 becomes "7".
            Dim myColor As String
            Dim ColorIndex As Integer

            Select Case Color
                Case "ByLayer"
                    ' For ByLayer the layer's own colour is looked up; a layer that itself reports
                    ' ByLayer is treated as index 7.
                    Dim ByVLayColor As String = findMylayerColor(LayerName)

                    Select Case ByVLayColor
                        Case "ByLayer"
                            myColor = 7
                        Case "red"
                            myColor = 1
                        Case "yellow"
                            myColor = 2
                        Case "green"
                            myColor = 3
                        Case "cyan"
                            myColor = 4
                        Case "blue"
                            myColor = 5
                        Case "magenta"
                            myColor = 6
                        Case "white"
                            myColor = 7
                        Case Else
                            ' Any other value is passed on unchanged and must be a numeric string
                            ' to be parsed below.
                            myColor = ByVLayColor
                    End Select
                Case "ByBlock"
                    myColor = 7
                Case "red"
                    myColor = 1
                Case "yellow"
                    myColor = 2
                Case "green"
                    myColor = 3
                Case "cyan"
                    myColor = 4
                Case "blue"
                    myColor = 5
                Case "magenta"
                    myColor = 6
                Case "white"
                    myColor = 7
                Case Else
                    myColor = Color
            End Select

            Try
                ' Negative indices are folded to positive, and any value CInt cannot convert falls
                ' back to index 0.
                ColorIndex = Math.Abs(CInt(myColor))
            Catch ex As Exception
                ColorIndex = 0
            End Try

            ' Indices above 255 also fall back to entry 0, so ColorIndex always stays within
            ' 0..255.
            If ColorIndex > 255 Then ColorIndex = 0

            ' Entry N of the resource text split on carriage returns is the colour for index N;
            ' the resource needs at least ColorIndex + 1 entries or the lookup throws.
            Dim hexColors As String() = My.Resources.hexcolors.Split(vbCr)

            Return hexColors(ColorIndex)

        End Function

        Private Shared Function GetNumberDecimalSeparator(value As Double) As String

            ' The value is formatted with the current culture and that culture's separator is then
            ' swapped for a dot, e.g. 12,5 under an Italian culture becomes "12.5".
            Dim currentSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            Dim result As String
            If currentSeparator = "." Then
                result = value.ToString
            Else
                ' Default ToString writes no group separators, so the only character replaced is
                ' the decimal separator.
                result = value.ToString.Replace(currentSeparator, ".")
            End If

            Return result
        End Function
        ''Class myLayer

        'tipo per mantere le proprietà del layer in oggetto
        Public Class mylayer
            Public LayerColor As String 'colore associato al layer
            Public LayerName As String 'nome del layer
            Public LayerOn As Boolean 'layer On
            Public layerFreeze As Boolean 'layer freeze
            Public LayerLock As Boolean 'layer lock
            Public Layerlineweight As String 'lineweight associato al layer
            Private _MycolorHex As String
            Private _mycolor As String

            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    ' Same colour-name mapping as the rgbKMLcolor function, but CInt has no
                    ' fallback here, so LayerColor must be a colour name or a numeric string.
                    Select Case LayerColor

                        Case "ByLayer"
                            _mycolor = 7
                        Case "red"
                            _mycolor = 1
                        Case "yellow"
                            _mycolor = 2
                        Case "green"
                            _mycolor = 3
                        Case "cyan"
                            _mycolor = 4
                        Case "blue"
                            _mycolor = 5
                        Case "magenta"
                            _mycolor = 6
                        Case "white"
                            _mycolor = 7
                        Case Else
                            _mycolor = LayerColor
                    End Select



                    Dim ColorIndex As Integer
                    ' Negative indices are folded to positive before the range check.
                    ColorIndex = Math.Abs(CInt(_mycolor))

                    If ColorIndex > 255 Then ColorIndex = 0

                    Dim hexColors As String() = My.Resources.hexcolors.Split(vbCr)
                    _MycolorHex = hexColors(ColorIndex)


                    Return _MycolorHex

                End Get

            End Property
        End Class

        ''Class myLWpolilyne
        'tipo per mantere i dati della linea come classe class
        Public Class mylwPoliline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Elevation As Double
            Public Closed As Boolean
            Public Coordinates As Double()
            'coordinates poiche la redim preserve la si può fare soltanto sull'ultima dimensione di un array bidimensionale
            'perciò ho un array monodimensionale xyxyxy...

            'vertices è la stessa cosa messa in una lista di double
            Public ReadOnly Property Vertices As List(Of Double)
                Get


                    ' A new list is built on every read; an empty array gives an empty list, and
                    ' Coordinates must not be Nothing or UBound throws.
                    Dim recordList As New List(Of Double)

                    Dim i As Integer

                    'ciclo x tutti gli oggetti in lista per inserirli nell'array che sarà riempito con i campi desiderati
                    For i = 0 To UBound(Coordinates)
                        recordList.Add(Coordinates(i))
                    Next

                    Return recordList

                End Get
            End Property

        End Class

        ''Class myPoint
        'tipo per mantere l'xyz
        Public Class myPoint
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Private _MycolorHex As String
            Private _mycolor As String

            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    Select Case Color

                        Case "ByLayer"
                            _mycolor = 7
                        Case "ByBlock"
                            _mycolor = 7
                        Case "red"
                            _mycolor = 1
                        Case "yellow"
                            _mycolor = 2
                        Case "green"
                            _mycolor = 3
                        Case "cyan"
                            _mycolor = 4
                        Case "blue"
                            _mycolor = 5
                        Case "magenta"
                            _mycolor = 6
                        Case "white"
                            _mycolor = 7
                        Case Else
                            _mycolor = Color
                    End Select



                    Dim ColorIndex As Integer
                    ColorIndex = Math.Abs(CInt(_mycolor))

                    If ColorIndex > 255 Then ColorIndex = 0

                    Dim hexColors As String() = My.Resources.hexcolors.Split(vbCr)
                    _MycolorHex = hexColors(ColorIndex)


                    Return _MycolorHex

                End Get

            End Property
        End Class


        ''Class myLine
        'tipo per mantere punto iniziale e finale della linea
        Public Class myLine
            Public x1 As Double
            Public y1 As Double
            Public z1 As Double
            Public x2 As Double
            Public y2 As Double
            Public z2 As Double
            Public LayerName As String
            Public Color As String
            Private _MycolorHex As String
            Private _mycolor As String

            Public ReadOnly Property rgbKMLcolor() As String
                Get
                    ' Same colour-name mapping as the rgbKMLcolor function; with no fallback
                    ' around CInt, Color must be a colour name or a numeric string.
                    Select Case Color

                        Case "ByLayer"
                            _mycolor = 7
                        Case "ByBlock"
                            _mycolor = 7
                        Case "red"
                            _mycolor = 1
                        Case "yellow"
                            _mycolor = 2
                        Case "green"
                            _mycolor = 3
                        Case "cyan"
                            _mycolor = 4
                        Case "blue"
                            _mycolor = 5
                        Case "magenta"
                            _mycolor = 6
                        Case "white"
                            _mycolor = 7
                        Case Else
                            _mycolor = Color
                    End Select



                    Dim ColorIndex As Integer
                    ColorIndex = Math.Abs(CInt(_mycolor))

                    If ColorIndex > 255 Then ColorIndex = 0

                    Dim hexColors As String() = My.Resources.hexcolors.Split(vbCr)
                    _MycolorHex = hexColors(ColorIndex)


                    Return _MycolorHex

                End Get

            End Property
        End Class

        ''Class my3dpolyline
        'tipo per mantere i dati della 3d polyline come classe class
        Public Class my3dPolyline
            Public LayerName As String
            Public Color As String
            Public lineweight As String
            Public Closed As Boolean
            Public Coordinates As Double()
            'coordinates poiche la redim preserve la si può fare soltanto sull'ultima dimensione di un array bidimensionale
            'perciò ho un array monodimensionale xyzxyzxyz...

            'vertices è la stessa cosa messa in una lista di double
            Public ReadOnly Property Vertices As List(Of Double)
                Get


                    ' A new list is built on every read; an empty array gives an empty list, and
                    ' Coordinates must not be Nothing or UBound throws.
                    Dim recordList As New List(Of Double)

                    Dim i As Integer

                    'ciclo x tutti gli oggetti in lista per inserirli nell'array che sarà riempito con i campi desiderati
                    For i = 0 To UBound(Coordinates)
                        recordList.Add(Coordinates(i))
                    Next

                    Return recordList

                End Get
            End Property

        End Class


        ''Class mytext
        'tipo per mantere x,y,z del testo insieme alla stringa in formato vba.string
        Public Structure myText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure 'end type

        ''Class mymtext
        'tipo per mantere x,y,z del testomultiriga insieme alla stringa in formato vba.string
        Public Structure myMText
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public TextString As String
            Public Height As Double
        End Structure


        ''Class myCircle
        Partial Public Class myCircle
            Public x As Double
            Public y As Double
            Public z As Double
            Public LayerName As String
            Public Color As String
            Public Radius As Double
            Public lineweight As String

            ''' <summary>
            ''' Approximates the circle by a closed ring of globalNumdiv + 1 vertices, stored flat
            ''' as x,y,z triples, all at the circle's z.
            ''' </summary>
            Public ReadOnly Property Vertices() As List(Of Double)
                Get
                    Dim CalculatedCoor As New List(Of Double) 'coordinate da assegnarw alla lista restituita

                    ' One step of the circle in radians; with globalNumdiv = 4 the step is PI/2,
                    ' giving vertices at 0, PI/2, PI and 3*PI/2.
                    Dim myGetOffSet As Double = Math.PI * 2 / globalNumdiv 'angolo x 1 divisione
                    ' The loop runs globalNumdiv times (0 to globalNumdiv - 1); if globalNumdiv is
                    ' 0 it does not run and only the closing point is returned.
                    Dim startGetOffSet As Integer = globalNumdiv - 1 'x la partenza nel ciclo for next  che precede il float
                    Dim deltaGetOffset As Double 'valore da sommare ciclicamente

                    Dim newX As Double
                    Dim newY As Double

                    Dim i As Integer
                    For i = 0 To startGetOffSet

                        ' Each angle is step times i rather than a running sum, so rounding error
                        ' does not build up over many divisions.
                        deltaGetOffset = myGetOffSet * i

                        ZWCalculateCircle_Point_From_CenterPoint_Distance_Angle(x, y, Radius, deltaGetOffset, newX, newY)


                        CalculatedCoor.Add(newX)
                        CalculatedCoor.Add(newY)
                        CalculatedCoor.Add(z)
                    Next


                    ' The point at angle 0 is added again so the ring closes on its first vertex:
                    ' globalNumdiv = 4 gives 5 vertices, that is 15 doubles.
                    ZWCalculateCircle_Point_From_CenterPoint_Distance_Angle(x, y, Radius, 0, newX, newY)


                    CalculatedCoor.Add(newX)
                    CalculatedCoor.Add(newY)
                    CalculatedCoor.Add(z)


                    Return CalculatedCoor
                End Get

            End Property

        End Class

    End Class

End Class
