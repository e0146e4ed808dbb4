' The product's one licence state: the trial counts the days since the first run,
' kept in the per-user registry; lorlefen's Form1_Load records whether the serial is valid. The
' connectors' licence providers run in lorlefen's process and answer from here.
Imports System.Globalization
Imports Microsoft.Win32

Public Module LicenceState

    Public Const TrialDays As Integer = 30
    Public Const KeyPath As String = "HKEY_CURRENT_USER\Software\lorlefen"
    Public Const FirstRunValue As String = "FirstRun"

    ''' <summary>Set by Form1_Load from isValidSerial(My.Settings.Scode).</summary>
    Public Registered As Boolean

    ''' <summary>Writes today's date as the first run, once, if no first run is stored yet.</summary>
    Public Sub StartTrial()
        If Registry.GetValue(KeyPath, FirstRunValue, Nothing) Is Nothing Then
            Registry.SetValue(KeyPath, FirstRunValue, Date.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        End If
    End Sub

    ''' <summary>Whole days since the stored first run: 0 when none is stored, the whole trial when it can't be read.</summary>
    Public Function UsedDays() As Integer
        Dim stored = TryCast(Registry.GetValue(KeyPath, FirstRunValue, Nothing), String)
        Dim first As Date
        If stored Is Nothing Then Return 0
        If Not Date.TryParseExact(stored, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, first) Then Return TrialDays
        Return CInt(Math.Floor((Date.Today - first).TotalDays))
    End Function

    ''' <summary>True while the product is registered or in its trial.</summary>
    Public Function IsActive() As Boolean
        Return Registered OrElse UsedDays() < TrialDays
    End Function

End Module
