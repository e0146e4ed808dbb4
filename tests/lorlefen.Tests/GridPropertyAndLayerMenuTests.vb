Imports lorlefen

''' <summary>The grid, property and layer manager menu items open their screens through Form1's own handlers.</summary>
Public Class GridPropertyAndLayerMenuTests

    ''' <summary>A CAD that is open and has no drawing to read.</summary>
    Public Class OpenCad
        Public Function connect2Cad() As Boolean
            Return True
        End Function
    End Class

    ''' <summary>Clicks the named menu item of main, closing every modal dialog, and returns the forms seen open.</summary>
    Private Shared Function Clicking(main As Form, name As String) As List(Of Form)
        ' Gathers every menu item level by level: the first pass takes the items of each ToolStrip
        ' on main, and each later pass takes the children of the previous level's drop-down items,
        ' stopping at a level with none, so a menu bar, a menu and a submenu take three passes.
        Dim items = main.Controls.OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.OfType(Of ToolStripItem)()).ToList()
        Dim all As New List(Of ToolStripItem)
        While items.Any()
            all.AddRange(items)
            items = items.OfType(Of ToolStripDropDownItem)().SelectMany(Function(d) d.DropDownItems.OfType(Of ToolStripItem)()).ToList()
        End While
        Dim seen As New List(Of Form)
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        ' Forms are recorded before the modal ones are closed,
                                        ' since a closed dialog leaves OpenForms; Except adds each
                                        ' form once.
                                        seen.AddRange(Application.OpenForms.Cast(Of Form)().Except(seen).ToList())
                                        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                            f.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' Single throws unless exactly one item has this name; a modal dialog opened by the
            ' click blocks here until a tick closes it.
            all.Single(Function(i) i.Name = name).PerformClick()
        End Using
        ' Catches forms still open after the click returns, such as a screen that no tick saw.
        seen.AddRange(Application.OpenForms.Cast(Of Form)().Except(seen).ToList())
        Return seen
    End Function

    <Fact>
    Public Sub PointsMenuOpensGridAndPropertyScreens()
        Using main As New Form1()
            Assert.Single(Clicking(main, "ΣχεδίασηΚαννάβουToolStripMenuItem1").OfType(Of Form_kannabos2)())
            Assert.Single(Clicking(main, "ΣτοιχείαΙδιοκτησίαςToolStripMenuItem1").OfType(Of Form_stixia_idioktisias)())
        End Using
    End Sub

    <Fact>
    Public Sub LayerManagerOpensOnceTheCadAnswers()
        ' Set before Form1 is made and reset in the Finally, so no other test sees this CAD.
        Module_global.cadCommands = New OpenCad
        Try
            Using main As New Form1()
                Dim layers = Clicking(main, "LayerManagerToolStripMenuItem").OfType(Of Form_Layers)().Single()
                layers.Close()
            End Using
        Finally
            Module_global.cadCommands = Nothing
        End Try
    End Sub

End Class
