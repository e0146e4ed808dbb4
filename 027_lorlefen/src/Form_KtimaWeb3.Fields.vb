' Form_KtimaWeb3's fields and helper that its code uses and no other file declares.
Partial Public Class Form_KtimaWeb3

    ' The menu handler (Form1.KtimaWebWms.vb) leaves the picked rectangle and its ring file in the global module;
    ' the form starts from them and overwrites them with its own picks.
    Private WCSMinX As Double = Module_Globals.minX
    Private WCSMinY As Double = Module_Globals.minY
    Private WCSMaxX As Double = Module_Globals.maxX
    Private WCSMaxY As Double = Module_Globals.maxY
    Private PathWebViewTxtFile As String = Module_Globals.boundsFilePath

    Private WCS_DoublePoint1() As Double
    Private WCS_DoublePoint2() As Double
    Private ImageToLoad As String

    ''' <summary>
    ''' True when the two picked corners span an area, so the picked rectangle has a width and a
    ''' height to give the cropped image its proportions.
    ''' </summary>
    Private Function checkdblCicleForBorders() As Boolean
        Return WCS_DoublePoint1(0) <> WCS_DoublePoint2(0) AndAlso WCS_DoublePoint1(1) <> WCS_DoublePoint2(1)
    End Function

End Class
