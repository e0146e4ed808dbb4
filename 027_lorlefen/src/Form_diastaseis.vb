' Collects options for dimensioning a line drawn in the connected CAD program, writes the result
' as a DXF file and loads it back into the drawing. OK stays enabled only while at least one of
' the three check boxes is ticked. On OK the form hides, reads the line's vertex coordinates from
' CAD, writes the DXF through Class_DxfToCad and loads it. On every failure it shows a message and
' shows the form again.
Imports System.Threading

Public Class Form_diastaseis
    ''' <summary>
    ''' Stays False until the Shown event, so value changes made while the form is being built do
    ''' not tick CB_xiliometrisi_grammis.
    ''' </summary>
    Private mem_initializeto_form As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub RB_CheckedChanged(sender As Object, e As EventArgs)
        If Not mem_initializeto_form Then
            Exit Sub
        End If
        CB_xiliometrisi_grammis.Checked = True
    End Sub

    Private Sub Btn_cancel_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' This handler and the next two apply the same rule, so OK is disabled as soon as all three
    ''' options are unticked.
    ''' </summary>
    Private Sub CB_anagrfi_diastaseon_CheckedChanged(sender As Object, e As EventArgs) Handles CB_anagrfi_diastaseon.CheckedChanged

        If CB_anagrafi_mikous_stous_kombous.Checked Or CB_anagrfi_diastaseon.Checked Or CB_xiliometrisi_grammis.Checked Then
            Btn_OK.Enabled = True
        Else
            Btn_OK.Enabled = False
        End If

    End Sub

    Private Sub CB_anagrafi_mikous_stous_kombous_CheckedChanged(sender As Object, e As EventArgs) Handles CB_anagrafi_mikous_stous_kombous.CheckedChanged
        If CB_anagrafi_mikous_stous_kombous.Checked Or CB_anagrfi_diastaseon.Checked Or CB_xiliometrisi_grammis.Checked Then
            Btn_OK.Enabled = True
        Else
            Btn_OK.Enabled = False
        End If
    End Sub

    Private Sub CB_xiliometrisi_grammis_CheckedChanged(sender As Object, e As EventArgs) Handles CB_xiliometrisi_grammis.CheckedChanged
        If CB_anagrafi_mikous_stous_kombous.Checked Or CB_anagrfi_diastaseon.Checked Or CB_xiliometrisi_grammis.Checked Then
            Btn_OK.Enabled = True
        Else
            Btn_OK.Enabled = False
        End If
    End Sub

    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click

        ' The form is hidden, not closed, so each failure path below can show it again with the
        ' user's settings intact.
        Me.Hide()

        Dim lista As New List(Of Class_DxfToCad.dxfLorlefenPoint)

        Dim bRet As Boolean = cadCommands.connect2Cad()
        If bRet = False Then
            ShowMessage(NoCadConnectionMessage, "")
            Me.Show()
            Exit Sub
        End If

        Try
            ' Each entry is split on commas. For example, "12.5,3.0" gives x from "12.5" and y
            ' from "3.0", and any further parts are ignored. An entry without a comma makes s(1)
            ' throw, and the Catch handles it like an empty selection.
            Dim apokomeni_sid_afti As List(Of String) = cadCommands.GetLineCoordinates2()  ' aposperasma sid antikimenon entolh Sid
            Dim p As Int32 = 0
            Do Until p > apokomeni_sid_afti.Count - 1
                Dim dxfpoint As New Class_DxfToCad.dxfLorlefenPoint
                Dim s() As String = apokomeni_sid_afti(p).Split(","c)
                dxfpoint.x = s(0)
                dxfpoint.y = s(1)
                lista.Add(dxfpoint)
                p += 1
            Loop

            If lista.Count = 0 Then
                ShowMessage("", "")
                Me.Show()
                Exit Sub
            End If

        Catch ex As Exception
            ShowMessage("", "")
            Me.Show()
            Exit Sub
        End Try

        Try

            Dim patrun_file As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
            ' Passes the three option states, the text height, the number of decimal places and
            ' the length-marking value. A False result means there is no file to load.
            Dim responsse As Boolean = Class_DxfToCad.diastasiologisiGrammis(patrun_file, lista, CB_anagrfi_diastaseon.Checked, CB_anagrafi_mikous_stous_kombous.Checked, CB_xiliometrisi_grammis.Checked, CDbl(NUD_ipsos_text.Value), CInt(NUD_dekadikaPsifia.Value), CDbl(NUD_xiliometrisi.Value))
            If Not responsse Then
                ShowMessage("", "")
                Me.Show()
                Exit Sub
            End If
            ' Waits the configured number of milliseconds before CAD is asked to load the written
            ' file.
            Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
            cadCommands.LoadDxfTodWG_File(patrun_file) ' eisagei grafiki kampylh
            ShowMessage("", "")
            Me.Close()
        Catch ex As Exception
            ShowMessage("", "")
            Me.Show()
            Exit Sub
        End Try

    End Sub

    Private Sub Form_diastaseis_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim location_form_start As Point

        Try

            ' If no position is found, or the calculation throws, the designer's start position is
            ' kept.
            Dim positionFound As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, location_form_start)
            If positionFound Then

                Me.StartPosition = FormStartPosition.Manual
                Me.Location = location_form_start

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Once the form is shown, editing this value ticks its check box, whose handler then enables
    ''' OK.
    ''' </summary>
    Private Sub NUD_xiliometrisi_ValueChanged(sender As Object, e As EventArgs) Handles NUD_xiliometrisi.ValueChanged
        If Not mem_initializeto_form Then
            Exit Sub
        End If
        CB_xiliometrisi_grammis.Checked = True
    End Sub

    Private Sub Form_diastaseis_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        mem_initializeto_form = True
    End Sub

    Private Sub NUD_medius_xiliometris_ValueChanged(sender As Object, e As EventArgs)
        If Not mem_initializeto_form Then
            Exit Sub
        End If
        CB_xiliometrisi_grammis.Checked = True
    End Sub
End Class
