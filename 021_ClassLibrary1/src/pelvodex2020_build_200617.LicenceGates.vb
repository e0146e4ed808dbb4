' The licence gates this connector's methods ask and its files lack: each call site needs
' them True, so they answer from the product's licence state, True only while lorlefen is registered or in trial.
Partial Public Class pelvodex2020_build_200617
    Partial Public Class Class_CadCommands_Pelvodex

        Private ReadOnly Property pLicenseStatus As Boolean
            Get
                Return LicenceState.IsActive()
            End Get
        End Property

        Private Function LoadScriptValid(ByVal scriptName As String) As Boolean
            Return LicenceState.IsActive()
        End Function

    End Class
End Class
