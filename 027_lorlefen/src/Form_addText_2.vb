' Places preset or user-defined text strings into the connected CAD drawing. On load the form
' seeds a default text list, writes it to CustomText.txt in the user's app-data folder only when
' that file is missing, and fills the list box from the file. Once the form is shown, the layer
' combo is filled from the CAD layers. The insert button then repeatedly asks for points and adds
' the text, using the height, layer and alignment chosen, with the alignment held in the textAlign
' field that the radio buttons set.
Imports System.IO

Public Class Form_addText_2

    ''' <summary>
    ''' Filled by reference in GetListOfLayers2 and copied into CBLayers after the placeholder
    ''' entry.
    ''' </summary>
    Private listOfLayers As List(Of String) = New List(Of String)
    Private list_Of_UserTexts As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Set in Load; BtnUserTexts_Click rereads the same path after its dialog closes.
    ''' </summary>
    Private userTextsPathFile As String

    ''' <summary>
    ''' Holds "Left", "Right" or "Center"; it is lowered and prefixed with "middle" when text is
    ''' added, so the default gives "middleleft".
    ''' </summary>
    Private textAlign As String = "Left"

    ''' <summary>
    ''' Button1 has no Handles clause, so its click handler is wired here after the designer creates
    ''' the controls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AddHandler Button1.Click, AddressOf Button1_Click

    End Sub


    ''' <summary>
    ''' get the list of layers in the document
    ''' </summary>
    ''' <param name="listOflayers"></param>
    Public Sub GetListOfLayers2(ByRef listOflayers As List(Of String))

        ' The list is cleared first, so when layer "0" is missing the caller gets an empty list
        ' and the combo shows only the placeholder.
        listOflayers.Clear()

        Dim res As Boolean = cadCommands.LayerExists("0")

        If res = False Then
            ' On this pass a missing layer 0 is created and no layers are read, so a later refresh
            ' through Button2 is needed to list them.
            cadCommands.LayerAdd("0")
            Me.Show()
        Else
            System.Threading.Thread.Sleep(timeWaitOrderExecute)
            ' Because the parameter is ByRef, this replaces the caller's list object rather than
            ' filling the cleared one; the sleeps give the CAD side time between orders.
            listOflayers = cadCommands.GetListOfAllLayersName()
            System.Threading.Thread.Sleep(timeWaitOrderExecute)
        End If

    End Sub

    ''' <summary>
    ''' the form is the owner of this procedure
    ''' </summary>
    Public Sub InsertListOfLayersToComboBox()

        ' Without a CAD connection the combo keeps its previous items.
        If cadCommands.connect2Cad() Then

            GetListOfLayers2(listOfLayers)

            ' Add items to the ComboBox control
            CBLayers.Items.Clear()  ' Clear existing items if any
            ' The placeholder sits at index 0, and Button1_Click only switches the active layer
            ' for indexes above 0, so this entry keeps the current layer.
            CBLayers.Items.Add("Currently layer")  ' Add new items

            'If combo list is get added items
            For Each layer In listOfLayers
                CBLayers.Items.Add(layer)
            Next

            CBLayers.SelectedItem = "Currently layer"
        End If

    End Sub


    Private Sub Form_addText_2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            Dim posision As Point
            ' A false result or an exception leaves the designer's start position in place.
            Dim res = Class_Varius.calculateStartPosisionOfTheForm2(Me, posision)

            If res Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = posision
            End If

        Catch ex As Exception
        End Try

        ' These defaults are written out only when the file is absent; an existing file's lines
        ' are shown instead.
        list_Of_UserTexts.Add("Version 1.0")
        list_Of_UserTexts.Add("Lorlefen Directive")

        list_Of_UserTexts.Add("PLAN:")
        list_Of_UserTexts.Add("DRAWING NAME:")
        list_Of_UserTexts.Add("DRAWING NUMBER:")
        list_Of_UserTexts.Add("SCALE:")
        list_Of_UserTexts.Add("DATE:")
        list_Of_UserTexts.Add("REVISED")
        list_Of_UserTexts.Add("REV")
        list_Of_UserTexts.Add("AAA")
        list_Of_UserTexts.Add("LLL")
        list_Of_UserTexts.Add("LOT:")
        list_Of_UserTexts.Add("NOTES")
        list_Of_UserTexts.Add("ADDITIONAL TEXTS")

        list_Of_UserTexts.Add("DATUM TIE-IN")
        list_Of_UserTexts.Add("EXISTING WATER LINE")
        list_Of_UserTexts.Add("EXISTING SEWER LINE")
        list_Of_UserTexts.Add("EXISTING STORM LINE")

        list_Of_UserTexts.Add("EXISTING GAS LINE")
        list_Of_UserTexts.Add("EXISTING POWER LINE")
        list_Of_UserTexts.Add("EXISTING TELEPHONE LINE")

        Try

            userTextsPathFile = Application.UserAppDataPath + "\CustomText.txt"

            If File.Exists(userTextsPathFile) = False Then

                Dim objWriter As New System.IO.StreamWriter(userTextsPathFile, False)

                For Each textLine As String In list_Of_UserTexts
                    objWriter.WriteLine(textLine)
                Next

                objWriter.Close()
                objWriter.Dispose()

                Threading.Thread.Sleep(timeWaitOrderExecute)
            End If

            ' Any failure in writing or reading is swallowed, which leaves the list box empty.
            Dim str = File.ReadAllLines(userTextsPathFile)

            For Each line In str
                LBText.Items.Add(line)
            Next

        Catch ex As Exception
        End Try

    End Sub

    Private Sub LBText_MouseClick(sender As Object, e As MouseEventArgs) Handles LBText.MouseClick
        ' The copied entry can still be edited in the box before insertion.
        TBinsert.Text = LBText.SelectedItem
    End Sub

    Private Sub BtnUserTexts_Click(sender As Object, e As EventArgs) Handles BtnUserTexts.Click

        Dim newF As New Form_addText_2_UserInput

        newF.ShowDialog()

        ' The list is rebuilt from the file after the modal dialog closes, so any change made to
        ' the file meanwhile appears here.
        LBText.Items.Clear()

        Dim str = File.ReadAllLines(userTextsPathFile)

        For Each line In str
            LBText.Items.Add(line)
        Next

    End Sub

    Private Sub Form_addText_2_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try

            ' Layers are read after the form is visible, and the controls are enabled only if this
            ' step succeeds, because an exception skips the enabling lines.
            InsertListOfLayersToComboBox()
            LBText.Enabled = True
            TBinsert.Enabled = True
            Button1.Enabled = True
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Try

            ' Re-reads the layers, for example after layer 0 had to be created.
            InsertListOfLayersToComboBox()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Inserts the text at each point picked in the drawing, on the chosen layer, until the pick is
    ''' cancelled.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)

        ' Empty text inserts nothing.
        If TBinsert.Text = "" Then Exit Sub
        If Not cadCommands.connect2Cad() Then ShowMessage(NoCadConnectionMessage, "") : Exit Sub

        If CBLayers.SelectedIndex > 0 Then cadCommands.LayerActive(CStr(CBLayers.SelectedItem))
        ' The form stays hidden while points are picked in the drawing and is shown again when the
        ' loop ends.
        Me.Hide()
        Do
            Dim p As Double()
            Try
                ' Either a thrown exception or a Nothing result ends the loop.
                p = cadCommands.GetPoint(TBinsert.Text)
            Catch ex As Exception
                Exit Do
            End Try
            If p Is Nothing Then Exit Do
            ' With Center chosen, the alignment argument becomes "middlecenter".
            cadCommands.AddText(TBinsert.Text, p, CDbl(NUDTextHeight.Value), "middle" & textAlign.ToLower())
        Loop
        Me.Show()

    End Sub

    Private Sub RBAlignLeft_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlignLeft.CheckedChanged

        ' CheckedChanged also fires when a button is unchecked, so only the newly checked button
        ' updates textAlign.
        If RBAlignLeft.Checked Then
            textAlign = "Left"
        End If

    End Sub

    Private Sub RBAlignRight_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlignRight.CheckedChanged

        If RBAlignRight.Checked Then
            textAlign = "Right"
        End If

    End Sub

    Private Sub RBAlignCenter_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlignCenter.CheckedChanged

        If RBAlignCenter.Checked Then
            textAlign = "Center"
        End If

    End Sub

End Class
