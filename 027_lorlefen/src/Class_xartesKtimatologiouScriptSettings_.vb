''' <summary>
''' Holds settings for a map script: which map to show, which action to run, and that action's
''' inputs, such as a point, a KAEK value, a polyline file path and a crosshair path.
''' </summary>
Public Class Class_XartesKtimatologiouScriptSettings_
    Public Enum actionType_
        doNothing
        goToPoint
        goToKaek
        goToPolyline
    End Enum
    Public Enum maptype_
        noMap
        theasiXarton
        dasikoiXartes
    End Enum
    Public mapType As maptype_
    Public coordX As Double
    Public coordY As Double
    Public polylineCoordsFilePathForImport As String
    Public KAEK As String
    Public CrossHairPath As String

    Public actionType As actionType_
End Class
