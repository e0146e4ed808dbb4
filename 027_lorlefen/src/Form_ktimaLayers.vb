''' <summary>
''' Lets the user pick layer names from a source list into a target list, then creates each chosen
''' layer through cadCommands. On load, ListBox_Arxika is filled by splitting a string from
''' Protector.ekyHrWWdEQ on '@'. The add, add-all, remove and clear handlers change ListBox_Telika,
''' and the add handlers skip names already present. Button1 connects with cadCommands.connect2Cad,
''' calls LayerAdd for each target entry in list order and closes the form. Protector.Initialize
''' runs before InitializeComponent, and both Load and Button1 return early when
''' Protector.eWVHxdvdya yields True.
''' </summary>
Public Class Form_ktimaLayers
    Public Sub New()
        Protector.Initialize()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub Form_ktimaLayers_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If (Protector.eWVHxdvdya(1072)) Then
            Return
        End If
        ' The current culture is cloned before its separators are changed, since the instance
        ' returned by CurrentCulture may be read-only. Assigning the clone to the thread makes
        ' later number formatting and parsing on this thread use these separators.
        Dim culture As System.Globalization.CultureInfo = DirectCast(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
        culture.NumberFormat.NumberGroupSeparator = Protector.ekyHrWWdEQ(191972)
        culture.NumberFormat.NumberDecimalSeparator = Protector.ekyHrWWdEQ(191978)
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture

        ' Any failure while computing the position is swallowed, so the form then opens at its
        ' designer start position.
        Try
            Dim result As Boolean
            Dim theLocation As System.Drawing.Point
            result = Class_Varius.calculateStartPosisionOfTheForm2(Me, theLocation)
            If result = True Then
                Me.StartPosition = FormStartPosition.Manual
                Me.Location = theLocation
            End If
        Catch ex As Exception
        End Try


        Dim theLayers As String
        theLayers = Protector.ekyHrWWdEQ(191984)
        Dim lArr_Layers() As String
        ' Every '@'-separated segment becomes one item, including empty ones. For example, "A@@B"
        ' yields three items, the middle one an empty string.
        lArr_Layers = theLayers.Split({"@"c})

        For Each item In lArr_Layers
            Me.ListBox_Arxika.Items.Add(item)
        Next

    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub


    Private Sub ListBox_Arxika_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_Arxika.SelectedIndexChanged

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Me.ListBox_Telika.SelectedItem IsNot Nothing Then
            Me.ListBox_Telika.Items.Remove(ListBox_Telika.SelectedItem)
        End If
    End Sub



    Private Sub Btn_one_Click(sender As Object, e As EventArgs) Handles Btn_one.Click

        If Me.ListBox_Arxika.SelectedItem = Nothing Then
            Exit Sub
        End If
        ' Contains compares items with Equals, so a layer name already in the target list is not
        ' added twice.
        If Me.ListBox_Telika.Items.Contains(Me.ListBox_Arxika.SelectedItem) = False Then
            Me.ListBox_Telika.Items.Add(Me.ListBox_Arxika.SelectedItem)
        End If

    End Sub

    Private Sub ListBox_Arxika_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox_Arxika.MouseDoubleClick
        If Me.ListBox_Arxika.SelectedItem Is Nothing Then
            Exit Sub
        End If
        If Me.ListBox_Telika.Items.Contains(Me.ListBox_Arxika.SelectedItem) = False Then
            Me.ListBox_Telika.Items.Add(Me.ListBox_Arxika.SelectedItem)
        End If
    End Sub

    Private Sub Btn_all_Click(sender As Object, e As EventArgs) Handles Btn_all.Click
        For Each item In Me.ListBox_Arxika.Items
            If Me.ListBox_Telika.Items.Contains(item) = False Then
                Me.ListBox_Telika.Items.Add(item)
            End If
        Next
    End Sub

    Private Sub ListBox_Telika_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox_Telika.MouseDoubleClick

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.ListBox_Telika.Items.Clear()

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' A True result here skips the whole action, including closing the form.
        If Protector.eWVHxdvdya(1076) Then
            Return
        Else

            If Me.ListBox_Telika.Items.Count = 0 Then
                MessageBox.Show("Δεν έχει επιλεχθεί κανένα επίπεδο!", "Προσοχή", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub

            End If

            Dim connected As Boolean = cadCommands.connect2Cad()


            ' Without a connection the form stays open, so the user can retry after fixing the
            ' connection.
            If connected = False Then
                ShowMessage(NoCadConnectionMessage, "")
                Me.Show()
                Exit Sub
            End If

            Try
                ' Each layer blocks the UI thread for twice timeWaitOrderExecute. For example, at 200
                ' ms, three layers take 1.2 s.
                For Each itm In Me.ListBox_Telika.Items
                    System.Threading.Thread.Sleep(timeWaitOrderExecute)
                    cadCommands.LayerAdd(itm.ToString)
                    System.Threading.Thread.Sleep(timeWaitOrderExecute)

                Next

                ShowMessage(Protector.ekyHrWWdEQ(192730), "")

            Catch ex As Exception
                ShowMessage(Protector.ekyHrWWdEQ(192830), "")
            End Try

            Me.Close()
        End If
    End Sub


End Class
