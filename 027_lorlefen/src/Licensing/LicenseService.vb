' The licensing service that CadastralHelpers reads, in its plainest form.
' It answers from the product's one licence state (LicenceState): licensed only
' when registered, else the trial's days; it accepts no key and makes none.
Namespace CadastralTools

    Public Enum LicenseStatus
        Licensed
        Trial
        Expired
    End Enum

    Public Class CurrentLicense
        Public ReadOnly Property Executions As Integer = 0
        Public ReadOnly Property ExpirationDays As Integer = LicenceState.TrialDays
        Public Function IsExecutionsEnabled() As Boolean
            Return False
        End Function
        Public Function GetCurrentExecutions() As Integer
            Return 0
        End Function
        Public Function IsExpirationEnabled() As Boolean
            Return Not LicenceState.Registered
        End Function
        Public Function GetCurrentExpirationDays() As Integer
            Return Math.Max(0, LicenceState.TrialDays - LicenceState.UsedDays())
        End Function
        Public Function GetStatus() As LicenseStatus
            If LicenceState.Registered Then Return LicenseStatus.Licensed
            Return If(LicenceState.IsActive(), LicenseStatus.Trial, LicenseStatus.Expired)
        End Function
    End Class

    Public Module LicenseService
        Public Function GetCurrentLicense() As CurrentLicense
            Return New CurrentLicense()
        End Function
        ''' <summary>A key is never taken here: registration goes through Form_registration_2 and its server.</summary>
        Public Sub ApplyLicenseKey(key As String)
            Throw New NotSupportedException()
        End Sub
    End Module

    Public Module KeyGenerator
        ''' <summary>No licence key is made here.</summary>
        Public Function Generate(ParamArray features As Boolean()) As String
            Throw New NotSupportedException()
        End Function
    End Module

End Namespace
