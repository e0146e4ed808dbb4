' Global-module members the cadastre page scripts (class_XartesKtimatologiouScripts) set, reached there as ModuleCadToMap.
Namespace GlobalState
    Partial Module GlobalModule

        ' The view of the cadastre web map: centre easting/northing and view width/height (EGSA87).
        Public eastingCAD, northingCAD, userViewXDiff, userViewYDiff As Double

    End Module
End Namespace
