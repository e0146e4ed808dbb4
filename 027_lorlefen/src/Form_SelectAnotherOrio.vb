' Lets the user either stop by setting brokewhile on Form_stixia_idioktisias to True, or continue
' by copying the current parcel points into the shared orio list and drawing a coordinate table in
' CAD. The continue path connects to CAD, asks for a point, writes a DXF file under My Documents,
' loads it into the drawing and refreshes it. Configured sleeps separate the CAD steps.
Imports System.Windows.Forms
Imports Globals

Public Class Form_SelectAnotherOrio


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Marks the choice to stop. Button2_Click sets the same flag to False before drawing.
        Form_stixia_idioktisias.brokewhile = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Hidden so the CAD window can be used to pick a point. It is shown again only if the
            ' connection fails.
            Me.Hide()

            ' Points are appended and nothing here clears orio, so points from earlier runs stay
            ' in the list that is drawn.
            For Each p In Form_stixia_idioktisias.adParcelPointList
                Dim dp As New Class_DxfToCad.dxfLorlefenPoint
                dp.aa = p.aa
                dp.x = p.x
                dp.y = p.y
                Module_Globals.orio.Add(dp)
            Next


            Form_stixia_idioktisias.brokewhile = False
            Dim connected As Boolean = cadCommands.connect2Cad()
            If connected = False Then
                Module_Globals.ShowMessage(Module_Globals.CommandFailedText, "")
                Module_Globals.stDrawBlock70Pressed = True
                Me.Show()
                Exit Sub
            Else
                Dim ar(2) As Double
                Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)
                ' Only the first two entries are used, as the X and Y of the table's insertion
                ' point.
                ar = cadCommands.GetPoint("")
                Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)

                Dim DxfFileSavePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()


                Dim check = Class_DxfToCad.pinakasSyntetagmenonPolaplonIdioktision(ar(0), ar(1), DxfFileSavePath, Module_Globals.orio, Form_stixia_idioktisias.egram1, Form_stixia_idioktisias.egram2)
                If check = False Then
                    Module_Globals.ShowMessage(Module_Globals.CommandFailedText, "")
                    Exit Sub
                End If


                Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
                Try
                    cadCommands.LoadDxfTodWG_File(DxfFileSavePath)
                Catch ex As Exception
                    Module_Globals.ShowMessage(Module_Globals.CommandFailedText, "")
                    Exit Sub
                End Try

                Threading.Thread.Sleep(Module_Globals.timeWaitOrderExecute)
                Try
                    ' Refresh errors are ignored because the DXF has already been loaded.
                    cadCommands.myCadUpdate()
                Catch ex As Exception

                End Try
                Me.Close()
            End If
        Catch ex As Exception
            ' Any other exception closes the form without showing a message.
            Me.Close()
        End Try
    End Sub
End Class
