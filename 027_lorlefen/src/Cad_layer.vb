''' <summary>
''' Layer names of the point import (ImportCadPointsToCad) and of the coordinate table of several
''' properties (pinakasSyntetagmenonPolaplonIdioktision).
''' </summary>
Public Module Cad_layer
    Public Const LayerPoints As String = "Points"
    Public Const LayerTextCode As String = "Points_AA"
    Public Const LayerTextX As String = "Points_X"
    Public Const LayerTextY As String = "Points_Y"
    Public Const LayerTextZ As String = "Points_Z"
    Public Const LayerPinakas As String = "Pinakas_Syntetagmenon"
End Module
