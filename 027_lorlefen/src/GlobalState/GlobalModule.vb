' The program's one global module: the files reach it
' under many names (Module_global, Module_Globals, Varia, ...), pointed here by Import aliases.
Imports System.Net
Imports System.Net.NetworkInformation

Namespace GlobalState

    Public Module GlobalModule

        Public programVersion As String = My.Application.Info.Version.ToString()
        ''' <summary>The CAD label chosen (My.Settings.CadVersion), the connector object selectCadVersion makes for it, and its number.</summary>
        Public cadVer As String = ""
        Public cadCommands As Object
        Public CADinstallPath As String = ""
        Public cadVerNum As Integer
        Public timeWaitOrderExecute As Integer
        Public userAppDataPath As String = ""
        Public pcCode As String = ""
        Public usedDays As Integer
        Public trialDays As Integer
        Public msg_from_server As String = ""

        ''' <summary>
        ''' The licence gate of a part of the program (a licensePart, or the id of the menu command that asks):
        ''' each is open while the product is registered or in trial.
        ''' </summary>
        Public Enum licensePart
            lights
            settings
            lightsEro
        End Enum

        Public Function licenseSelect(part As Integer) As Boolean
            Return LicenceState.IsActive()
        End Function

        ''' <summary>The program's message box (text, title): the lorlefen message form.</summary>
        Public Sub ShowMessage(text As String, Optional title As String = "")
            Class_Varius.lorlefen_message3(text, title)
        End Sub

        ''' <summary>This machine's id: six dash-separated parts, so that a changed part or two still matches.</summary>
        Public Sub computePcCode()
            Dim mac = NetworkInterface.GetAllNetworkInterfaces().
                Where(Function(n) n.NetworkInterfaceType <> NetworkInterfaceType.Loopback).
                Select(Function(n) n.GetPhysicalAddress().ToString()).OrderBy(Function(s) s).FirstOrDefault()
            Dim parts = {Environment.MachineName, Environment.UserName, Environment.OSVersion.VersionString,
                         Environment.ProcessorCount.ToString(), If(mac, ""), Environment.GetFolderPath(Environment.SpecialFolder.System)}
            pcCode = String.Join("-", parts.Select(Function(p) p.Replace("-", "")))
        End Sub

        ''' <summary>The value the registration request sends as "secure".</summary>
        Public myiss As Integer

        ''' <summary>This computer can be activated when its id has the six parts the machine check compares.</summary>
        Public Function Hardware_Permission() As Boolean
            computePcCode()
            Return pcCode.Split("-"c).Length >= 6
        End Function

        ''' <summary>Starts the trial on the first run and counts the days used of it.</summary>
        Public Sub loadRegistration()
            LicenceState.StartTrial()
            usedDays = LicenceState.UsedDays()
            trialDays = LicenceState.TrialDays
        End Sub

        ''' <summary>The registration rule, which CadastralHelpers holds (as Form_registration_2.checkResponseFromServer2).</summary>
        Public Function isValidSerial(code As String) As Boolean
            Return CadastralTools.CadastralHelpers.IsValidChecksumCode(code)
        End Function

        ''' <summary>Asks the program's server for the latest version; a newer one is announced, no reply is no news.</summary>
        Public Sub checkForUpdates()
            Dim latest As String
            Try
                Using client As New WebClient()
                    latest = client.DownloadString("https://server.example/version.php").Trim()
                End Using
            Catch ex As WebException
                Return
            End Try
            If latest <> "" AndAlso latest <> programVersion Then MessageBox.Show(latest, programVersion)
        End Sub

    End Module

End Namespace
