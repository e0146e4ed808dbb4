' The global module's members that Form1's map, cadastre-web and image menu pieces use.
Namespace GlobalState

    Partial Module GlobalModule

        ''' <summary>A CAD has been chosen: selectCadVersion has made its connector.</summary>
        Public Function is_cad_selected() As Boolean
            Return cadCommands IsNot Nothing
        End Function

        ''' <summary>The EGSA87 box of the two corners picked for the cadastre web map, and the file its ring is written to.</summary>
        Public minX, minY, maxX, maxY As Double
        Public boundsFilePath As String = ""

        ''' <summary>The id the cadastre map commands hand to the licence gate (licenseSelect).</summary>
        Public Const tryOff_no_license_message_srv_X As Integer = 0

        ''' <summary>Set while a map command that picks in the CAD runs; cleared when it fails part-way.</summary>
        Public CommandRunning As Boolean

        ''' <summary>The point picked in the CAD for the Google map (EGSA87 X and Y).</summary>
        Public GoogleMapPoint As Point3D

        ''' <summary>The WebView2 runtime is installed when its updater has recorded a version (pv) for it.</summary>
        Public Function IsWebView2Installed() As Boolean
            Const client As String = "SOFTWARE\WOW6432Node\Microsoft\EdgeUpdate\Clients\{F3017226-FE2A-4295-8BDF-00C3A9A7E4C5}"
            Dim pv = If(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\" & client, "pv", Nothing),
                        Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\" & client.Replace("WOW6432Node\", ""), "pv", Nothing))
            Return pv IsNot Nothing AndAlso CStr(pv) <> "" AndAlso CStr(pv) <> "0.0.0.0"
        End Function

    End Module

End Namespace
