' Static helpers for a Windows Forms application. They place dialogs relative to an open form
' found by name in My.Application.OpenForms, build time-stamped xml and dxf file paths under a
' folder chosen by a setting, exchange a message with a remote server keyed by the stored
' registration code, and range-check coordinate values. The placement functions write into a ByRef
' Point and return False when the anchor form is not open or an exception occurs, so callers must
' check the result before using the point. The path builders create missing folders as a side
' effect and do not check whether the file already exists.
Option Explicit On
Option Strict On
Imports System.IO

Imports System.Net
Public Class Class_Varius


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Centers currentForm on the screen that holds the form named Form_Main. Example: a 1920x1080
    ''' screen at (0,0) and an 800x600 form give a midpoint of (960,540) and a start of (560,240).
    ''' When False is returned, startPosision has not been written.
    ''' </summary>
    Public Shared Function calculateStartPosisionOfTheForm2(currentForm As Windows.Forms.Form, ByRef startPosision As System.Drawing.Point) As Boolean

        Try

            Dim bounds_1_right As Integer, bounds_1_bottom As Integer
            Dim startPntX As Integer
            Dim startPntY As Integer

            Dim boundsVar As System.Windows.Forms.Screen
            Dim boundsFound As Boolean = False
            Try
                ' Errors while walking the open forms are swallowed. boundsFound then stays False,
                ' so the function returns False.
                For Each Fo As Windows.Forms.Form In My.Application.OpenForms
                    If Fo.Name = "Form_Main" Then
                        boundsVar = Windows.Forms.Screen.FromControl(Fo)
                        boundsFound = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
            If boundsFound = False Then Return False

            ' The midpoint is taken from Bounds, which is the full screen area with the taskbar
            ' included. The division is floating-point, and CInt rounds to the nearest integer,
            ' with halves going to the even one.
            bounds_1_right = CInt(boundsVar.Bounds.Left + (boundsVar.Bounds.Right - boundsVar.Bounds.Left) / 2)
            bounds_1_bottom = CInt(boundsVar.Bounds.Top + (boundsVar.Bounds.Bottom - boundsVar.Bounds.Top) / 2)

            ' Subtracting half the form size puts the form's center on the screen midpoint. A form
            ' larger than the screen gets a start left of or above the screen edge.
            startPntX = CInt(bounds_1_right - currentForm.Width / 2)
            startPntY = CInt(bounds_1_bottom - currentForm.Height / 2)


            startPosision.X = startPntX
            startPosision.Y = startPntY

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Places currentForm directly above or below the form named Form_ObjectInfo1, left-aligned
    ''' with it, on whichever side has more room on that form's screen.
    ''' </summary>
    Public Shared Function calculateStartPosisionOfTheFormGlueToForm1(currentForm As Windows.Forms.Form, ByRef startPosision As System.Drawing.Point) As Boolean

        Try

            Dim startPntX As Integer
            Dim startPntY As Integer

            Dim boundsVar As System.Windows.Forms.Screen
            Dim boundsFound As Boolean = False

            Dim sizeForm1 As Point
            Dim form1_Width As Integer
            Dim form1_Height As Integer


            Try
                For Each Fo As Windows.Forms.Form In My.Application.OpenForms
                    If Fo.Name = "Form_ObjectInfo1" Then
                        boundsVar = Windows.Forms.Screen.FromControl(Fo)
                        boundsFound = True

                        ' sizeForm1 receives the anchor form's top-left location, not its size.
                        ' The width and height are kept in separate variables.
                        sizeForm1 = Fo.Location
                        form1_Width = Fo.Width
                        form1_Height = Fo.Height
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
            If boundsFound = False Then Return False

            'buble für die buvhstabem der bounds     Left Right Top Bottom
            Dim boundsX = boundsVar.Bounds.Width
            Dim boundsY = boundsVar.Bounds.Height

            ' ober is the space between the screen top and the anchor's top, and unten is the
            ' space between the anchor's bottom and the screen bottom. Example: screen Y 0 with
            ' height 1080 and an anchor at Y 300 with height 200 give ober 300 and unten 580, so
            ' the new form goes below at Y 500.
            Dim ober = sizeForm1.Y - boundsVar.Bounds.Y
            Dim unten = boundsVar.Bounds.Y + boundsY - (sizeForm1.Y + form1_Height)

            ' A tie puts the form above. The new form's own height is not compared with the room
            ' available, so it may run past the screen edge.
            If ober >= unten Then
                startPosision.X = sizeForm1.X
                startPosision.Y = sizeForm1.Y - currentForm.Height
            End If

            If ober < unten Then
                startPosision.X = sizeForm1.X
                startPosision.Y = sizeForm1.Y + form1_Height
            End If

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function


    ''' <summary>
    ''' Shows Form_Lorlefen_msg3 modally with msg1, and with msg2 only when msg2 is non-empty. An
    ''' instance of that form that is already open decides which screen is used.
    ''' </summary>
    Public Shared Sub lorlefen_message3(msg1 As String, Optional msg2 As String = "")

        Dim boundsVar As System.Windows.Forms.Screen
        Dim boundsFound As Boolean = False
        Dim bounds_1_right As Integer, bounds_1_bottom As Integer
        Dim startPntX As Integer, startPntY As Integer
        Try
            For Each Fo As Windows.Forms.Form In My.Application.OpenForms
                If Fo.Name = "Form_Lorlefen_msg3" Then
                    boundsVar = Windows.Forms.Screen.FromControl(Fo)
                    boundsFound = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        ' With no Form_Lorlefen_msg3 open, the new dialog centers on the primary screen. Otherwise it
        ' centers on the screen of the open one.
        If boundsFound = False Then
            Dim frm As Form_Lorlefen_msg3
            frm = New Form_Lorlefen_msg3

            frm.LB1text.Text = msg1
            If msg2 <> "" Then frm.LB2text.Text = msg2

            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ShowDialog()
            ' ShowDialog blocks until the user closes the dialog. A form shown modally is hidden,
            ' not disposed, when it closes, so Dispose releases it here.
            frm.Dispose()
        Else
            bounds_1_right = CInt(boundsVar.Bounds.Left + (boundsVar.Bounds.Right - boundsVar.Bounds.Left) / 2)
            bounds_1_bottom = CInt(boundsVar.Bounds.Top + (boundsVar.Bounds.Bottom - boundsVar.Bounds.Top) / 2)
            ' Fixed offsets of 210 and 75 are used instead of the dialog's measured size. They
            ' center the dialog only when it is 420 by 150 pixels.
            startPntX = bounds_1_right - 210
            startPntY = bounds_1_bottom - 75
            Dim frm As Form_Lorlefen_msg3
            frm = New Form_Lorlefen_msg3
            frm.LB1text.Text = msg1
            If msg2 <> "" Then frm.LB2text.Text = msg2
            frm.StartPosition = FormStartPosition.Manual
            frm.Location = New Point(startPntX, startPntY)
            frm.ShowDialog()
            frm.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Same as lorlefen_message3, but the dialog is centered on the screen of the caller-named form.
    ''' </summary>
    Public Shared Sub lorlefen_message5(FormName As String, msg1 As String, Optional msg2 As String = "")

        Dim boundsVar As System.Windows.Forms.Screen
        Dim boundsFound As Boolean = False
        Dim bounds_1_right As Integer, bounds_1_bottom As Integer
        Dim startPntX As Integer, startPntY As Integer

        Try
            For Each Fo As Windows.Forms.Form In My.Application.OpenForms
                ' The first open form whose Name matches decides the screen. If none matches, or
                ' the search throws, the CenterScreen branch is taken.
                If Fo.Name = FormName Then
                    boundsVar = Windows.Forms.Screen.FromControl(Fo)
                    boundsFound = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        If boundsFound = False Then

            Dim frm As Form_Lorlefen_msg3
            frm = New Form_Lorlefen_msg3

            frm.LB1text.Text = msg1
            If msg2 <> "" Then frm.LB2text.Text = msg2

            frm.StartPosition = FormStartPosition.CenterScreen
            frm.ShowDialog()
            frm.Dispose()

        Else
            bounds_1_right = CInt(boundsVar.Bounds.Left + (boundsVar.Bounds.Right - boundsVar.Bounds.Left) / 2)
            bounds_1_bottom = CInt(boundsVar.Bounds.Top + (boundsVar.Bounds.Bottom - boundsVar.Bounds.Top) / 2)

            startPntX = bounds_1_right - 210
            startPntY = bounds_1_bottom - 75

            Dim frm As Form_Lorlefen_msg3
            frm = New Form_Lorlefen_msg3

            frm.LB1text.Text = msg1
            If msg2 <> "" Then frm.LB2text.Text = msg2


            frm.StartPosition = FormStartPosition.Manual

            frm.Location = New Point(startPntX, startPntY)

            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns a path of the form folder\yyyy-MM-dd-HH-mm-ss_XXXXXX.xml, where the six characters
    ''' are drawn from helpCharPool. Only the folder is created, not the file.
    ''' </summary>
    Public Shared Function Create_LorlefenXmlFileSavePath_InTo_MyDocuments_Lorlefen() As String


        Dim dirPath As String
        Dim timeStimp As String
        Dim fileName As String
        Dim fileSavePath As String
        Dim char_1 As String
        Dim char_2 As String
        Dim char_3 As String
        Dim char_4 As String
        Dim char_5 As String
        Dim char_6 As String


        ' When the setting is True, the folder is Documents\@lorlefen_xml_file. When it is False,
        ' the folder is Desktop\@my_lorlefen_file_folder.
        If My.Settings.UseMyDocumentsAsHelpPath = True Then
            dirPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            dirPath = IO.Path.Combine(dirPath, "@lorlefen_xml_file")
        End If

        If My.Settings.UseMyDocumentsAsHelpPath = False Then
            dirPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            dirPath = IO.Path.Combine(dirPath, "@my_lorlefen_file_folder")
        End If

        ' CreateDirectory also builds any missing parent folders. Failures such as denied access
        ' are not caught here and reach the caller.
        If Not IO.Directory.Exists(dirPath) Then

            IO.Directory.CreateDirectory(dirPath)

        End If

        Dim helpCharPool As String = "ABCDEFGHIJ9KLMNOPQRSTUVWXYZ0123456789"

        ' The time stamp has one-second resolution, so two calls within the same second differ
        ' only in the random suffix.
        timeStimp = Date.Now.ToString("yyyy-MM-dd-HH-mm-ss")

        Dim random1 As New Random()
        ' Next(0, 35) returns 0 to 34, so only the first 35 positions of the pool can be drawn.
        ' All six draws come from this one Random instance.
        Dim rand1 As Integer = random1.Next(0, 35)

        char_1 = helpCharPool.Substring(rand1, 1)

        Randomize()

        Dim rand2 As Integer = random1.Next(0, 35)

        char_2 = helpCharPool.Substring(rand2, 1)


        Randomize()

        Dim rand3 As Integer = random1.Next(0, 35)

        char_3 = helpCharPool.Substring(rand3, 1)


        Randomize()

        Dim rand4 As Integer = random1.Next(0, 35)

        char_4 = helpCharPool.Substring(rand4, 1)


        Randomize()

        Dim rand5 As Integer = random1.Next(0, 35)

        char_5 = helpCharPool.Substring(rand5, 1)

        Dim rand6 As Integer = random1.Next(0, 35)

        char_6 = helpCharPool.Substring(rand6, 1)


        fileName = timeStimp & "_" & char_1 & char_2 & char_3 & char_4 & char_5 & char_6

        fileSavePath = dirPath & "\" & fileName & ".xml"
        Return fileSavePath

    End Function


    Public Shared Function Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf() As String


        Dim dirPath As String
        Dim dxfFolderPath As String
        Dim timeStimp As String
        Dim fileName As String
        Dim fileSavePath As String
        Dim char_1 As String
        Dim char_2 As String
        Dim char_3 As String
        Dim char_4 As String
        Dim char_5 As String
        Dim char_6 As String


        If My.Settings.UseMyDocumentsAsHelpPath = True Then
            dirPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            dirPath = IO.Path.Combine(dirPath, "@lorlefen_xml_file")
        End If

        If My.Settings.UseMyDocumentsAsHelpPath = False Then
            dirPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            dirPath = IO.Path.Combine(dirPath, "@my_lorlefen_file_folder")
        End If

        If Not IO.Directory.Exists(dirPath) Then

            IO.Directory.CreateDirectory(dirPath)

        End If

        dxfFolderPath = IO.Path.Combine(dirPath, "@my_dxf_file_folder")

        If Not IO.Directory.Exists(dxfFolderPath) Then

            IO.Directory.CreateDirectory(dxfFolderPath)

        End If

        Dim helpCharPool As String = "ABCDEFGHIJ9KLMNOPQRSTUVWXYZ0123456789"

        timeStimp = Date.Now.ToString("yyyy-MM-dd-HH-mm-ss")

        Dim random1 As New Random()
        Dim rand1 As Integer = random1.Next(0, 35)

        char_1 = helpCharPool.Substring(rand1, 1)

        Randomize()

        Dim rand2 As Integer = random1.Next(0, 35)

        char_2 = helpCharPool.Substring(rand2, 1)


        Randomize()

        Dim rand3 As Integer = random1.Next(0, 35)

        char_3 = helpCharPool.Substring(rand3, 1)


        Randomize()

        Dim rand4 As Integer = random1.Next(0, 35)

        char_4 = helpCharPool.Substring(rand4, 1)


        Randomize()

        Dim rand5 As Integer = random1.Next(0, 35)

        char_5 = helpCharPool.Substring(rand5, 1)

        Dim rand6 As Integer = random1.Next(0, 35)

        char_6 = helpCharPool.Substring(rand6, 1)


        fileName = timeStimp & "_" & char_1 & char_2 & char_3 & char_4 & char_5 & char_6

        ' The result is built by plain concatenation with a backslash, so dxfFolderPath must not
        ' already end with a separator.
        fileSavePath = dxfFolderPath & "\" & fileName & ".dxf"
        Return fileSavePath

    End Function
    ''' <summary>
    ''' Fetches a text message for this installation from the server, passing My.Settings.regCode as
    ''' the code query value, and stores it in Varia.msg_from_server. Any network or read failure
    ''' leaves the stored message empty.
    ''' </summary>
    Public Shared Sub readmessageForUserFromServer()

        Varia.msg_from_server = ""
        Dim reader1 As IO.Stream = Nothing
        Dim reader2 As StreamReader = Nothing
        Try
            Dim data1 = "https://server.example/read_message.php?code=" & My.Settings.regCode
            Dim links As WebRequest = WebRequest.Create(data1)
            Dim antwort As WebResponse = links.GetResponse

            reader1 = antwort.GetResponseStream
            reader2 = New System.IO.StreamReader(reader1)
            Varia.msg_from_server = reader2.ReadToEnd
            ' Close may be called more than once on these streams, so the second Close in Finally
            ' has no further effect.
            reader2.Close()
            reader1.Close()
        Catch
            Varia.msg_from_server = ""
        Finally
            If reader2 IsNot Nothing Then reader2.Close()
            If reader1 IsNot Nothing Then reader1.Close()
        End Try

        ' # characters are removed before the length test, so a reply made of #s and no more than
        ' five other characters shows nothing. Form_msg_from_server is shown modally and is given
        ' no text here.
        Dim msg_from_serverClear = msg_from_server.Replace("#", "")
        If msg_from_serverClear.Count > 5 Then
            Dim frm As New Form_msg_from_server
            frm.ShowDialog()
        End If

    End Sub


    ''' <summary>
    ''' Sends a request to the delete endpoint with the same registration code. The response body is
    ''' never read, and any failure is silently ignored.
    ''' </summary>
    Public Shared Sub deleteMesssageForUserFromServer()

        Dim reader1 As IO.Stream = Nothing
        Dim reader2 As StreamReader = Nothing
        Try
            Dim data1 = "https://server.example/delete_message.php?code=" & My.Settings.regCode
            Dim links As WebRequest = WebRequest.Create(data1)
            Dim antwort As WebResponse = links.GetResponse

            reader1 = antwort.GetResponseStream
            reader2 = New System.IO.StreamReader(reader1)

        Catch
        Finally
            If reader2 IsNot Nothing Then reader2.Close()
            If reader1 IsNot Nothing Then reader1.Close()

        End Try

    End Sub
    ''' <summary>
    ''' Accepts X from 80000 to 1050000 inclusive. Or evaluates both comparisons, and a NaN value
    ''' fails both of them, so NaN returns True.
    ''' </summary>
    Public Shared Function checkEgsa_Coord_X(coord_X As Double) As Boolean

        If coord_X < 80000 Or coord_X > 1050000 Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Accepts Y from 3760000 to 4660000 inclusive, the same bounds the combined check uses.
    ''' </summary>
    Public Shared Function checkEgsa_Coord_Y(Coord_Y As Double) As Boolean

        If Coord_Y < 3760000 Or Coord_Y > 4660000 Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Repeats both single-axis ranges instead of calling the single-axis functions, so a change to
    ''' either range must be made in two places.
    ''' </summary>
    Public Shared Function checkEgsa_Coord_X_and_Coord_Y(Coord_X As Double, Coord_Y As Double) As Boolean

        If Coord_X < 80000 Or Coord_X > 1050000 Then Return False
        If Coord_Y < 3760000 Or Coord_Y > 4660000 Then Return False

        Return True

    End Function


End Class
