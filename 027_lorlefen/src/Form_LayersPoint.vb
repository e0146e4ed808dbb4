' Keeps four on/off CAD system variables in step with four check boxes. On load it connects to the
' CAD and reads each variable, enabling and ticking a box when its variable reads True. Each box's
' CheckedChanged handler writes the box state back to its variable. Two further methods set all
' four variables, and their boxes, to True or to False at once. Every read and write goes through
' the shared cadCommands object, and any exception it raises is swallowed.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32

Public Class Form_LayersPoint

    ''' <summary>
    ''' When no CAD answers, a message says so and the form is shown with all four boxes left
    ''' disabled and unticked as the designer set them; no variable is read in that case.
    ''' </summary>
    Private Sub Form_LayerManage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Boolean from connect2Cad picks the path, and variables are read only after it
        ' returns True.
        Dim result As Boolean = cadCommands.connect2Cad()
        If result = False Then
            ShowMessage(NoCadConnectionMessage)
            MyBase.Show()
        Else
            Try
                ' Each variable has its own Try, so a read that throws leaves only that box
                ' disabled and unticked while the others are still read. For example, if ZDPLAYERS
                ' reads False, CheckBox1 stays disabled and the user cannot change it; if it reads
                ' True, the box is enabled and ticked.
                If cadCommands._GetSystemVariable("ZDPLAYERS") = True Then
                    Me.CheckBox1.Enabled = True
                    If cadCommands._GetSystemVariable("ZDPLAYERS") = True Then
                        ' Ticking here raises CheckBox1_CheckedChanged, which writes True back to
                        ' ZDPLAYERS, the value just read.
                        Me.CheckBox1.Checked = True
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If cadCommands._GetSystemVariable("ZSCPLAYER") = True Then
                    Me.CheckBox2.Enabled = True
                    If cadCommands._GetSystemVariable("ZSCPLAYER") = True Then
                        Me.CheckBox2.Checked = True
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If cadCommands._GetSystemVariable("GZFZPLAYER") = True Then
                    Me.CheckBox3.Enabled = True
                    If cadCommands._GetSystemVariable("GZFZPLAYER") = True Then
                        Me.CheckBox3.Checked = True
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                ' UGZPLAYER follows the same pattern for CheckBox4 as the three blocks above.
                If cadCommands._GetSystemVariable("UGZPLAYER") = True Then
                    Me.CheckBox4.Enabled = True
                    If cadCommands._GetSystemVariable("UGZPLAYER") = True Then
                        Me.CheckBox4.Checked = True
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Try
            ' This handler runs on user clicks and also whenever code sets Checked, as in the load
            ' and the two methods below. A write that throws is ignored, so the box keeps its new
            ' state even if the variable did not change.
            If CheckBox1.Checked = True Then
                cadCommands._SetSystemVariable("ZDPLAYERS", True)
            Else
                cadCommands._SetSystemVariable("ZDPLAYERS", False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        Try
            ' Same write-back as CheckBox1, applied to ZSCPLAYER.
            If CheckBox2.Checked = True Then
                cadCommands._SetSystemVariable("ZSCPLAYER", True)
            Else
                cadCommands._SetSystemVariable("ZSCPLAYER", False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        Try
            If CheckBox3.Checked = True Then
                cadCommands._SetSystemVariable("GZFZPLAYER", True)
            Else
                cadCommands._SetSystemVariable("GZFZPLAYER", False)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        Try
            If CheckBox4.Checked = True Then
                ' Same write-back as CheckBox1, applied to UGZPLAYER.
                cadCommands._SetSystemVariable("UGZPLAYER", True)
            Else
                cadCommands._SetSystemVariable("UGZPLAYER", False)
            End If
        Catch ex As Exception
        End Try
    End Sub


    Private Sub SwitchButton2_Load(sender As Object, e As EventArgs)
        Try
            ' The variable is set before the box is ticked. If the set throws, the tick is skipped
            ' and the box keeps its earlier state. If it succeeds, ticking fires CheckedChanged,
            ' which writes the same True value again.
            cadCommands._SetSystemVariable("ZDPLAYERS", True)
            CheckBox1.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("ZDPLAYERS", True)
            CheckBox1.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("ZSCPLAYER", True)
            CheckBox2.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("ZSCPLAYER", True)
            CheckBox2.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("GZFZPLAYER", True)
            CheckBox3.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("GZFZPLAYER", True)
            CheckBox3.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("UGZPLAYER", True)
            CheckBox4.Checked = True
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("UGZPLAYER", True)
            CheckBox4.Checked = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors SwitchButton2_Load with False. Each pair clears a variable and then unticks its box,
    ''' and the untick goes through the box's CheckedChanged handler.
    ''' </summary>
    Private Sub SwitchButton_Load(sender As Object, e As EventArgs)
        Try
            cadCommands._SetSystemVariable("ZDPLAYERS", False)
            CheckBox1.Checked = False
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("ZDPLAYERS", False)
            CheckBox1.Checked = False
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("ZSCPLAYER", False)
            CheckBox2.Checked = False
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("ZSCPLAYER", False)
            CheckBox2.Checked = False
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("GZFZPLAYER", False)
            CheckBox3.Checked = False
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("GZFZPLAYER", False)
            CheckBox3.Checked = False
        Catch ex As Exception
        End Try
        Try
            ' Last variable. A failure here leaves CheckBox4 as it was, while the three earlier
            ' variables may already be cleared.
            cadCommands._SetSystemVariable("UGZPLAYER", False)
            CheckBox4.Checked = False
        Catch ex As Exception
        End Try
        Try
            cadCommands._SetSystemVariable("UGZPLAYER", False)
            CheckBox4.Checked = False
        Catch ex As Exception
        End Try
    End Sub

End Class
