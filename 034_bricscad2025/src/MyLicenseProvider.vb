' The product's licence check (DECISIONS.md D3) that mylayer names and the first commit does not hold.
Public Class MyLicenseProvider
    Inherits ProductLicenseProvider
End Class
