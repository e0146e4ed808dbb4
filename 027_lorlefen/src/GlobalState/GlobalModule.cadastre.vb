' The global module's members for the cadastre jobs.
Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>The two corners picked in the CAD for the parcel import (Form1.CadastreParcels as lorlefen_auto.ParcelAreaFirstCorner/ParcelAreaSecondCorner).</summary>
        Public ParcelAreaFirstCorner() As Double
        Public ParcelAreaSecondCorner() As Double

        ''' <summary>The two corners picked for the older parcel import (Form1.PerpendicularLineAndCadastre).</summary>
        Public FirstPoint() As Double
        Public SecondPoint() As Double

    End Module

End Namespace
