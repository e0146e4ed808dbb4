Imports System.Globalization
Imports Microsoft.Win32
Imports lorlefen

Public Class StartTests

    ''' <summary>Runs body with the trial's first run set daysAgo days back, then puts the stored value back.</summary>
    Friend Shared Sub WithFirstRun(daysAgo As Integer, body As Action)
        ' Keeps the current first-run value, or Nothing when it is absent, so the Finally block
        ' can return the registry to exactly this state.
        Dim saved = Registry.GetValue(LicenceState.KeyPath, LicenceState.FirstRunValue, Nothing)
        ' The date is stored as invariant "yyyy-MM-dd" text; daysAgo 9 stores the date nine days
        ' before today.
        Registry.SetValue(LicenceState.KeyPath, LicenceState.FirstRunValue, Date.Today.AddDays(-daysAgo).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
        Try
            body()
        Finally
            ' With nothing stored before, the written value is deleted rather than restored;
            ' DeleteValue with False does not throw if it is already gone.
            If saved Is Nothing Then
                Using key = Registry.CurrentUser.OpenSubKey("Software\lorlefen", True)
                    key.DeleteValue(LicenceState.FirstRunValue, False)
                End Using
            Else
                Registry.SetValue(LicenceState.KeyPath, LicenceState.FirstRunValue, saved)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Nine days gives 21 left, and forty days gives 0, so the count stops at zero.
    ''' </summary>
    <Theory>
    <InlineData(9, "21")>
    <InlineData(40, "0")>
    Public Sub SplashShowsTheTrialDaysLeft(daysAgo As Integer, left As String)
        WithFirstRun(daysAgo, Sub()
                                  ' Must run inside the body, after the date is set, so the
                                  ' registration reads the changed first run.
                                  Module_global.loadRegistration()
                                  Using splash As New Form_splash_new()
                                      splash.Show()
                                      Assert.EndsWith(" " & left, splash.Label2.Text)
                                  End Using
                              End Sub)
    End Sub

End Class
