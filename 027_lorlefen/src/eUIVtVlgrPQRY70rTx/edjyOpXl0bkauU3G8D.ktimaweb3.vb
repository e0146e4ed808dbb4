' Global-module members the cadastre page scripts (class_XartesKtimatologiouScripts) set, reached there as ModuleCadToMap.
Namespace eUIVtVlgrPQRY70rTx
    Partial Module edjyOpXl0bkauU3G8D

        ' The view of the cadastre web map: centre easting/northing and view width/height (EGSA87).
        Public eastingCAD, northingCAD, userViewXDiff, userViewYDiff As Double

    End Module
End Namespace
