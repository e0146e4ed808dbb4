''' <summary>
''' Shows a summary of a triangulated surface and builds contour lines from it in a CAD drawing. The
''' caller must set the public properties before the form loads, because Load only copies them into
''' read-only text boxes. The button fills the shared Class_DtmLorlefen.listOfIsoipsis from
''' surface3d, writes that list to a DXF file, waits, connects to CAD and loads the file. The form
''' closes only after every step succeeds.
''' </summary>
Public Class Form_IsoipsisNew

    Public Property surface3d As List(Of Class_DtmLorlefen.DtmTriangle) = New List(Of Class_DtmLorlefen.DtmTriangle)
    Public Property numberOfPointsInSurface As Integer
    Public Property ZminSurface As Double
    Public Property ZmaxSurface As Double
    Public Property SurfacePath As String

    Private Sub Form_IsoipsisNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim epifaneiaPath As String = SurfacePath
        Dim surface_name As String = IO.Path.GetFileName(epifaneiaPath)
        TBepifaneiaName.Text = surface_name
        TB_arithmos_simion.Text = Me.numberOfPointsInSurface.ToString
        TB_zmax.Text = Me.ZmaxSurface.ToString
        TB_zmin.Text = Me.ZminSurface.ToString
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Try
            ' The interval and the integer setting come from the two numeric controls. Any
            ' exception here stops the run before a DXF path is created.
            Class_DtmLorlefen.calculateIsoipsis(Class_DtmLorlefen.listOfIsoipsis, surface3d,
                                    Convert.ToDouble(Me.NUD_isodiastasi.Value),
                                    Convert.ToInt32(Me.NUDeksomalinsiGrammis.Value))

        Catch ex As Exception
            Class_Varius.lorlefen_message5(Me.Name, "ΔΕΝ ΕΓΙΝΕ ΑΝΑΓΝΩΡΙΣΗ ΤΟΥ ΤΡΙΓΩΝΟΥ." + vbNewLine + "ΔΟΚΙΜΑΣΤΕ ΜΕ ΑΛΛΗ ΚΟΡΥΦΗ - ΣΗΜΕΙΟ.", "ΠΡΟΣΟΧΗ")
            Exit Sub
        End Try

        Dim path_dxf_triangles As String = Class_Varius.Create_DxfFileSavePath_InTo_MyDocuments_Lorlefen_Dxf()
        Dim result As Boolean = Class_DxfToCad.Import3dSurfaceDtmToCad(Class_DtmLorlefen.listOfIsoipsis, path_dxf_triangles)
        ' On a failed export the form stays open, so the user can change the values and retry.
        If result = False Then
            Class_Varius.lorlefen_message5(Me.Name, "ΔΕΝ ΠΡΑΓΜΑΤΟΠΟΙΗΘΗΚΕ Η ΕΙΣΑΓΩΓΗ 3D ΙΣΟΫΨΩΝ. ΔΟΚΙΜΑΣΤΕ ΠΑΛΙ.",
                           "ΠΡΟΣΟΧΗ")

            Exit Sub
        End If
        ' Blocks the UI thread for the configured settings value before the CAD connection is
        ' tried.
        System.Threading.Thread.Sleep(My.Settings.time_wait_order_execute_value_2)
        Try
            ' When the connection fails, the message is shown and the form remains open.
            If cadCommands.connect2Cad() = False Then Class_Varius.lorlefen_message5(Me.Name, NoCadConnectionMessage, "ΠΡΟΣΟΧΗ") : Exit Sub
            cadCommands.LoadDxfTodWG_File(path_dxf_triangles)
        Catch ex As Exception
            Class_Varius.lorlefen_message5(Me.Name, "ΔΕΝ ΠΡΑΓΜΑΤΟΠΟΙΗΘΗΚΕ Η ΕΙΣΑΓΩΓΗ ΤΩΝ 3D ΙΣΟΫΨΩΝ. ΔΟΚΙΜΑΣΤΕ ΠΑΛΙ.",
                           "ΠΡΟΣΟΧΗ")

            Exit Sub
        End Try

        Class_Varius.lorlefen_message5(Me.Name, "Η ΚΑΤΑΣΚΕΥΗ ΤΩΝ ΙΣΟΫΨΩΝ ΟΛΟΚΛΗΡΩΘΗΚΕ.",
                           "ΠΡΟΣΟΧΗ")
        Me.Close()

    End Sub

    Private Sub NUD_isodiastasi_ValueChanged(sender As Object, e As EventArgs) Handles NUD_isodiastasi.ValueChanged
        ' For example, an interval of 2 gives 10. The Decimal result is turned into text
        ' implicitly when it is assigned.
        Dim k = Me.NUD_isodiastasi.Value * 5
        Me.TbIsoipsisK.Text = k
    End Sub
End Class
