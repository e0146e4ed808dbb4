' The product's licence check that mylayer names: a licence only while lorlefen is registered or in trial.
Namespace eCfH05NpnAb8xd6cN7

    Public Class eJHYSerAR5NdplpJp0
        Inherits ProductLicenseProvider
    End Class

End Namespace
