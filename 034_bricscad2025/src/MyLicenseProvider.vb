' The product's licence check that mylayer names: a licence only while lorlefen is registered or in trial.
Public Class MyLicenseProvider
    Inherits ProductLicenseProvider
End Class
