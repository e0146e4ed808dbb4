' Loads a delimited text file into a grid and then draws that grid as a table in a connected CAD
' drawing. The load button reads the chosen file twice: the first pass counts lines and the widest
' split to size the grid, and the second pass fills the cells. A load without an exception enables
' the draw button. The draw button measures each column's longest text, asks the user for the
' table's top-left point, and sends text and line commands through GlobalVariables.cadCommands.
' The grid contents are the only state passed from loading to drawing.
Imports System.Threading

Public Class Form_insert_Pinakas

    ''' <summary>
    ''' Highest UBound of any split line, so the widest line's field count minus one; reset at each
    ''' load.
    ''' </summary>
    Dim maximumColoumns As Integer = 0
    ''' <summary>
    ''' Count of lines read in the first pass; it becomes the grid's row count.
    ''' </summary>
    Dim maximumRows As Integer = 0
    Dim columnsOnDataGrid As New List(Of Integer)
    ''' <summary>
    ''' Path chosen in Button1_Click and read by both passes.
    ''' </summary>
    Dim filenameToOpen As String


    Private Sub Form_insert_Pinakas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim pt As Point
        Try
            ' Only when calculateStartPosisionOfTheForm2 reports success does the computed point
            ' replace the default start position; an exception keeps the default placement.
            Dim isOk As Boolean = Class_Varius.calculateStartPosisionOfTheForm2(Me, pt)
            If isOk = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = pt
            End If
        Catch ex As Exception
        End Try


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If LicenceState.IsActive() = False Then Exit Sub
        ' Counters are cleared so a second load does not size the grid from the previous file.
        maximumRows = 0
        maximumColoumns = 0

        Try
            'Try getting filename
            OpenFileDialog1.Title = StringTable.ekyHrWWdEQ(230636)
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = StringTable.ekyHrWWdEQ(230670)
            OpenFileDialog1.ShowDialog(Me)
            ' An empty FileName after the dialog counts as a cancel and stops the load.
            If OpenFileDialog1.FileName <> "" Then
                filenameToOpen = OpenFileDialog1.FileName
            Else
                GlobalVariables.ShowMessage(StringTable.ekyHrWWdEQ(230762), "")
                Exit Sub
            End If

        Catch ex As Exception
            GlobalVariables.ShowMessage(StringTable.ekyHrWWdEQ(230806), "")
            Exit Sub
        End Try

        '################### GET MAXIMUM COLOUMS AND ROWS #################################
        Try
            Dim DELIMITER As String = TextBox1.Text
            Using sr As New System.IO.StreamReader(filenameToOpen)
            ' The first pass only counts; Peek returning -1 marks the end of the stream.
            Do While sr.Peek() > -1

                Dim LineTxt As String = sr.ReadLine()
                maximumRows += 1
                Dim patithmata() As String = LineTxt.Split(DELIMITER)
                Dim numberOFElements As Integer = UBound(patithmata)
                ' Example: with delimiter ';', the line a;b;c splits into three parts with UBound
                ' 2, so maximumColoumns becomes at least 2.
                If numberOFElements > maximumColoumns Then maximumColoumns = numberOFElements
            Loop
            End Using
            ' The grid is unbound and emptied before sizing so old rows and columns are dropped;
            ' ColumnCount adds one because maximumColoumns is an upper index.
            DataGridView1.DataSource = Nothing
            DataGridView1.Rows.Clear()
            DataGridView1.Columns.Clear()
            DataGridView1.RowCount = maximumRows
            DataGridView1.ColumnCount = maximumColoumns + 1
            '##################################################################################
            'NOW READ THE DATA
            '##################################################################################
            Using sr2 As New System.IO.StreamReader(filenameToOpen)
            Dim currentRow As Integer = 0
            Do While sr2.Peek() > -1
                Dim LineTxt As String = sr2.ReadLine()

                Dim patithmata() As String = LineTxt.Split(DELIMITER)
                Dim numberOFElements As Integer = UBound(patithmata)
                ' A shorter line fills only its own cells; the rest of that row stays Nothing.
                For i As Integer = 0 To numberOFElements
                    DataGridView1.Item(i, currentRow).Value = patithmata(i)
                Next
                currentRow += 1
            Loop
            End Using
            ' Drawing is enabled only after both passes finish without an exception.
            Button3.Enabled = True
        Catch ex As Exception
            GlobalVariables.ShowMessage(StringTable.ekyHrWWdEQ(230880), "")
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If LicenceState.IsActive() = False Then Exit Sub

        '#########################################
        Dim isOk As Boolean = GlobalVariables.cadCommands.connect2Cad()
        ' Without a CAD connection the form stays shown and nothing is drawn.
        If isOk = False Then
            GlobalVariables.ShowMessage(GlobalVariables.NoCadConnectionMessage, "")
            MyBase.Show()
            Exit Sub
        End If
        '############################################

        Me.Hide()

        Dim numberOfRows As Integer = DataGridView1.Rows.Count
        Dim numberOfColoumns As Integer = DataGridView1.Columns.Count
        ' cellWidth sets the text height and the unit size: each row takes two units vertically
        ' and each character one unit horizontally.
        Dim cellWidth As Double = Convert.ToDouble(NumericUpDown1.Value)

        'Πάρε το κελί πάνω αριστερα
        Dim pt1(2) As Double
        Dim pt2(2) As Double

        Dim returnPt1() As Double
        Try
            ' An exception while picking the point prompts in CAD, returns focus to it and ends
            ' the draw with the form still hidden.
            returnPt1 = GlobalVariables.cadCommands.GetPoint(StringTable.ekyHrWWdEQ(230982))
        Catch ex As Exception
            GlobalVariables.cadCommands.Prompt(StringTable.ekyHrWWdEQ(231086))
            GlobalVariables.cadCommands.myAppActivate()
            Exit Sub
        End Try

        Try
            pt2(0) = returnPt1(0)
            pt2(1) = returnPt1(1)
            pt2(2) = 0

            pt1(0) = returnPt1(0)
            ' pt1 is the bottom of the left border, rows × 2 × cellWidth below the picked point.
            pt1(1) = returnPt1(1) - (numberOfRows * 2) * cellWidth
            pt1(2) = 0

            Thread.Sleep(GlobalVariables.timeWaitOrderExecute)
            GlobalVariables.cadCommands.AddLine(returnPt1, pt1)
            Thread.Sleep(GlobalVariables.timeWaitOrderExecute)

            For i As Integer = 0 To numberOfColoumns - 1
                Dim maximumLengthText As Integer = 0

                For ii As Integer = 0 To numberOfRows - 1
                    Dim textLength As Integer
                    Dim textInTheCell As String = DataGridView1.Item(i, ii).Value

                    'Τζάμπα να το κάνω... δεν γίνεται... θα φάει error διότι η συμβολοσειρά είναι κενή...για αυτό τρυπάω το πρόγραμμα στην αρχή
                    Try
                        ' Empty cells hold Nothing, so Length throws and the catch counts them as
                        ' length 0.
                        textLength = textInTheCell.Length
                    Catch ex As Exception
                        textLength = 0
                    End Try

                    If textLength > maximumLengthText Then maximumLengthText = textLength
                Next
                'δηλαδή αυτήν την στιγμή έστω ότι το πλαφόνι είναι 10,3,10,15,20 χαρακτήρες... απλά για συνέπεια θα χαρακτηριστεί το κελί του πίνακα πηγής αυτό
                pt2(0) = pt2(0) + (maximumLengthText * cellWidth) / 2
                For r As Integer = 0 To numberOfRows - 1
                    ' The position moves down one unit before each text and one more after it, so
                    ' three rows of width 1 put text at y0-1, y0-3 and y0-5.
                    pt2(1) = pt2(1) - cellWidth
                    pt2(2) = 0
                    Dim textstring As String = DataGridView1.Item(i, r).Value

                    Thread.Sleep(GlobalVariables.timeWaitOrderExecute)
                    GlobalVariables.cadCommands.AddText(textstring, pt2, cellWidth, StringTable.ekyHrWWdEQ(231192))
                    pt2(1) = pt2(1) - cellWidth
                    pt2(2) = 0
                Next
                pt2(0) = pt2(0) + (maximumLengthText * cellWidth) / 2
                ' y resets to the top so the next column starts at the picked height.
                pt2(1) = returnPt1(1)
                '##################################################################################################################
                pt1(0) = pt2(0)
                pt1(1) = returnPt1(1) - (numberOfRows * 2) * cellWidth

                Thread.Sleep(GlobalVariables.timeWaitOrderExecute)
                ' Vertical divider at the column's right edge, with the same length as the left
                ' border.
                GlobalVariables.cadCommands.AddLine(pt2, pt1)

            Next

            'Σύρμο: Χαράζει ευθείες γραμμές
            Dim line1(2) As Double
            Dim line2(2) As Double
            line1(0) = returnPt1(0)
            line1(1) = returnPt1(1)
            line1(2) = 0

            line2(0) = pt2(0)
            line2(1) = line1(1)
            line2(2) = 0

            ' Runs numberOfRows+1 times, giving a line above each row and one under the last, two
            ' units apart, from the picked x to the last column's right edge. Three rows of width
            ' 1 give lines at y0, y0-2, y0-4 and y0-6.
            For i As Integer = 0 To numberOfRows
                GlobalVariables.cadCommands.AddLine(line1, line2)
                line1(1) = line1(1) - (cellWidth * 2)
                line2(1) = line1(1)
            Next
        Catch ex As Exception
            GlobalVariables.ShowMessage(StringTable.ekyHrWWdEQ(231292), "")
        End Try
    End Sub

End Class
