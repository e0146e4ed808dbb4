' Declares the plain value structures that the partial class uses: a labelled three-coordinate
' point, a triangle built from three such points, a line given by left, centre and right points,
' and two records that pair a string position with areas or point lists.
Partial Public Class Class_XomatismoiLorlefen

    ''' <summary>
    ''' Every member is a Double or a String, so a copy of this structure is fully independent of
    ''' the original.
    ''' </summary>
    Public Structure pinakasdiatomis
        Public arithmosdiatomis As String
        Public xiliothesi As String
        Public apostasiApoArxi As Double
        Public orygmaEpifaneia As Double
        Public epixomaepifaneia As Double
        Public orygmaOgos As Double
        Public epixomaOgos As Double
    End Structure

    Public Structure Diatomi
        Public ArithmisDiatomis As Integer
        Public xiliometrikiThesi As String
        ''' <summary>
        ''' These List fields hold references, so copying a Diatomi makes both copies share the same
        ''' lists, and each list is Nothing until it is assigned.
        ''' </summary>
        Public pointsArxikisEpifaneias As List(Of Class_XomatismoiLorlefen.xPoint)
        Public pointstelikisEpifaneias As List(Of Class_XomatismoiLorlefen.xPoint)
        Public pointsArxikisEpifaneiasModified As List(Of Class_XomatismoiLorlefen.xPoint)
        Public pointstelikisEpifaneiasModified As List(Of Class_XomatismoiLorlefen.xPoint)
        Public PerigrammaDiatomis As List(Of Class_XomatismoiLorlefen.xPoint)
        Public embadonEpixosis As Double
        Public embadonOrygmatos As Double
        Public platosDiatomis As Double
        Public ipsosDiatomis As Double
        Public maxPlithosPsifionIpsometrou As Integer
        Public ZminFloor As Double
        Public ZmaxCeiling As Double
        Public XminFloor As Double
        Public XmaxCeiling As Double
    End Structure

    Public Structure GrammiDiatomis

        Public leftPoint As xPoint
        Public centerPoint As xPoint
        Public rightPoint As xPoint
        Public ArithmisDiatomis As Integer
        Public xiliometrikiThesi As String
        Public textRotation As Double

    End Structure
    Public Structure xTriangle
        ''' <summary>
        ''' The vertices are xPoint structures held by value, so changing a point read from a
        ''' triangle leaves the triangle unchanged.
        ''' </summary>
        Public Vertice1 As xPoint
        Public Vertice2 As xPoint
        Public Vertice3 As xPoint
    End Structure

    Public Structure xPoint
        Public aa As String
        ''' <summary>
        ''' A newly declared xPoint has X, Y and Z at 0 and aa at Nothing.
        ''' </summary>
        Public X As Double
        Public Y As Double
        Public Z As Double
    End Structure

End Class
