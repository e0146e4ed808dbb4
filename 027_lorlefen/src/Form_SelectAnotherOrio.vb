Imports System.Windows.Forms
Imports Globals

Public Class Form_SelectAnotherOrio


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Module_Globals.Button66Pressed = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Hidden rather than closed, so a refused query can show it again for a retry.
            Me.Hide()

            ' Each CSV point is appended to orio, carrying arith over as aa.
            For Each p In Module_Globals.pointFromCsv
                Dim dp As New Class_DxfToCad.dxfLorlefenPoint
                dp.aa = p.arith
                dp.x = p.x
                dp.y = p.y
                Module_Globals.orio.Add(dp)
            Next


            ' False marks the neighbouring-office path; Button1 sets True.
            Module_Globals.Button66Pressed = False
            Dim isAllowed As Boolean = Module_Globals.Form_Draw1.Is_query_allowed_to_executed()
            If isAllowed = False Then
                Module_Globals.writeErrorMessage(Module_Globals.errCodeLabel70, "")
                Module_Globals.stDrawBlock70Pressed = True
                Me.Show()
                Exit Sub
            Else
                Dim ar(2) As Double
                ' Waits the configured time so the CAD command can finish before and after the
                ' coordinate query.
                Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)
                ar = Module_Globals.Form_Draw1.GetCoordPanayotatos("")
                Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)

                Dim DxfFileSavePath As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()


                ' Only ar(0) and ar(1) are used as the origin X and Y.
                Dim check = Class_DxfToCad.pinakasSyntetagmenonPolaplonIdioktision(ar(0), ar(1), DxfFileSavePath, Module_Globals.orio, Module_Globals.orioEcadCoordinates, Module_Globals.orio_Trigon_Xorafiou_KTIMATOLOGIO)
                If check = False Then
                    Module_Globals.writeErrorMessage(Module_Globals.errCode_001, "")
                    Exit Sub
                End If


                Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
                Try
                    Module_Globals.Form_Draw1.ImportDxfToActiveCadWithDefaultConfigurationWithinTime_Without_Message(DxfFileSavePath)
                Catch ex As Exception
                    Module_Globals.writeErrorMessage(Module_Globals.errCode020, "")
                    Exit Sub
                End Try

                Threading.Thread.Sleep(Module_Globals.timewait)
                ' Errors here are ignored so the form still closes after a successful import.
                Try
                    Module_Globals.Form_Draw1.artiosQuick()
                Catch ex As Exception

                End Try
                Me.Close()
            End If
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub
End Class
