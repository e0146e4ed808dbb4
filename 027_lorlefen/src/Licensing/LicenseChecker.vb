' Runs LicenseHost.Execute under the host's shared lock, either to check license data or to
' produce result bytes, and hashes a resource string into a key. The two entry points differ only
' in the last three flags passed to Execute.
Imports lorlefen
Imports System.Security.Cryptography
Imports System.Threading

Namespace Global.Licensing
    Class LicenseChecker
        ''' <summary>
        ''' ResolveData empties this before each call and returns whatever it holds once Execute
        ''' finishes.
        ''' </summary>
        Friend Shared ResultBytes() As Byte = {}
        Public Shared Function ValidateLicense(ByVal data() As Byte) As Boolean
            Dim lockTaken As Boolean = False
            Try
                ' With the lockTaken overload, Finally releases the lock only if it was actually
                ' acquired.
                Monitor.Enter(LicenseHost.SyncRoot, lockTaken)
                If New LicenseHost().Execute(Nothing, GetType(LicenseHost), Nothing, True, False, False, False, "", "", data, False, True, False) IsNot Nothing Then
                    Return True
                End If
                Return False
            Finally
                If lockTaken Then
                    Monitor.Exit(LicenseHost.SyncRoot)
                End If
            End Try
        End Function
        Public Shared Function ResolveData(ByVal data() As Byte) As Byte()
            ResultBytes = {}
            Dim lockTaken As Boolean = False
            Try
                Monitor.Enter(LicenseHost.SyncRoot, lockTaken)
                Call New LicenseHost().Execute(Nothing, GetType(LicenseHost), Nothing, True, False, False, False, "", "", data, False, False, True)
            Finally
                If lockTaken Then
                    Monitor.Exit(LicenseHost.SyncRoot)
                End If
            End Try
            Return ResultBytes
        End Function
        Public Shared Function ComputeKeyHash() As Byte()
            Dim hasher As MD5 = New MD5CryptoServiceProvider()
            ' MD5 over the UTF-16 bytes of the resource string gives a 16-byte result.
            Dim hash() As Byte = hasher.ComputeHash(System.Text.Encoding.Unicode.GetBytes(HostResources.ResourceStrings.GetString(201434)))
            Return hash
        End Function
    End Class
End Namespace
