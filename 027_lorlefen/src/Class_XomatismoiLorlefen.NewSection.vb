' Builds a fresh Diatomi from a GrammiDiatomis, copying only ArithmisDiatomis and
' xiliometrikiThesi and starting everything else empty or zero.
Partial Public Class Class_XomatismoiLorlefen

    Private Shared Function LoganDiatomis(ByVal DS As GrammiDiatomis) As Diatomi
        Dim Diatomi As Diatomi = Nothing
        Diatomi = New Diatomi
        ' A DS of Nothing throws a NullReferenceException here.
        Diatomi.ArithmisDiatomis = DS.ArithmisDiatomis
        Diatomi.xiliometrikiThesi = DS.xiliometrikiThesi
        ' The five point lists start empty rather than Nothing, so callers can add points
        ' directly.
        Diatomi.pointsArxikisEpifaneias = New List(Of xPoint)
        Diatomi.pointstelikisEpifaneias = New List(Of xPoint)
        Diatomi.pointsArxikisEpifaneiasModified = New List(Of xPoint)
        Diatomi.pointstelikisEpifaneiasModified = New List(Of xPoint)
        Diatomi.PerigrammaDiatomis = New List(Of xPoint)
        ' Areas, sizes and floor/ceiling bounds start at zero; nothing here derives them from DS.
        Diatomi.embadonEpixosis = 0
        Diatomi.embadonOrygmatos = 0
        Diatomi.platosDiatomis = 0
        Diatomi.ipsosDiatomis = 0
        Diatomi.maxPlithosPsifionIpsometrou = 0
        Diatomi.ZminFloor = 0
        Diatomi.ZmaxCeiling = 0
        Diatomi.XminFloor = 0
        Diatomi.XmaxCeiling = 0
        Return Diatomi
    End Function

End Class
