''' <summary>
''' Settings dialog that fills its controls from stored user settings when it loads, and writes them
''' back when Button1 is clicked. The first wait time is read from the shared m.timeWaitOrderExecute
''' rather than from settings. Saving updates both that field and its stored setting, so the running
''' session and later runs agree. Only the Button1 path saves, so closing the form any other way
''' leaves the stored settings unchanged.
''' </summary>
Public Class Form_Settings
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Form_Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Setting a NumericUpDown Value outside its Minimum to Maximum range throws, so stored
        ' values must fit each control's limits.
        Me.NumericUpDown_time.Value = m.timeWaitOrderExecute
        Me.NumericUpDown_time2.Value = My.Settings.time_wait_order_execute_value_2
        Me.NumericUpDown_Script.Value = My.Settings.KtimatologioMapsScriptDelay
        Me.NumericUpDown_ScriptTimes.Value = My.Settings.KtimatologioMapsScriptDelayTimes
        Me.CBShowOriaKtimatologiou.Checked = My.Settings.KtimatologioMapsShowOriaGeotemaxion
        Me.CBpurgeDrawing.Checked = My.Settings.purgeDrawing
        Me.CBchangePointsTextHeight.Checked = My.Settings.changePointsTextHeightWait
        Me.CBskipChekInternetConnection.Checked = My.Settings.skipChekInternetConnection
        Me.CBDontShowGoToCad.Checked = My.Settings.DontShowGoToCad
        ' One stored flag drives the two radio buttons; false selects the Desktop option.
        If My.Settings.UseMyDocumentsAsHelpPath Then Me.RbUseMyDocumnetsAsHelpPath.Checked = True Else Me.RbUseMyDesktopAsHelpPath.Checked = True
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        ' CInt rounds a fractional control value to the nearest integer, ties to even, so 2.5
        ' becomes 2.
        My.Settings.time_wait_order_execute_value = CInt(NumericUpDown_time.Value)
        m.timeWaitOrderExecute = CInt(NumericUpDown_time.Value)

        My.Settings.time_wait_order_execute_value_2 = CInt(NumericUpDown_time2.Value)

        My.Settings.purgeDrawing = Me.CBpurgeDrawing.Checked
        My.Settings.changePointsTextHeightWait = Me.CBchangePointsTextHeight.Checked
        ' Only the Documents button's state is stored, and the Desktop choice is saved as false.
        My.Settings.UseMyDocumentsAsHelpPath = Me.RbUseMyDocumnetsAsHelpPath.Checked

        My.Settings.KtimatologioMapsScriptDelay = CInt(Me.NumericUpDown_Script.Value)
        My.Settings.KtimatologioMapsScriptDelayTimes = CInt(Me.NumericUpDown_ScriptTimes.Value)

        My.Settings.KtimatologioMapsShowOriaGeotemaxion = Me.CBShowOriaKtimatologiou.Checked

        My.Settings.skipChekInternetConnection = Me.CBskipChekInternetConnection.Checked
        My.Settings.DontShowGoToCad = Me.CBDontShowGoToCad.Checked
        ' Save persists the values for later runs; without it the changes last only for the
        ' current session.
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub NumericUpDown_time2_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_time2.ValueChanged

    End Sub

    Private Sub RbUseMyDocumnetsAsHelpPath_CheckedChanged(sender As Object, e As EventArgs) Handles RbUseMyDocumnetsAsHelpPath.CheckedChanged

    End Sub
End Class
