' Members the connector's pieces use and no other piece declares: the prompt texts of the point-block
' jobs (the family's own wording), the prefix of the KML style ids, and the circle division of the KML export.
Partial Public Class zwcad2025_x64
    Partial Public Class Class_CadCommands_Zwcad

        Private Const strAlert18 As String = "Δέν βρέθηκαν σημεία του Lorlefen στο σχέδιο"
        Private Const strAlert19 As String = "Δώστε το νέο ύψος text των σημείων:"
        Private Const strAlert20 As String = "επιλέξτε την πρώτη γωνία: "
        Private Const strAlert21 As String = "επιλέξτε την άλλη γωνία: "
        Private Const strAlert22 As String = vbCrLf & " Παρακαλώ περιμένετε: "
        Private Const strAlert23 As String = vbCrLf & "Σημεία που επιλέχθηκαν: "

        ''' <summary>Root of the KML style ids and of the text icon path (relative to the KML file).</summary>
        Private Const Riza As String = ""

        ''' <summary>
        ''' The pieces keep the entity lists under several names: they are one set of lists, the ones the
        ''' selections and IndexAllEntities fill and the KML export and checkEgsa read.
        ''' </summary>
        Public Sub New()
            ListOfLayers = mylayerslist : allLayouts = mylayerslist
            _ListOfSelectedLayers = mylayerslist2 : allLayers = mylayerslist2
            _ListOfSelectedLwPolylines = mylineslist : pplines = mylineslist : selectedLwPolylines = mylineslist
            _ListOfSelectedPoints = mypointlist : pts = mypointlist : selectedPoints = mypointlist
            _ListOfSelected3dPolylines = myPolylines3dlist : Polines3d = myPolylines3dlist : selected3dPolylines = myPolylines3dlist
            _ListOfSelectedLines = mylineslist3d : lines = mylineslist3d : selectedLines = mylineslist3d
            _ListOfSelectedTexts = myTextlist : texts = myTextlist : selectedTexts = myTextlist
            _ListOfSelectedMTexts = myMTextlist : mtexts = myMTextlist : selectedMTexts = myMTextlist
            _ListOfSelectedCircles = myCirclelist : circles = myCirclelist : selectedCircles = myCirclelist
            _ListOfSelected3dFaces = my3dFacelist : faces3d = my3dFacelist : selected3dFaces = my3dFacelist
        End Sub

        Partial Public Class myCircle
            ''' <summary>Number of segments a circle becomes in the KML export.</summary>
            Private Const globalNumdiv As Integer = 36
        End Class

    End Class
End Class
