Imports System.Globalization
Imports lorlefen

Public Class Form1StartTests

    ''' <summary>Shows Form1 as the program does, closing the modal dialogs its start opens (the trial splash, the first-run message).</summary>
    Private Shared Function ToolbarAfterStart() As Boolean()
        ' Both the process-wide default cultures and the current thread's cultures are saved,
        ' because the start may change either; the Finally puts all four back even when the form
        ' throws, so later tests keep their culture.
        Dim culture = CultureInfo.DefaultThreadCurrentCulture, uiCulture = CultureInfo.DefaultThreadCurrentUICulture
        Dim threadCulture = CultureInfo.CurrentCulture, threadUiCulture = CultureInfo.CurrentUICulture
        Try
            ' A WinForms timer ticks on the UI thread even inside a modal dialog's message loop,
            ' so every 100 ms it closes whatever modal forms are open and lets Show return.
            Using main As New Form1(), closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                                dialog.Close()
                                            Next
                                        End Sub
                closer.Start()
                main.Show()
                Return {main.ToolStripButton1.Enabled, main.ToolStripDropDownButton1.Enabled, main.ToolStripDropDownButton2.Enabled}
            End Using
        Finally
            CultureInfo.DefaultThreadCurrentCulture = culture : CultureInfo.DefaultThreadCurrentUICulture = uiCulture
            CultureInfo.CurrentCulture = threadCulture : CultureInfo.CurrentUICulture = threadUiCulture
        End Try
    End Function

    <Fact>
    Public Sub ToolbarOpensWithinTheTrialOnly()
        ' The two runs differ only in the value given to WithFirstRun: with 29 all three buttons
        ' must be enabled, with 30 all three disabled.
        StartTests.WithFirstRun(29, Sub() Assert.Equal({True, True, True}, ToolbarAfterStart()))
        StartTests.WithFirstRun(30, Sub() Assert.Equal({False, False, False}, ToolbarAfterStart()))
        Assert.False(LicenceState.Registered)
    End Sub

End Class
