' The product's licence check (DECISIONS.md D3) that mylayer names and the first commit does not hold.
Namespace eCfH05NpnAb8xd6cN7

    Public Class eJHYSerAR5NdplpJp0
        Inherits ProductLicenseProvider
    End Class

End Namespace
