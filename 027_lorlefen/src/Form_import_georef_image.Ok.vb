' The OK handler of Form_import_georef_image, which its constructor wires,
' written from the fields it fills: the image goes into the drawing where its
' world file puts it.
Partial Public Class Form_import_georef_image
    ''' <summary>
    ''' Inserts the image at its lower-left corner, as wide as its pixels times the world file's pixel size.
    ''' The world file gives the centre of the upper-left pixel (E, F), so the edges lie half a pixel beyond it.
    ''' </summary>
    Private Sub Btn_Ok_Click(sender As Object, e As EventArgs)
        Using picture = Image.FromFile(import_georef_image.m_ImagePath)
            Import_image_width = picture.Width
            Import_image_height = picture.Height
        End Using
        import_world_coordinates_X_left = jpw_E - jpw_A / 2
        import_world_coordinates_Y_bottom = jpw_F - jpw_D / 2 + jpw_D * Import_image_height
        Try
            If Not cadCommands.connect2Cad() Then import_georef_image.showMessage(NoCadConnectionMessage, "") : Me.Close() : Exit Sub
            cadCommands.AddRaster(import_georef_image.m_ImagePath, {import_world_coordinates_X_left, import_world_coordinates_Y_bottom, 0.0}, Import_image_width * Math.Abs(jpw_A), 0)
        Catch ex As Exception
            import_georef_image.showMessage(NoCadConnectionMessage, "")
        End Try
        Me.Close()
    End Sub
End Class
