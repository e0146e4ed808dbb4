' Turns coordinate lines typed or pasted into a text box into points and has the CAD application
' draw them. The radio-button handlers store the chosen field order and separator in two fields,
' and the button handler reads them when it parses. That handler connects to CAD and can read the
' active layer. It parses each non-blank line, writes the points to a timestamped .gscad file
' under the user's application-data folder through Class_DxfToCad.DrawPolygonofromSyntetagmenes,
' and loads that file into the drawing. The text box starts with gray text that the first left or
' right click clears, and that click also enables the button.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class Form_sxediasiGrammisApoSimia
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Field orders a line may follow, from left to right; the field read after z goes into the
    ''' point's description.
    ''' </summary>
    Enum coordsStyle_
        aa_x_y_z_code
        aa_x_y_z
        aa_x_y
        x_y_z
        x_y
    End Enum

    ''' <summary>
    ''' Holds aa_x_y_z_code, the enum's zero member, until one of the style radio buttons raises
    ''' CheckedChanged while checked.
    ''' </summary>
    Dim coordsStyle As coordsStyle_
    ''' <summary>
    ''' Stays Nothing until a separator radio button is checked, so parsing depends on one of those
    ''' handlers having run.
    ''' </summary>
    Dim coordsSplitter As String
    ''' <summary>
    ''' True until the first left or right click clears the text box's initial text, so later clicks
    ''' keep what the user typed.
    ''' </summary>
    Dim firstClick As Boolean = True
    ''' <summary>
    ''' Putting focus on the button on show keeps the gray initial text in the box instead of a
    ''' caret.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Button1.Focus()
        TextBox1.ForeColor = Color.Gray
    End Sub
    ''' <summary>
    ''' Returns with the form still open when there is no CAD connection, the box is empty or
    ''' drawing returns False. Any other exception shows the failure text and closes the form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Globals_.ENABLE_EVENT_HANDLERS = False Then Exit Sub
        Try
            Dim res As Boolean = Globals_.cadCommands.connect2Cad()
            If (res = False) Then
                ShowMessage(Globals_.NoCadConnectionMessage, "")
                Me.Show()
                Return
            End If

            Dim egsaPoints1 As New List(Of Class_DxfToCad.EgsaPoint)

            Dim tmp_layerName = ""
            ' The layer name stays empty when drawing as lorlefen3D or when the current layer
            ' cannot be read.
            If RB_trexonlayer.Checked = True Then
                Try
                    ' The pauses before and after the layer query give the CAD application time to
                    ' finish the command. Any error there falls back to an empty layer name rather
                    ' than aborting.
                    System.Threading.Thread.Sleep(Globals_.timeWaitOrderExecute)
                    tmp_layerName = Globals_.cadCommands.GetActiveLayerName()

                    System.Threading.Thread.Sleep(Globals_.timeWaitOrderExecute)
                Catch ex As Exception
                    tmp_layerName = ""
                End Try


            Else
                tmp_layerName = ""

            End If

            ' Only an entirely empty box is rejected. Blank lines are skipped by the parser.
            If TextBox1.Text = "" Then
                ShowMessage("Δεν εχετε καταχωρησει συντεταγμενες!", "")
                Return
            End If
            ' The separator is read again here because RB_other_CheckedChanged only copies the
            ' text at the moment the button is checked, so later edits to the box would otherwise
            ' be missed.
            If RB_other.Checked Then coordsSplitter = TextBoxCoordsSpliter.Text
            For Each line As String In TextBox1.Lines
                If line.Trim() = "" Then Continue For
                Dim egsaPoint1 As New Class_DxfToCad.EgsaPoint
                ' Split gets a String where it takes Char values, so VB passes only the first
                ' character of the separator. Consecutive separators give empty fields; for the
                ' space separator these are dropped so aligned columns stay in place.
                Dim words As String() = line.Split(coordsSplitter)
                If coordsSplitter = " " Then words = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                ' A line with fewer than the required fields (three with aa, two without) throws
                ' outside the inner Try blocks, so one short line aborts the whole batch through
                ' the outer handler.
                Select Case coordsStyle
                    Case coordsStyle_.aa_x_y_z_code
                        egsaPoint1.aa = words(0)
                        egsaPoint1.x = words(1)
                        egsaPoint1.y = words(2)
                        ' Any failure to read or assign the optional fourth field leaves z at 0
                        ' instead of rejecting the line.
                        Try
                            egsaPoint1.z = words(3)
                        Catch ex As Exception
                            egsaPoint1.z = 0
                        End Try
                        Try
                            egsaPoint1.description = words(4)
                        Catch ex As Exception
                            egsaPoint1.description = ""
                        End Try
                    Case coordsStyle_.aa_x_y_z
                        egsaPoint1.aa = words(0)
                        egsaPoint1.x = words(1)
                        egsaPoint1.y = words(2)
                        Try
                            egsaPoint1.z = words(3)
                        Catch ex As Exception
                            egsaPoint1.z = 0
                        End Try
                        Try
                            egsaPoint1.description = words(4)
                        Catch ex As Exception
                            egsaPoint1.description = ""
                        End Try

                    ' Reads z and description when present, the same as the styles above. Example:
                    ' "1,100.5,200.25" with a comma gives aa "1", x 100.5, y 200.25; words(3) is
                    ' out of range, so z becomes 0 and description "".
                    Case coordsStyle_.aa_x_y
                        egsaPoint1.aa = words(0)
                        egsaPoint1.x = words(1)
                        egsaPoint1.y = words(2)
                        Try
                            egsaPoint1.z = words(3)
                        Catch ex As Exception
                            egsaPoint1.z = 0
                        End Try
                        Try
                            egsaPoint1.description = words(4)
                        Catch ex As Exception
                            egsaPoint1.description = ""

                        End Try
                    ' Styles without aa set aa to an empty string and never assign description.
                    Case coordsStyle_.x_y_z
                        egsaPoint1.aa = ""
                        egsaPoint1.x = words(0)
                        egsaPoint1.y = words(1)
                        Try
                            egsaPoint1.z = words(2)
                        Catch ex As Exception
                            egsaPoint1.z = 0
                        End Try

                    ' A third field, if present, is still taken as z.
                    Case coordsStyle_.x_y
                        egsaPoint1.aa = ""
                        egsaPoint1.x = words(0)
                        egsaPoint1.y = words(1)
                        Try
                            egsaPoint1.z = words(2)
                        Catch ex As Exception
                            egsaPoint1.z = 0
                        End Try

                End Select
                egsaPoints1.Add(egsaPoint1)

            Next


            Dim syntet_temp1 As String = System.Windows.Forms.Application.UserAppDataPath

            Dim timeStampName As String
            Globals_.Current_time_Without_space_char(timeStampName)
            ' Example: at 10:20:30.1234567 on 1 May 2024 the file is UserAppDataPath\202405011020301234567.gscad.
            Dim syntet_ex1 As String = syntet_temp1 & "\" & timeStampName & ".gscad"
            ' Writes the collected points and the layer name to that file. On False the form stays
            ' open so the input can be corrected.
            Dim res2 = Class_DxfToCad.DrawPolygonofromSyntetagmenes(syntet_ex1, egsaPoints1, tmp_layerName)
            If res2 = False Then
                ShowMessage(Globals_.CommandFailedText, "")
                Return
            End If


            Try
                Globals_.cadCommands.LoadDxfTodWG_File(syntet_ex1)

                ' This wait uses the saved setting rather than Globals_.timeWaitOrderExecute,
                ' giving the load time to finish before zooming.
                System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value)

                ' A failed zoom is ignored, so the drawing is still reported as completed.
                Try
                    Globals_.cadCommands.ZoomExtents()
                Catch ex As Exception

                End Try
                ShowMessage(Globals_.CommandCompletedText, "")
                Me.Close()
                Exit Sub
            Catch ex As Exception
                ' A failure while loading the file closes the form, unlike a False result from the
                ' drawing step.
                ShowMessage(Globals_.CommandFailedText, "")
                Me.Close()
                Exit Sub
            End Try


        Catch ex As Exception
            ShowMessage(Globals_.CommandFailedText, "")
            Me.Close()
            Exit Sub
        End Try

    End Sub
    Private Sub Form_sxediasiGrammisApoSimia_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
    ''' <summary>
    ''' Both left and right buttons clear the initial text on the first click only; other buttons do
    ''' nothing.
    ''' </summary>
    Private Sub TextBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseClick
        If ENABLE_EVENT_HANDLERS = False Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If firstClick = True Then
                TextBox1.Text = ""
                firstClick = False
                Button1.Enabled = True
            End If

        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then

            If firstClick = True Then
                TextBox1.Text = ""
                firstClick = False
                Button1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any text change, including the clear done on the first click, switches the text from the
    ''' initial gray to black.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        TextBox1.ForeColor = Color.Black
    End Sub

    Private Sub RB_AAXYZCODE_CheckedChanged(sender As Object, e As EventArgs) Handles RB_AAXYZCODE.CheckedChanged
        If RB_AAXYZCODE.Checked Then
            coordsStyle = coordsStyle_.aa_x_y_z_code
        End If
    End Sub

    Private Sub RB_AAXYZ_CheckedChanged(sender As Object, e As EventArgs) Handles RB_AAXYZ.CheckedChanged
        If RB_AAXYZ.Checked Then
            coordsStyle = coordsStyle_.aa_x_y_z
        End If
    End Sub

    Private Sub RB_AAXY_CheckedChanged(sender As Object, e As EventArgs) Handles RB_AAXY.CheckedChanged
        If RB_AAXY.Checked Then
            coordsStyle = coordsStyle_.aa_x_y
        End If
    End Sub

    Private Sub RB_XYZ_CheckedChanged(sender As Object, e As EventArgs) Handles RB_XYZ.CheckedChanged
        If RB_XYZ.Checked Then
            coordsStyle = coordsStyle_.x_y_z
        End If
    End Sub

    Private Sub RB_XY_CheckedChanged(sender As Object, e As EventArgs) Handles RB_XY.CheckedChanged
        If RB_XY.Checked Then
            coordsStyle = coordsStyle_.x_y
        End If
    End Sub

    ''' <summary>
    ''' Each separator handler runs only for the button becoming checked, so the one being unchecked
    ''' does not overwrite the value.
    ''' </summary>
    Private Sub RB_komma_CheckedChanged(sender As Object, e As EventArgs) Handles RB_komma.CheckedChanged
        If RB_komma.Checked Then
            coordsSplitter = ","
        End If

    End Sub

    Private Sub RB_space_CheckedChanged(sender As Object, e As EventArgs) Handles RB_space.CheckedChanged
        If RB_space.Checked Then
            coordsSplitter = " "
        End If
    End Sub

    Private Sub RB_tab_CheckedChanged(sender As Object, e As EventArgs) Handles RB_tab.CheckedChanged
        If RB_tab.Checked Then
            coordsSplitter = vbTab
        End If
    End Sub

    Private Sub RB_other_CheckedChanged(sender As Object, e As EventArgs) Handles RB_other.CheckedChanged
        If RB_other.Checked Then
            ' Copies the custom separator as it stands now; Button1_Click copies it again before
            ' parsing.
            coordsSplitter = TextBoxCoordsSpliter.Text
        End If
    End Sub


    ''' <summary>
    ''' No work is done here; the layer choice is read from RB_trexonlayer.Checked when the button
    ''' is clicked.
    ''' </summary>
    Private Sub RB_trexonlayer_CheckedChanged(sender As Object, e As EventArgs) Handles RB_trexonlayer.CheckedChanged
    End Sub
End Class
