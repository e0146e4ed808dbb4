Imports System.Globalization
Imports lorlefen

''' <summary>Form1's menu items open their screens through Form1's own handlers.</summary>
Public Class MenuTests

    ''' <summary>A CAD that answers each point pick with the next of Picks.</summary>
    Public Class PickingCad
        ''' <summary>
        ''' Each GetPoint call dequeues one entry. Dequeue on an empty queue throws
        ''' InvalidOperationException, so the test queues exactly the picks the clicked screens ask
        ''' for.
        ''' </summary>
        Public Picks As New Queue(Of Double())
        Public Function connect2Cad() As Boolean
            Return True
        End Function
        Public Function GetPoint(prompt As String) As Double()
            Return Picks.Dequeue()
        End Function
    End Class

    ''' <summary>
    ''' Searches the form's ToolStrips breadth-first, one menu level per pass. A pass first looks
    ''' for a menu item with the given name at the current level, then replaces the level with every
    ''' drop-down child of that level. It stops at the first match, or returns Nothing once a level
    ''' is empty.
    ''' </summary>
    Private Shared Function Item(main As Form, name As String) As ToolStripMenuItem
        Dim all = main.Controls.OfType(Of ToolStrip)().SelectMany(Function(t) t.Items.OfType(Of ToolStripItem)())
        Dim found As ToolStripMenuItem = Nothing
        While found Is Nothing AndAlso all.Any()
            found = all.OfType(Of ToolStripMenuItem)().FirstOrDefault(Function(i) i.Name = name)
            ' ToList fixes the next level as a list, so the Any check and the next search read it
            ' once instead of re-running the nested SelectMany chain.
            all = all.OfType(Of ToolStripDropDownItem)().SelectMany(Function(d) d.DropDownItems.OfType(Of ToolStripItem)()).ToList()
        End While
        Return found
    End Function

    ''' <summary>Clicks the item, closing the modal dialogs it opens until until() holds (or 10 s pass); returns the forms that were open meanwhile.</summary>
    Private Shared Function Clicking(main As Form, name As String, Optional until As Func(Of Boolean) = Nothing) As List(Of Form)
        Dim seen As New List(Of Form)
        ' The timer ticks on the UI thread only while messages are pumped, that is inside a
        ' dialog's modal loop or the DoEvents loop below. Each tick records newly opened forms,
        ' then closes every modal one so its ShowDialog returns to the click handler.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        seen.AddRange(Application.OpenForms.Cast(Of Form)().Except(seen).ToList())
                                        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal).ToList()
                                            f.Close()
                                        Next
                                    End Sub
            closer.Start()
            Item(main, name).PerformClick()
            Dim limit = Date.Now.AddSeconds(10)
            ' With no until, the method returns as soon as the handler does. With one, messages
            ' are pumped until it holds or 10 seconds pass, so work the handler posted, such as
            ' the map's point pick, gets to run.
            While until IsNot Nothing AndAlso Not until() AndAlso Date.Now < limit
                Application.DoEvents()
            End While
        End Using
        ' This last sweep catches forms opened after the final tick, such as modeless screens
        ' shown just before the handler returned; Except keeps forms already recorded from being
        ' added twice.
        seen.AddRange(Application.OpenForms.Cast(Of Form)().Except(seen).ToList())
        Return seen
    End Function

    <Fact>
    Public Sub MenuItemsOpenTheirScreens()
        Dim culture = CultureInfo.CurrentCulture
        Dim cad As New PickingCad
        cad.Picks.Enqueue({476000, 4206000, 0})
        ' The menu handlers reach the CAD through this shared field, so the stub is put there
        ' before Form1 exists and cleared in Finally.
        Module_global.cadCommands = cad
        Try
            Using main As New Form1()
                ' Forest map (posted) with a point pick: the map opens on its page and takes the pick in the CAD.
                Dim map = Clicking(main, "ΕπιλογήΣημείουΣτοCadΚαιΠροβολήΣτοΧάρτηToolStripMenuItem", Function() cad.Picks.Count = 0).
                    OfType(Of Form_xartisKtimatologiou_Theasi2)().Single()
                ' An empty queue shows the map screen made the one queued pick.
                Assert.Empty(cad.Picks)
                Assert.Equal(Module_global.MapKind.Theasi2, Module_global.MapSource)
                map.Close()

                Dim kaek = Clicking(main, "ΑπόΚΑΕΚToolStripMenuItem").OfType(Of Form_InsertKaek)().Single()
                kaek.Close()

                Assert.Single(Clicking(main, "ΧωματισμοίΔιατομώνCrossSectionsToolStripMenuItem").OfType(Of Form_xomatismoiNEW)())
            End Using
        Finally
            Module_global.cadCommands = Nothing
            ' Both thread cultures go back to the one captured at the start, since the opened
            ' screens can replace them for the rest of the run.
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

End Class
