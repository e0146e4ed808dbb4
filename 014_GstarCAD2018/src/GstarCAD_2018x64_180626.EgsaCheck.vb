' Checks that every collected drawing entity lies inside fixed X and Y coordinate windows, and
' provides helpers for layer colors and text filtering. checkEgsa walks the eight entity lists and
' passes each X to IsXegsaNumber and each Y to IsYegsaNumber, stopping at the first failure.
' LoadLayerColors attaches to CAD through connect2Cad and reads the color index of four named
' layers into fields. findMylayerColor searches XTempListOfLayers, which must be filled before it
' is called.
Imports System.Runtime.InteropServices.Marshal

Imports System.Runtime.InteropServices

Imports System.Text
Partial Public Class GstarCAD_2018x64_180626
    Partial Public Class Class_CadCommands_GstarCAD

        ' The CAD application that connect2Cad attaches to (thisDrawing).
        Private ReadOnly Property gca As GcadVbaLib.GcadApplication
            Get
                Return thisDrawing
            End Get
        End Property
        ''' <summary>
        ''' Each of these four fields holds either a color index as text or "Layer_Locked", as set
        ''' by LoadLayerColors.
        ''' </summary>
        Private pointLayerColor As Object
        Private textLayerColor1 As Object
        Private textLayerColor2 As String
        Private textLayerColor3 As String
        ''' <summary>
        ''' checkEgsa reads these lists, so all eight must be non-Nothing before it runs; an empty
        ''' list passes the check.
        ''' </summary>
        Private lstLWPolyline As List(Of mylwPoliline)
        Private lstPoint As List(Of myPoint)
        Private lst3dPolyline As List(Of my3dPolyline)
        Private lstLine As List(Of myLine)
        Private lstText As List(Of myText)
        Private lstMText As List(Of myMText)
        Private lstCircle As List(Of myCircle)
        Private lst3dFace As List(Of my3dFace)

        ''' <summary>
        ''' Keeps letters, digits, spaces and the characters = ( ) . , and drops everything else.
        ''' For example, "A-1;(2)" becomes "A1(2)". Char.IsLetterOrDigit accepts any Unicode letter,
        ''' so non-Latin letters are kept.
        ''' </summary>
        Private Function CLEAN_TEXT(e As String) As String
            Dim sb As New StringBuilder
            For Each c As Char In e
                If Char.IsLetterOrDigit(c) Or c = " "c Or c = "="c Or c = "("c Or _
                c = ")"c Or c = "."c Or c = ","c Then
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End Function

        Private Sub LoadLayerColors()
            Try
                ' The connection must be made before gca is read.
                connect2Cad()
                pointLayerColor = gca.ActiveDocument.Layers.Item("BOQ").TrueColor.ColorIndex.ToString
                textLayerColor1 = gca.ActiveDocument.Layers.Item("Dim3-3Dfaces").TrueColor.ColorIndex.ToString
                textLayerColor2 = gca.ActiveDocument.Layers.Item("LWPolyline").TrueColor.ColorIndex.ToString
                textLayerColor3 = gca.ActiveDocument.Layers.Item("Model_Text").TrueColor.ColorIndex.ToString
            Catch ex As Exception
                pointLayerColor = "Layer_Locked"
                textLayerColor1 = "Layer_Locked"
                textLayerColor2 = "Layer_Locked"
                textLayerColor3 = "Layer_Locked"

            End Try
        End Sub

        ''' <summary>
        ''' Returns False at the first X or Y outside its window; Z values are never checked. If
        ''' every list is empty it returns True.
        ''' </summary>
        Public Function checkEgsa() As Boolean
            For Each i In lstPoint
                If Not IsXegsaNumber(i.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y) Then
                    Return False
                End If
            Next
            For Each i In lstLine
                If Not IsXegsaNumber(i.x1) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y1) Then
                    Return False
                End If
                If Not IsXegsaNumber(i.x2) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y2) Then
                    Return False
                End If
            Next
            For Each e In lst3dPolyline
                ' 3D polyline coordinates are a flat x,y,z sequence, so the loop steps by 3,
                ' checks r as X and r+1 as Y, and skips Z. For example, six values (UBound 5) give
                ' r = 0 and 3.
                For r = 0 To UBound(e.Coordinates) Step 3
                    If Not IsXegsaNumber(e.Coordinates(r)) Then
                        Return False
                    End If
                    If Not IsYegsaNumber(e.Coordinates(r + 1)) Then
                        Return False
                    End If
                Next
            Next
            For Each e In lstLWPolyline
                ' Lightweight polyline coordinates are flat x,y pairs, so the loop steps by 2; it
                ' expects an even number of values.
                For r = 0 To UBound(e.Coordinates) Step 2
                    If Not IsXegsaNumber(e.Coordinates(r)) Then
                        Return False
                    End If
                    If Not IsYegsaNumber(e.Coordinates(r + 1)) Then
                        Return False
                    End If
                Next
            Next
            For Each i In lstText
                If Not IsXegsaNumber(i.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y) Then
                    Return False
                End If
            Next
            For Each i In lstMText
                If Not IsXegsaNumber(i.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y) Then
                    Return False
                End If
            Next
            ' All four corners of each face are checked.
            For Each i In lst3dFace
                If Not IsXegsaNumber(i.x1) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y1) Then
                    Return False
                End If
                If Not IsXegsaNumber(i.x2) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y2) Then
                    Return False
                End If
                If Not IsXegsaNumber(i.x3) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y3) Then
                    Return False
                End If
                If Not IsXegsaNumber(i.x4) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y4) Then
                    Return False
                End If
            Next
            For Each i In lstCircle
                If Not IsXegsaNumber(i.x) Then
                    Return False
                End If
                If Not IsYegsaNumber(i.y) Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Both bounds are exclusive: 80000.0 fails and 80000.5 passes.
        ''' </summary>
        Public Shared Function IsXegsaNumber(ByVal Xegsa As Double) As Boolean
            If Xegsa > 80000.0 And Xegsa < 1050000.0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Both bounds are exclusive, so Y must be strictly between 3,760,000 and 4,660,000.
        ''' </summary>
        Public Shared Function IsYegsaNumber(ByVal Yegsa As Double) As Boolean
            If Yegsa > 3760000.0 And Yegsa < 4660000.0 Then
                Return True
            End If
            Return False
        End Function

        Public Function findMylayerColor(layerName As String) As String
            ' "Red" is returned when no entry in XTempListOfLayers has this name.
            findMylayerColor = "Red"
            Dim ml As New mylayer
            ' The new mylayer is replaced by each loop item. The first entry whose name matches
            ' wins.
            For Each ml In XTempListOfLayers
                If ml.LayerName = layerName Then
                    findMylayerColor = ml.LayerColor
                    Exit For
                End If
            Next
        End Function

    End Class
End Class
