Imports System.IO
Imports netDxf
Imports netDxf.Collections
Imports netDxf.Entities
Imports netDxf.Tables
Imports netDxf.Objects
Imports System.Math
Public Class Class_Dxf2Ktima


    Function CheckForInternetConnection_To_Ermis_TimeStampServer() As Boolean
        Try
            Using client = New Net.WebClient()
                Using stream = client.OpenRead("https://timestamp.aped.gov.gr/qtss")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick a signing certificate from the current user's personal store. Only
    ''' certificates valid at the current time are offered. When there are none, noCerArePresent is
    ''' set and no dialog is shown.
    ''' </summary>
    Sub getMyCer()
        Dim store As System.Security.Cryptography.X509Certificates.X509Store = New System.Security.Cryptography.X509Certificates.X509Store("MY", System.Security.Cryptography.X509Certificates.StoreLocation.CurrentUser)
        store.Open(System.Security.Cryptography.X509Certificates.OpenFlags.OpenExistingOnly)
        Dim collection As System.Security.Cryptography.X509Certificates.X509Certificate2Collection = store.Certificates
        Dim collection1 As System.Security.Cryptography.X509Certificates.X509Certificate2Collection = collection.Find(System.Security.Cryptography.X509Certificates.X509FindType.FindByTimeValid, DateTime.Now, False)
        If collection1.Count = 0 Then
            noCerArePresent = True
            store.Close()
            Return
        End If

        noCerArePresent = False
        Dim collectionSigner As System.Security.Cryptography.X509Certificates.X509Certificate2Collection = System.Security.Cryptography.X509Certificates.X509Certificate2UI.SelectFromCollection(collection1, "Επιλογή πιστοποιητικού", "Επιλέξτε ένα πιστοποιητικό από την λίστα για ψηφιακή υπογραφή", System.Security.Cryptography.X509Certificates.X509SelectionFlag.MultiSelection)
        ' Set before the dialog, so that a cancelled or empty selection leaves it True.
        cerIsNotSelected = True
        If collectionSigner.Count = 0 Then
            store.Close()
            Return
        End If

        cerIsNotSelected = False
        ' Several certificates can be selected, but only the first one is kept.
        mycer = collectionSigner.Item(0)
        store.Close()
    End Sub

    ''' <summary>
    ''' Resets every ktimaLayer before a drawing is sorted. Without this, entities and flags from
    ''' the previous drawing would remain.
    ''' </summary>
    Sub clear_Ktimalayers_From_Entities()
        For Each myLayer As ktimaLayer In KtimaLayers
            myLayer.dxfLWPolylines.Clear()
            myLayer.dxfOtherEntity.Clear()
            myLayer.dxfPoints.Clear()
            myLayer.dxfTexts.Clear()
            myLayer.layerExistsInDxf = False
            myLayer.hasEntities = False
        Next
    End Sub

    ''' <summary>
    ''' Each entity goes to the first ktimaLayer whose name equals its layer name, and entities on
    ''' any other layer are dropped. LwPolylines, Points and Texts get their own lists; every other
    ''' type goes to dxfOtherEntity, so any of them makes a layer invalid. The lists are only
    ''' appended to, so clear_Ktimalayers_From_Entities must run first.
    ''' </summary>
    Sub Sorting_Dxf_Entities_To_Layers()
        For Each Arc As Arc In DxfDoc.Arcs
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Arc.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Arc)
                    Exit For
                End If
            Next
        Next

        For Each Circle As Circle In DxfDoc.Circles
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Circle.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Circle)
                    Exit For
                End If
            Next
        Next

        For Each Dimension As Dimension In DxfDoc.Dimensions
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Dimension.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Dimension)
                    Exit For
                End If
            Next
        Next

        For Each Ellipse As Ellipse In DxfDoc.Ellipses
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Ellipse.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Ellipse)
                    Exit For
                End If
            Next
        Next

        For Each Face3d As Face3d In DxfDoc.Faces3d
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Face3d.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Face3d)
                    Exit For
                End If
            Next
        Next

        For Each Hatch As Hatch In DxfDoc.Hatches
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Hatch.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Hatch)
                    Exit For
                End If
            Next
        Next

        For Each Image As Image In DxfDoc.Images
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Image.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Image)
                    Exit For
                End If
            Next
        Next

        For Each Insert As Insert In DxfDoc.Inserts
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Insert.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Insert)
                    Exit For
                End If
            Next
        Next

        For Each Leader As Leader In DxfDoc.Leaders
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Leader.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Leader)
                    Exit For
                End If
            Next
        Next

        For Each Line As Line In DxfDoc.Lines
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Line.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Line)
                    Exit For
                End If
            Next
        Next

        For Each LwPolyline As LwPolyline In DxfDoc.LwPolylines
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = LwPolyline.Layer.Name Then
                    ktimaLayer1.dxfLWPolylines.Add(LwPolyline)
                    Exit For
                End If
            Next
        Next

        For Each Mesh As Mesh In DxfDoc.Meshes
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Mesh.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Mesh)
                    Exit For
                End If
            Next
        Next

        For Each MLine As MLine In DxfDoc.MLines
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = MLine.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(MLine)
                    Exit For
                End If
            Next
        Next

        ' MText is kept apart from Text and counts as a disallowed entity, even on layers that
        ' allow only Text.
        For Each MTexts As MText In DxfDoc.MTexts
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = MTexts.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(MTexts)
                    Exit For
                End If
            Next
        Next

        For Each Point As Point In DxfDoc.Points
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Point.Layer.Name Then
                    ktimaLayer1.dxfPoints.Add(Point)
                    Exit For
                End If
            Next
        Next

        For Each PolyfaceMesh As PolyfaceMesh In DxfDoc.PolyfaceMeshes
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = PolyfaceMesh.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(PolyfaceMesh)
                    Exit For
                End If
            Next
        Next

        ' Heavy Polyline entities also go to dxfOtherEntity; only LwPolyline is accepted as a
        ' polyline.
        For Each Polyline As Polyline In DxfDoc.Polylines
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Polyline.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Polyline)
                    Exit For
                End If
            Next
        Next

        For Each Ray As Ray In DxfDoc.Rays
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Ray.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Ray)
                    Exit For
                End If
            Next
        Next

        For Each Solid As Solid In DxfDoc.Solids
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Solid.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Solid)
                    Exit For
                End If
            Next
        Next

        For Each Spline As Spline In DxfDoc.Splines
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Spline.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Spline)
                    Exit For
                End If
            Next
        Next

        For Each Texts As Text In DxfDoc.Texts
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Texts.Layer.Name Then
                    ktimaLayer1.dxfTexts.Add(Texts)
                    Exit For
                End If
            Next
        Next

        For Each Underlay As Underlay In DxfDoc.Underlays
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Underlay.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Underlay)
                    Exit For
                End If
            Next
        Next

        For Each Wipeout As Wipeout In DxfDoc.Wipeouts
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = Wipeout.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(Wipeout)
                    Exit For
                End If
            Next
        Next

        For Each XLine As XLine In DxfDoc.XLines
            For Each ktimaLayer1 As ktimaLayer In KtimaLayers
                If ktimaLayer1.name = XLine.Layer.Name Then
                    ktimaLayer1.dxfOtherEntity.Add(XLine)
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' This only sets flags to True; clear_Ktimalayers_From_Entities is what sets them back to
    ''' False.
    ''' </summary>
    Sub Find_Which_KtimaLayer_Exist_In_Dxf()
        For Each layer As Layer In DxfDoc.Layers
            For Each kLayer As ktimaLayer In KtimaLayers
                'If both names are equal
                If kLayer.name = layer.Name Then
                    kLayer.layerExistsInDxf = True
                    Exit For
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Must run after sorting, because the layer combination checks read only hasEntities.
    ''' </summary>
    Sub Find_Which_KtimaLayer_Has_Entities()
        For Each myLayer As ktimaLayer In KtimaLayers
            If myLayer.dxfOtherEntity.Count > 0 Or myLayer.dxfPoints.Count > 0 Or myLayer.dxfTexts.Count > 0 Or myLayer.dxfLWPolylines.Count > 0 Then
                myLayer.hasEntities = True
            Else
                myLayer.hasEntities = False
            End If
        Next

    End Sub


    ''' <summary>
    ''' Validates layer i against its type flags. The polyline flags are tried in order, and the
    ''' first one that is set decides the rule and returns, so a layer is judged by one rule only. A
    ''' layer without entities gets no message here; emptiness is left to the layer combination
    ''' checks.
    ''' </summary>
    Sub check_ktimaLayer_If_Conatains_Valid_Entities(i As Integer, ByRef Tbox As TextBox)
        If KtimaLayers(i).hasEntities = True Then

            'The layer can contain either LWpolyline or CLosedLWPolyline or Text
            If KtimaLayers(i).poly_or_closedPoly = True Then
                'It always contain LWPolyline
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο LWPolyline." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If
                checkLWPolylines(KtimaLayers(i).dxfLWPolylines, Tbox, KtimaLayers(i).name)
                Return
            End If
            'The layer can contain either closed LWpolyline or CLosedLWPolyline or Text
            If KtimaLayers(i).closedPoly = True Then
                'It always contain LWPolyline
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο Closed LWPolyline." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If

                'if At least one LWpolyline is not CLosed
                For Each LWpoly As LwPolyline In KtimaLayers(i).dxfLWPolylines
                    If LWpoly.IsClosed = False Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο Closed LWPolyline." & Environment.NewLine)
                        Tbox.AppendText("" & Environment.NewLine)
                        Return
                    End If
                Next
                checkLWPolylines(KtimaLayers(i).dxfLWPolylines, Tbox, KtimaLayers(i).name)
                Return
            End If

            'The layer can contain either closed LWpolyline or CLosedLWPolyline or Text
            If KtimaLayers(i).closedPoly = True Then
                'It always contain LWPolyline
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο LWPolyline." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If
                checkLWPolylines(KtimaLayers(i).dxfLWPolylines, Tbox, KtimaLayers(i).name)
                Return
            End If

            'The layer eiter cantain (LWpolyline and text in pairs) or (CLosedLWPolyline and Texts in pairs), either only has closed LWPolylines (for overlaping entities)
            If KtimaLayers(i).poly_and_text = True Then
                'It always contain LWPolyline
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο LWPolyline και Text." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If

                'We only check the Lwpolyines for validity
                checkLWPolylines(KtimaLayers(i).dxfLWPolylines, Tbox, KtimaLayers(i).name)

                ' Texts in this layer are neither matched to the polylines nor tested for
                ' position.
                Return
            End If

            'The layer eiter cantain (LWpolyline and text in pairs) or (CLosedLWPolyline and Texts in pairs), either only has closed LWPolylines (for overlaping entities)
            If KtimaLayers(i).closedPoly_and_text = True Then
                'It always contain LWPolyline
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο Closed LWPolyline και Text." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If
                'At least one LWpolyline is not CLosed
                For Each LWpoly As LwPolyline In KtimaLayers(i).dxfLWPolylines
                    If LWpoly.IsClosed = False Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " επιτρέπονται μόνο Closed LWPolyline." & Environment.NewLine)
                        Tbox.AppendText("" & Environment.NewLine)
                        Return
                    End If
                Next

                'We also check that every text lies inside a closed LWPolyline
                check_IF_texts_Is_Inside_ClosedLWPolylines(KtimaLayers(i).dxfTexts, KtimaLayers(i).dxfLWPolylines, Tbox, KtimaLayers(i).name)
                'We check the Lwpolyines for validity
                checkLWPolylines(KtimaLayers(i).dxfLWPolylines, Tbox, KtimaLayers(i).name)

                Return
            End If


            'The layer can only contain text
            If KtimaLayers(i).text = True Then
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfLWPolylines.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο Text." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If
            End If


            'The layer can only contain points
            If KtimaLayers(i).point = True Then
                If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfLWPolylines.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές. Επιτρέπονται μόνο Point." & Environment.NewLine)
                    Tbox.AppendText("" & Environment.NewLine)
                    Return
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the open polylines join end to end into one chain, with no identical,
    ''' overlapping or crossing segments between them. A single polyline passes without any test,
    ''' even if it is closed. With several, any closed one fails. Callers must pass at least one
    ''' polyline, because Listapleuros1(0) is read unconditionally.
    ''' </summary>
    Function check_LWPolylines_For_Continiunity(polys As List(Of LwPolyline)) As Boolean


        If polys.Count = 1 Then
            Return True
        End If

        'We exit with error if at least one LwPoliine is closed.
        For Each poly As LwPolyline In polys
            If poly.IsClosed = True Then
                Return False
            End If
        Next


        Dim result As Integer

        'No two LwPolylines may coincide, overlap or intersect
        For i As Integer = 0 To polys.Count - 2
            For j As Integer = i + 1 To polys.Count - 1
                result = compare_2_LWPoylines(polys(i), polys(j))
                If result <> 0 Then
                    Return False
                End If
            Next
        Next

        Dim Listapleuros1 As New List(Of pleura)
        Dim plrpoly1 As pleura

        'we convert them to "pleura" structure (start and end point)
        For Each poly2 As LwPolyline In polys
            plrpoly1 = New pleura()
            plrpoly1.arxiX = poly2.Vertexes(0).Position.X
            plrpoly1.arxiY = poly2.Vertexes(0).Position.Y
            plrpoly1.telosX = poly2.Vertexes(poly2.Vertexes.Count - 1).Position.X
            plrpoly1.telosY = poly2.Vertexes(poly2.Vertexes.Count - 1).Position.Y
            Listapleuros1.Add(plrpoly1)
        Next

        Dim chain As New List(Of pleura)
        Dim noPleuraAdded As Boolean = False
        Dim isListed As Boolean
        Dim isListedReversed As Boolean

        'The first lwpoly is placed as the 0 element in List
        chain.Add(Listapleuros1(0))
        'Πρωτά ψάχνουμε όλα τα ασυνεχή polyline, αρχή με αρχή και αρχή με τέλος
        While noPleuraAdded = False
            noPleuraAdded = True
            'Starting from the second one
            For i As Integer = 1 To Listapleuros1.Count - 1
                Dim pl1 = chain(0)
                Dim pl2 = Listapleuros1(i)
                isListed = False
                isListedReversed = False
                'taking from the list one line at a time
                For Each testPl In chain
                    'if starting point and ending point is equal
                    If pl2.arxiX = testPl.arxiX And pl2.arxiY = testPl.arxiY And pl2.telosX = testPl.telosX And pl2.telosY = testPl.telosY Then
                        isListed = True
                        Exit For
                    End If
                Next
                'Comparing for reversed equality of the points (start -> end and end->start)
                For Each testPl In chain
                    'if starting point and ending point is equal
                    If pl2.arxiX = testPl.telosX And pl2.arxiY = testPl.telosY And pl2.telosX = testPl.arxiX And pl2.telosY = testPl.arxiY Then
                        isListedReversed = True
                        Exit For
                    End If
                Next
                'If The line is in the list, we don't process it.
                If isListed = True Or isListedReversed Then
                    Continue For
                End If

                'The plouros is checked if it is connected at the start of the chain (start to start)
                'Then swaps its points
                If pl1.arxiX = pl2.arxiX And pl1.arxiY = pl2.arxiY AndAlso (pl1.telosX <> pl2.telosX Or pl1.telosY <> pl2.telosY) Then
                    Dim pl As New pleura()
                    pl.arxiX = pl2.telosX
                    pl.arxiY = pl2.telosY
                    pl.telosX = pl2.arxiX
                    pl.telosY = pl2.arxiY
                    'The line is inserted in the list at 0 position
                    chain.Insert(0, pl)
                    noPleuraAdded = False
                    'The plouros is checked if it is connected at the start of the chain (end to start)
                ElseIf pl1.arxiX = pl2.telosX And pl1.arxiY = pl2.telosY AndAlso (pl1.telosX <> pl2.arxiX Or pl1.telosY <> pl2.arxiY) Then
                    Dim pl As New pleura()
                    pl.arxiX = pl2.arxiX
                    pl.arxiY = pl2.arxiY
                    pl.telosX = pl2.telosX
                    pl.telosY = pl2.telosY
                    'The line is inserted in the list at 0 position
                    chain.Insert(0, pl)
                    noPleuraAdded = False

                End If
            Next
            'Starting from the second one
            For i As Integer = 1 To Listapleuros1.Count - 1
                Dim pl1 = chain(chain.Count - 1)
                Dim pl2 = Listapleuros1(i)
                isListed = False
                isListedReversed = False
                'taking from the list one line at a time
                For Each testPl In chain
                    'if starting point and ending point is equal
                    If pl2.arxiX = testPl.arxiX And pl2.arxiY = testPl.arxiY And pl2.telosX = testPl.telosX And pl2.telosY = testPl.telosY Then
                        isListed = True
                        Exit For
                    End If
                Next
                'Comparing for reversed equality of the points (start -> end and end->start)
                For Each testPl In chain
                    'if starting point and ending point is equal
                    If pl2.arxiX = testPl.telosX And pl2.arxiY = testPl.telosY And pl2.telosX = testPl.arxiX And pl2.telosY = testPl.arxiY Then
                        isListedReversed = True
                        Exit For
                    End If
                Next

                'If The line is in the list, we don't process it.
                If isListed = True Or isListedReversed Then
                    Continue For
                End If

                'The plouros is checked if it is connected at the end of the chain (end to start)
                If pl1.telosX = pl2.arxiX And pl1.telosY = pl2.arxiY AndAlso (pl1.arxiX <> pl2.telosX Or pl1.arxiY <> pl2.telosY) Then
                    Dim pl As New pleura()
                    pl.arxiX = pl2.arxiX
                    pl.arxiY = pl2.arxiY
                    pl.telosX = pl2.telosX
                    pl.telosY = pl2.telosY

                    'The line is added at the end of the list
                    chain.Add(pl)
                    noPleuraAdded = False
                    'The plouros is checked if it is connected at the end of the chain (end to end)
                    'Then swaps its points

                ElseIf pl1.telosX = pl2.telosX And pl1.telosY = pl2.telosY AndAlso (pl1.arxiX <> pl2.arxiX Or pl1.arxiY <> pl2.arxiY) Then
                    Dim pl As New pleura()
                    pl.arxiX = pl2.telosX
                    pl.arxiY = pl2.telosY
                    pl.telosX = pl2.arxiX
                    pl.telosY = pl2.arxiY
                    'The line is added at the end of the list
                    chain.Add(pl)
                    noPleuraAdded = False

                End If
            Next
            'If the numbers of line in the new list is equal to the original lwpoly then everuthing is done
            If chain.Count = Listapleuros1.Count Then
                Return True
            End If

        End While
        Return False
    End Function


    ''' <summary>
    ''' Only the first invalid polyline of the layer is reported, and the message does not say which
    ''' one it is.
    ''' </summary>
    Sub checkLWPolylines(polys As List(Of LwPolyline), Tbox As TextBox, layerName As String)

        For Each poly As LwPolyline In polys
            'We check if every single polyline is a valid LWpolyline.
            If checkLWPolyline(poly) <> 0 Then
                Tbox.AppendText("Στο layer " & layerName & " υπάρχει LWPolyline που δεν είναι έγκυρη." & Environment.NewLine)
                Return
            End If
        Next

    End Sub


    ''' <summary>
    ''' Returns 0 when no two segments of the polyline are identical, overlap or cross; otherwise it
    ''' returns the compare_2_plueres code of the first failing pair. The closing segment is added
    ''' only when IsClosed is set. Example: a closed polyline of 4 vertexes gives 4 segments and 6
    ''' pairs.
    ''' </summary>
    Function checkLWPolyline(poly As LwPolyline) As Integer

        'We check the Pline for internal consistency: no two of its segments may coincide, overlap or intersect
        Dim Listapleuros As New List(Of pleura)
        Dim pl As pleura

        For i = 0 To poly.Vertexes.Count - 2
            pl = New pleura()
            pl.arxiX = poly.Vertexes(i).Position.X
            pl.arxiY = poly.Vertexes(i).Position.Y
            pl.telosX = poly.Vertexes(i + 1).Position.X
            pl.telosY = poly.Vertexes(i + 1).Position.Y

            Listapleuros.Add(pl)
        Next

        If poly.IsClosed = True Then
            pl = New pleura()
            pl.arxiX = poly.Vertexes(poly.Vertexes.Count - 1).Position.X
            pl.arxiY = poly.Vertexes(poly.Vertexes.Count - 1).Position.Y
            pl.telosX = poly.Vertexes(0).Position.X
            pl.telosY = poly.Vertexes(0).Position.Y
            Listapleuros.Add(pl)
        End If

        Dim testResult As Integer

        ' A polyline with a single segment has nothing to compare and returns 0.
        If Listapleuros.Count > 1 Then
            For i = 0 To Listapleuros.Count - 2
                For j = i + 1 To Listapleuros.Count - 1
                    testResult = compare_2_plueres(Listapleuros(i), Listapleuros(j))
                    If testResult <> 0 Then
                        Return testResult
                    End If
                Next

            Next
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Returns the first non-zero code over all pairs of polylines; an empty or single-item list
    ''' returns 0.
    ''' </summary>
    Function compare_LWPolylines(polys As List(Of LwPolyline)) As Integer

        Dim result As Integer

        For i = 0 To polys.Count - 2
            For j = i + 1 To polys.Count - 1
                result = compare_2_LWPoylines(polys(i), polys(j))
                If result <> 0 Then Return result
            Next
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Every segment of one polyline is compared with every segment of the other. Shared end points
    ''' are allowed, so two polylines may meet but may not overlap or cross.
    ''' </summary>
    Function compare_2_LWPoylines(poly1 As LwPolyline, poly2 As LwPolyline) As Integer
        Dim ListaPl1 As New List(Of pleura)
        Dim ListaPl2 As New List(Of pleura)
        Dim pl As pleura

        For i = 0 To poly1.Vertexes.Count - 2
            pl = New pleura()
            pl.arxiX = poly1.Vertexes(i).Position.X
            pl.arxiY = poly1.Vertexes(i).Position.Y
            pl.telosX = poly1.Vertexes(i + 1).Position.X
            pl.telosY = poly1.Vertexes(i + 1).Position.Y
            ListaPl1.Add(pl)
        Next

        If poly1.IsClosed Then
            pl = New pleura()
            pl.arxiX = poly1.Vertexes(poly1.Vertexes.Count - 1).Position.X
            pl.arxiY = poly1.Vertexes(poly1.Vertexes.Count - 1).Position.Y
            pl.telosX = poly1.Vertexes(0).Position.X
            pl.telosY = poly1.Vertexes(0).Position.Y
            ListaPl1.Add(pl)
        End If

        For i = 0 To poly2.Vertexes.Count - 2
            pl = New pleura()
            pl.arxiX = poly2.Vertexes(i).Position.X
            pl.arxiY = poly2.Vertexes(i).Position.Y
            pl.telosX = poly2.Vertexes(i + 1).Position.X
            pl.telosY = poly2.Vertexes(i + 1).Position.Y
            ListaPl2.Add(pl)
        Next
        If poly2.IsClosed = True Then
            pl = New pleura()
            pl.arxiX = poly2.Vertexes(poly2.Vertexes.Count - 1).Position.X
            pl.arxiY = poly2.Vertexes(poly2.Vertexes.Count - 1).Position.Y
            pl.telosX = poly2.Vertexes(0).Position.X
            pl.telosY = poly2.Vertexes(0).Position.Y
            ListaPl2.Add(pl)
        End If

        For Each pl1 In ListaPl1
            For Each pl2 In ListaPl2
                If compare_2_plueres(pl1, pl2) <> 0 Then
                    Return compare_2_plueres(pl1, pl2)
                End If
            Next
        Next
        Return 0

    End Function


    ''' <summary>
    ''' Each text is judged only by its insertion point (Position), not by its extent. The first
    ''' text that lies outside every polyline ends the check with a single message. An empty text
    ''' list gives no message.
    ''' </summary>
    Sub check_IF_texts_Is_Inside_ClosedLWPolylines(iTexts As List(Of Text), iPolys As List(Of LwPolyline), ByRef Tbox As TextBox, LayerName As String)
        'Check all Texts for beiing inside a Closed LWPolyline
        Dim IsTextinsidePoly As New List(Of Boolean)
        For i As Integer = 0 To iTexts.Count - 1
            IsTextinsidePoly.Add(False)
        Next
        For i As Integer = 0 To iTexts.Count - 1
            For Each poly As LwPolyline In iPolys
                If check_IF_text_Is_Inside_ClosedLWPolyline(iTexts(i).Position.X, iTexts(i).Position.Y, poly) Then
                    IsTextinsidePoly(i) = True
                    Exit For
                End If
            Next
        Next
        For i As Integer = 0 To IsTextinsidePoly.Count - 1
            If Not IsTextinsidePoly(i) Then
                Tbox.AppendText("Στο layer " & LayerName & " υπάρχει Text που βρίσκετε εκτός Closed LWPolyline." & Environment.NewLine)
                Return
            End If
        Next
    End Sub

    Function check_IF_text_Is_Inside_ClosedLWPolyline(x As Double, y As Double, cpoly As LwPolyline) As Boolean

        Return MATH_is_a_point_inside_a_polygon(cpoly, x, y)
    End Function

    ''' <summary>
    ''' Returns 0 when the two segments are compatible; otherwise 1 for identical, 2 for overlapping
    ''' and 3 for crossing. Identical segments also pass the overlap test, so the order of these
    ''' checks decides which code is reported.
    ''' </summary>
    Private Function compare_2_plueres(pl1 As pleura, pl2 As pleura) As Integer

        'Calculating geometric default slope for comparizon
        pl1.calculate_arxi2_telos2()
        pl2.calculate_arxi2_telos2()

        If MATH_compare_2_pleures_tautizontai(pl1, pl2) Then Return 1
        If MATH_compare_2_pleures_epikaliptontai(pl1, pl2) Then Return 2
        If MATH_compare_2_pleures_temnonantai(pl1, pl2) Then Return 3

        Return 0

    End Function


    ''' <summary>
    ''' True only when the file exists and cannot be opened for exclusive read/write. Any failure to
    ''' open, including missing permission, counts as in use; a missing file returns False.
    ''' </summary>
    Public Function FileInUse(ByVal sFile As String) As Boolean
        FileInUse = False
        If File.Exists(sFile) Then  ' The file exists
            Try
                Using New FileStream(sFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
            Catch
                FileInUse = True
            End Try
        End If
    End Function


#Region "Mathematics"

    ''' <summary>
    ''' Segments that share any end point are reported as not crossing, which keeps neighbouring
    ''' segments of one polyline from failing. A segment whose end lies on the middle of another
    ''' still counts, because "both" includes t = 0 and t = 1.
    ''' </summary>
    Private Function MATH_compare_2_pleures_temnonantai(pl1 As pleura, pl2 As pleura) As Boolean

        'Αν οι γραμμές είναι ενωμένες από start to end η από end to start δεν ελέγχονται
        If pl1.arxiX = pl2.arxiX And pl1.arxiY = pl2.arxiY Then Return False
        If pl1.arxiX = pl2.telosX And pl1.arxiY = pl2.telosY Then Return False
        If pl1.telosX = pl2.arxiX And pl1.telosY = pl2.arxiY Then Return False
        If pl1.telosX = pl2.telosX And pl1.telosY = pl2.telosY Then Return False

        ''Check for no connected lines temnonatai
        Dim result() As String = MATH_calculateIntersectionPointOf2Lines(pl1.arxiX, pl1.arxiY, pl1.telosX, pl1.telosY, pl2.arxiX, pl2.arxiY, pl2.telosX, pl2.telosY)
        'if the two lines intersect
        If result(2) = "both" Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Overlap means the same bearing, rounded to 4 decimals, plus an end of the shorter segment at
    ''' distance 0 from the line through the longer one and lying between the longer one's ends.
    ''' </summary>
    Private Function MATH_compare_2_pleures_epikaliptontai(pl1 As pleura, pl2 As pleura) As Boolean

        'Calculating geometric default slope for comparizon
        pl1.calculate_arxi2_telos2()
        pl2.calculate_arxi2_telos2()

        Dim distancePointFromLine As Double

        'Slope calculation
        Dim pl1Slope As Double = Math.Round(MATH_goinia_dieuthinsis2(pl1.arxi2X, pl1.arxi2Y, pl1.telos2X, pl1.telos2Y), 4)
        Dim pl2Slope As Double = Math.Round(MATH_goinia_dieuthinsis2(pl2.arxi2X, pl2.arxi2Y, pl2.telos2X, pl2.telos2Y), 4)

        'If slope is not equal then the lines can not overlap
        If pl1Slope <> pl2Slope Then Return False

        ' Two collinear segments that meet end to start, where the span from the first start to
        ' the second end equals the sum of their lengths, simply continue each other. Example:
        ' lengths 1 and 2 spanning 3 = 1 + 2, so they do not overlap.
        If pl1Slope = pl2Slope Then
            'if lines are Inversly Connected
            If pl1.telos2X = pl2.arxi2X And pl1.telos2Y = pl2.arxi2Y Then
                'the same line can not be placed in the middle of connected other two lines
                Dim lenghtPl1 As Double = Math.Round(MATH_distance2points(pl1.arxiX, pl1.arxiY, pl1.telosX, pl1.telosY), 4)
                Dim lenghtPl2 As Double = Math.Round(MATH_distance2points(pl2.arxiX, pl2.arxiY, pl2.telosX, pl2.telosY), 4)
                Dim lenghtPl1Pl2 = Math.Round(MATH_distance2points(pl1.arxi2X, pl1.arxi2Y, pl2.telos2X, pl2.telos2Y), 4)
                If Math.Round(lenghtPl1Pl2 - lenghtPl1 - lenghtPl2, 4) = 0 Then Return False
            End If

            'if lines are Inversly Connected
            If pl2.telos2X = pl1.arxi2X And pl2.telos2Y = pl1.arxi2Y Then
                'the same line can not be placed in the middle of connected other two lines
                Dim lenghtPl1 As Double = Math.Round(MATH_distance2points(pl1.arxiX, pl1.arxiY, pl1.telosX, pl1.telosY), 4)
                Dim lenghtPl2 As Double = Math.Round(MATH_distance2points(pl2.arxiX, pl2.arxiY, pl2.telosX, pl2.telosY), 4)
                Dim lenghtPl1Pl2 = Math.Round(MATH_distance2points(pl2.arxi2X, pl2.arxi2Y, pl1.telos2X, pl1.telos2Y), 4)
                If Math.Round(lenghtPl1Pl2 - lenghtPl1 - lenghtPl2, 4) = 0 Then Return False
            End If

        End If

        Dim length1 As Double = MATH_distance2points(pl1.arxiX, pl1.arxiY, pl1.telosX, pl1.telosY)
        Dim length2 As Double = MATH_distance2points(pl2.arxiX, pl2.arxiY, pl2.telosX, pl2.telosY)
        Dim plOne As pleura
        Dim plTwo As pleura

        ' The ends of the shorter segment are tested against the longer one, because when two
        ' collinear segments overlap, an end of the shorter one lies on the longer.
        If length1 <= length2 Then
            plOne = pl1
            plTwo = pl2
        Else
            plOne = pl2
            plTwo = pl1
        End If

        ' The distance is measured to the infinite line through plTwo and rounded to 4 decimals,
        ' so an end closer than 0.00005 counts as lying on it.
        distancePointFromLine = Math.Round(MATH_distancePointFromLine(plOne.arxiX, plOne.arxiY, plTwo.arxiX, plTwo.arxiY, plTwo.telosX, plTwo.telosY), 4)

        'If the point have a geometric distance 0 from the line we therminate
        If distancePointFromLine = 0 AndAlso MATH_point_projects_inside_segment(plOne.arxiX, plOne.arxiY, plTwo.arxiX, plTwo.arxiY, plTwo.telosX, plTwo.telosY) Then
            Return True
        End If

        distancePointFromLine = Math.Round(MATH_distancePointFromLine(plOne.telosX, plOne.telosY, plTwo.arxiX, plTwo.arxiY, plTwo.telosX, plTwo.telosY), 4)

        'If the point have a geometric distance 0 from the line we therminate
        If distancePointFromLine = 0 AndAlso MATH_point_projects_inside_segment(plOne.telosX, plOne.telosY, plTwo.arxiX, plTwo.arxiY, plTwo.telosX, plTwo.telosY) Then
            Return True
        End If

        Return False

    End Function


    Private Function MATH_compare_2_pleures_tautizontai(pl1 As pleura, pl2 As pleura) As Boolean

        'Two lines are identical if they have the same end points, in the same or in the reversed direction

        If pl1.arxiX = pl2.arxiX And pl1.arxiY = pl2.arxiY And pl1.telosX = pl2.telosX And pl1.telosY = pl2.telosY Then
            Return True
        End If

        If pl1.arxiX = pl2.telosX And pl1.arxiY = pl2.telosY And pl1.telosX = pl2.arxiX And pl1.telosY = pl2.arxiY Then
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Returns a bearing in radians, measured clockwise from +Y. Example: DX = 1, DY = 0 gives
    ''' 2.5π, which is reduced to 0.5π. DX = 0, DY = 1 gives about 2π rather than 0. Opposite
    ''' directions differ by π, so the point order alone decides whether reversed segments share a
    ''' bearing.
    ''' </summary>
    Private Function MATH_goinia_dieuthinsis2(Xstr As Double, Ystr As Double, Xend As Double, Yend As Double) As Double

        Dim DX As Double
        Dim DY As Double
        Dim goinia As Double

        DX = Xend - Xstr
        DY = Yend - Ystr

        goinia = Math.Atan2(DY, DX)

        If goinia < 0 Then goinia = goinia + 2 * Math.PI

        'Converts the angle to a bearing, measured clockwise from the north
        goinia = 2.5 * Math.PI - goinia

        'Γωνία σε ακτίνια βρίσκετε στο διάστημα από 0 έως και 2PI
        If goinia > 2 * Math.PI Then goinia = goinia - 2 * Math.PI

        Return goinia

    End Function

    Private Function MATH_point_projects_inside_segment(pointX As Double, pointY As Double, lineStrX As Double, lineStrY As Double, lineEndX As Double, lineEndY As Double) As Boolean
        'The projection of the point falls between the two ends of the segment
        Dim dx As Double = lineEndX - lineStrX
        Dim dy As Double = lineEndY - lineStrY
        Dim t As Double = ((pointX - lineStrX) * dx + (pointY - lineStrY) * dy) / (dx * dx + dy * dy)
        Return t >= 0 And t <= 1
    End Function

    Private Function MATH_distance2points(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        'Distance between two points
        Return Math.Sqrt((y2 - y1) ^ 2 + (x2 - x1) ^ 2)
    End Function


    ''' <summary>
    ''' Parametric segment intersection. tA is the position along the first segment (x1,y1)-(x2,y2)
    ''' and tB along the second, each 0 at the segment's start and 1 at its end. Example:
    ''' (0,0)-(2,2) and (0,2)-(2,0) give d = -8, numeratorA = numeratorB = -4, tA = tB = 0.5 and the
    ''' point (1,1), marked "both".
    ''' </summary>
    Private Function MATH_calculateIntersectionPointOf2Lines(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, x4 As Double, y4 As Double) As String()

        'Return 3 string: xIntersect, yIntersect, position of intersection point:
        'coincident, parallel, both (inside both lines), line1, line2, outside (outside both lines)


        'vereos : https://en.wikipedia.org/wiki/Intersection_(Euclidean_geometry)

        Dim result(2) As String

        'Check if the 2 Lines are intersecting

        Dim d As Double = (y4 - y3) * (x2 - x1) - (x4 - x3) * (y2 - y1)

        Dim numeratorA As Double = (x4 - x3) * (y1 - y3) - (y4 - y3) * (x1 - x3)
        Dim numeratorB As Double = (x2 - x1) * (y1 - y3) - (y2 - y1) * (x1 - x3)

        ' d is the cross product of the two directions, so d = 0 means parallel. The comparisons
        ' are exact, so nearly parallel lines go on to a very large or very small t instead.
        If (d = 0) And (numeratorA = 0) And (numeratorB = 0) Then
            'Lines Coindicent

            result(0) = Nothing
            result(1) = Nothing
            result(2) = "coincident"

            Return result

        ElseIf d = 0 Then
            'Lines Parallel => For our analisis case it means that the lines are not intersecting

            result(0) = Nothing
            result(1) = Nothing
            result(2) = "parallel"

            Return result

        End If

        Dim tA As Double = numeratorA / d
        Dim tB As Double = numeratorB / d

        'Intersection X,Y of the 2 euthieion
        Dim xIntersect As Double = x1 + tA * (x2 - x1)
        Dim yIntersect As Double = y1 + tA * (y2 - y1)

        'Check if the intersection point belongs inside the line segment
        If (tA >= 0 And tA <= 1 And tB >= 0 And tB <= 1) Then

            'Intersection xy is inside both lines
            result(0) = xIntersect
            result(1) = yIntersect
            result(2) = "both"
            Return result


        ElseIf (tA >= 0 And tA <= 1) Then

            'Intersection xy is inside line1 and also outside the line2 euthia
            result(0) = xIntersect
            result(1) = yIntersect
            result(2) = "line1"
            Return result

        ElseIf (tB >= 0 And tB <= 1) Then

            'Intersection xy is inside line2 and also outside the line1 euthia
            result(0) = xIntersect
            result(1) = yIntersect
            result(2) = "line2"
            Return result

        Else

            'Intersection xy is outside both lines euthies
            result(0) = xIntersect
            result(1) = yIntersect
            result(2) = "outside"
            Return result

        End If

    End Function

    ''' <summary>
    ''' Uses the implicit line through the two points, so where the segment ends plays no part. A
    ''' zero-length line makes the divisor 0 and the result NaN or infinity, which never rounds to
    ''' 0.
    ''' </summary>
    Private Function MATH_distancePointFromLine(pointX As Double, pointY As Double, lineStrX As Double, lineStrY As Double, lineEndX As Double, lineEndY As Double) As Double
        'Distance of a point from the line through two points
        '|A*x0 +B*y0 +C|/sqrt(A^2+B^2)
        Return (Math.Abs((lineStrY - lineEndY) * pointX + (lineEndX - lineStrX) * pointY + (lineStrX * lineEndY - lineEndX * lineStrY))) / Math.Sqrt(Math.Pow((lineEndY - lineStrY), 2.0) + Math.Pow((lineEndX - lineStrX), 2.0))
    End Function
    Private Function MATH_point_inside_a_line_segment(xstart As Double, ystart As Double, xend As Double, yend As Double, pointx As Double, pointy As Double) As Boolean

        ' Ελέγχουμε αν το σημείο είναι πάνω στο τμήμα της ευθείας που βρίσκονται οι άκρες της (τμήμα της ευθείας)
        Dim xs = Math.Round(xstart, 0)
        Dim ys = Math.Round(ystart, 0)
        Dim xe = Math.Round(xend, 0)
        Dim ye = Math.Round(yend, 0)
        Dim px = Math.Round(pointx, 0)
        Dim py = Math.Round(pointy, 0)

        Dim cross = xs * (ye - py) + xe * (py - ys) + px * (ys - ye)
        If Math.Round(cross, 0) = 0 And (xs <= xe) <= px And (ys <= ye) <= py Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Tests the segment from a1's start to a2's end against the segment from b3's start to b4's
    ''' end. A crossing that rounds, at 3 decimals, to either end of the first segment is not
    ''' counted.
    ''' </summary>
    Private Function MATH_test_2_lines_temnontai(a1 As pleura, a2 As pleura, b3 As pleura, b4 As pleura) As Boolean

        Dim Xstr As Double = a1.arxiX
        Dim Ystr As Double = a1.arxiY
        Dim Xend As Double = a2.telosX
        Dim Yend As Double = a2.telosY
        Dim Xstr2 As Double = b3.arxiX
        Dim Ystr2 As Double = b3.arxiY
        Dim Xend2 As Double = b4.telosX
        Dim Yend2 As Double = b4.telosY

        Dim xIntersect As Double
        Dim yIntersect As Double

        Dim d As Double = (Yend2 - Ystr2) * (Xend - Xstr) - (Xend2 - Xstr2) * (Yend - Ystr)

        'If d = 0 then the lines are parallel and they cant intersect
        If d = 0 Then
            'for coincindent lines we don't calculate
            Return False
        End If

        Dim nA As Double = (Xend2 - Xstr2) * (Ystr - Ystr2) - (Yend2 - Ystr2) * (Xstr - Xstr2)
        Dim nB As Double = (Xend - Xstr) * (Ystr - Ystr2) - (Yend - Ystr) * (Xstr - Xstr2)

        'αν d (παρονομαστής) και nA(αριθμητής) και nB(αριθμητής) είναι μηδέν, δηλαδή ΔΕΝ υπάρχει σημείο τομής, τότε μπορούμε να τελειώσουμε αυτό τον έλεγχο
        If d = 0 And nA = 0 And nB = 0 Then
            Return False
        End If

        Dim tA As Double = nA / d
        Dim tB As Double = nB / d

        ' Ελέγχουμε αν οι ευθείες τέμνωνται στο τμήμα (line segment) που καθορίζουν οι δυο ευθείες.
        If tA >= 0 And tA <= 1 And tB >= 0 And tB <= 1 Then

            xIntersect = Math.Round(Xstr + tA * (Xend - Xstr), 3)
            yIntersect = Math.Round(Ystr + tA * (Yend - Ystr), 3)

            'AYTO REGULARISTEKE GIAT KAVGATE STO TELOS TOU KAI EFERE LATHOS APOTELESMA
            If (xIntersect = Math.Round(Xstr, 3) And yIntersect = Math.Round(Ystr, 3)) Or (xIntersect = Math.Round(Xend, 3) And yIntersect = Math.Round(Yend, 3)) Then

                Return False

            End If
            Return True
        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Ray-casting test. A horizontal ray runs from the point to x = 1e18, and the edges it crosses
    ''' are counted; an odd count means inside. Only the vertex positions are used, so the edges are
    ''' taken as straight lines between them.
    ''' </summary>
    Private Function MATH_is_a_point_inside_a_polygon(closedPoly As LwPolyline, x_text As Double, y_text As Double) As Boolean
        'the polyline must be closed
        'A horizontal ray is cast from the point to a very big x; the number of crossed edges tells if the point is inside
        Dim xb As Double = 1000000000000000000.0
        Dim xa As Double = x_text
        Dim yb As Double
        Dim ya As Double = y_text
        yb = y_text
        Dim numOfIntersections As Integer
        Dim x1, y1, x2, y2, d, nA, nB, tA, tB As Double

        ' The ray is horizontal (yb = ya), so d reduces to (y2 - y1) * (xb - xa). Every horizontal
        ' edge therefore gives d = 0, is skipped and never adds to the count.
        For i = 0 To closedPoly.Vertexes.Count - 2

            ' the current edge of the closedPoly
            x1 = closedPoly.Vertexes(i).Position.X
            y1 = closedPoly.Vertexes(i).Position.Y
            x2 = closedPoly.Vertexes(i + 1).Position.X
            y2 = closedPoly.Vertexes(i + 1).Position.Y
            '' Find d the denominator for each equation.
            d = (y2 - y1) * (xb - xa) - (x2 - x1) * (yb - ya)

            '' If d is zero, there is no intersection.
            If (d = 0) Then
                '' Go on to the next edge
                Continue For
            End If

            '' Find the numerator for each equation.
            nA = (x2 - x1) * (ya - y1) - (y2 - y1) * (xa - x1)
            nB = (xb - xa) * (ya - y1) - (yb - ya) * (xa - x1)

            '' If d and the numerators are both 0, then no intersection can be found
            If (d = 0 And nA = 0 And nB = 0) Then
                '' Go on to the next edge
                Continue For
            End If

            '' Find the parameters for each equation.
            tA = nA / d
            tB = nB / d

            '' If both parameters are between zero and one, then there is an intersection.
            If (tA >= 0 And tA <= 1 And tB >= 0 And tB <= 1 And ((y1 > ya) <> (y2 > ya))) Then
                ' An edge counts only when its ends lie on opposite sides of the ray, an end on the
                ' ray taken as below it, so a vertex on the ray is counted once when the boundary
                ' crosses there. Example: square (0,0),(10,0),(10,10),(0,10) with point
                ' (5,5). Only the right edge x = 10 lies ahead of the point, so numOfIntersections = 1
                ' and the point is inside.
                numOfIntersections = numOfIntersections + 1
            End If
        Next

        ' The closing edge is added only when the first and last vertex differ, since a repeated
        ' last vertex already gives that edge in the loop above. IsClosed is not read here, so an
        ' open polyline is handled as if it were closed.
        If Not closedPoly.Vertexes(0).Position.X = closedPoly.Vertexes(closedPoly.Vertexes.Count - 1).Position.X Or Not closedPoly.Vertexes(0).Position.Y = closedPoly.Vertexes(closedPoly.Vertexes.Count - 1).Position.Y Then
            '' the closing edge, from the last vertex to the first one
            x1 = closedPoly.Vertexes(closedPoly.Vertexes.Count - 1).Position.X
            y1 = closedPoly.Vertexes(closedPoly.Vertexes.Count - 1).Position.Y
            x2 = closedPoly.Vertexes(0).Position.X
            y2 = closedPoly.Vertexes(0).Position.Y
            ''' Find d the denominator for each equation.
            d = (y2 - y1) * (xb - xa) - (x2 - x1) * (yb - ya)

            '' If d is zero, there is no intersection.
            If Not (d = 0) Then

                '' Find the numerator for each equation.
                nA = (x2 - x1) * (ya - y1) - (y2 - y1) * (xa - x1)
                nB = (xb - xa) * (ya - y1) - (yb - ya) * (xa - x1)


                '' If d and the numerators are both 0, then no intersection can be found
                If Not (d = 0 And nA = 0 And nB = 0) Then

                    '' Find the parameters for each equation.
                    tA = nA / d
                    tB = nB / d

                    '' If both parameters are between zero and one, then there is an intersection.
                    If (tA >= 0 And tA <= 1 And tB >= 0 And tB <= 1 And ((y1 > ya) <> (y2 > ya))) Then
                        numOfIntersections = numOfIntersections + 1
                    End If

                End If

            End If

        End If

        If numOfIntersections Mod 2 = 0 Then


            Return False


        Else
            Return True
        End If

    End Function

#End Region

#Region "Work-in-progress"

    ''' <summary>
    ''' Layer combination rules for this diagram type. Every broken rule appends its own message and
    ''' checking goes on. The fixed indexes must stay in step with the layer names in the messages.
    ''' The text box is not cleared here.
    ''' </summary>
    Sub check_KtimaLayers_for_dgm_Change(ByRef Tbox As TextBox)


        'Land survey
        'Πρωτα ελέγχουμε το layer PST_KAEK
        If KtimaLayers(12).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει στο layer PST_KAEK να υπάρχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Θα πρέπει να μην είναι άδεια όλα τα layers 13 και 20 έως και 27
        If KtimaLayers(13).hasEntities = False And KtimaLayers(20).hasEntities = False And KtimaLayers(21).hasEntities = False And KtimaLayers(22).hasEntities = False And KtimaLayers(23).hasEntities = False And KtimaLayers(24).hasEntities = False And KtimaLayers(25).hasEntities = False And KtimaLayers(26).hasEntities = False And KtimaLayers(27).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει τουλάχιστον σε ένα από τα layer TOPO_PROP, LINE_XM_VST, VST_FINAL, EAS_FINAL, MINE_FINAL, DGM_PROP_FINAL, AREA_D, AREA_A, OBJ να υπάρχει πληροφορία. " & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Αν έχει πληροφορία το Layer13 να έχει και το 24, και αντίστροφα
        If KtimaLayers(13).hasEntities = True And (KtimaLayers(24).hasEntities = False) Then
            Tbox.AppendText("Όταν το layer TOPO_PROP περιέχει πληροφορία, τότε και το layer DGM_PROP_FINAL θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        If KtimaLayers(24).hasEntities = True And (KtimaLayers(13).hasEntities = False) Then
            Tbox.AppendText("Όταν το layer DGM_PROP_FINAL περιέχει πληροφορία, τότε και το layer TOPO_PROP θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Αν έχει πληροφορία είτε το Layer13 είτε το 24, να έχει πληροφορία και το 25 ή 26
        If (KtimaLayers(13).hasEntities = True Or KtimaLayers(24).hasEntities = True) AndAlso (KtimaLayers(25).hasEntities = False And KtimaLayers(26).hasEntities = False) Then
            Tbox.AppendText("Όταν το layer TOPO_PROP ή το layer DGM_PROP_FINAL  περιέχει πληροφορία, τότε ένα τουλάχιστον από τα layer AREA_D ή layer AREA_A θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
        End If
        'Αν Έχουμε κάποια πληροφορια στο Layer13 να έχει και το 1 η το 2
        If (KtimaLayers(13).hasEntities = True) AndAlso (KtimaLayers(1).hasEntities = False And KtimaLayers(2).hasEntities = False) Then
            Tbox.AppendText("Όταν το layer TOPO_PROP περιέχει πληροφορία, τότε ένα τουλάχιστον από τα layer BOUND_IMPL ή layer BOUND_UNIMPL θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
        End If
        'Αν Έχουμε Πληροφορία στο Layer 20 να έχει και το 21
        If KtimaLayers(20).hasEntities = True And (KtimaLayers(21).hasEntities = False) Then
            Tbox.AppendText("Όταν το layer LINE_XM_VST περιέχει πληροφορία, τότε και το layer VST_FINAL θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        If KtimaLayers(21).hasEntities = True And (KtimaLayers(20).hasEntities = False) Then
            Tbox.AppendText("Όταν το layer VST_FINAL περιέχει πληροφορία, τότε και το layer LINE_XM_VST θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If

    End Sub


#End Region

#Region "Phase 1"

    ''' <summary>
    ''' Index 19 must be filled together with 24, and 20 together with 21. Two rules per pair give
    ''' one message naming whichever side is empty.
    ''' </summary>
    Sub Check_KtimaLayers_1_2_12_13_14_19_eos_24_topo_diagram(ByRef Tbox As TextBox)


        'Land survey
        'Πρωτα ελέγχουμε ο Layer 1 είτε να έχει πληροφορια είτε ο Layer 2
        If KtimaLayers(1).hasEntities = False And KtimaLayers(2).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει τουλάχιστον σε ένα από τα layer BOUND_IMPL ή BOUND_UNIMPL να υπάρχει πληροφορία. " & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Μετά ελέγχουμε αν το Layer 12 παρέχει πληροφορία
        If KtimaLayers(12).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει στο layer PST_KAEK να υπάρχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
            'Επιτρέπονται μόνο Closed LWpolylines (Γεωτεμάχια) και Text (Καεκ)
        End If
        'Θα πρέπει να υπάρχει πληροφορία σε ένα τουλάχιστον από τα Layer 13 και 14
        If KtimaLayers(13).hasEntities = False And KtimaLayers(14).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει τουλάχιστον σε ένα από τα layer TOPO_PROP ή TOPO_PROP_NEW να υπάρχει πληροφορία. " & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Θα πρέπει να υπάρχει πληροφορία σε ένα τουλάχιστον από τα Layer 19 έως 24
        If KtimaLayers(19).hasEntities = False And KtimaLayers(20).hasEntities = False And KtimaLayers(21).hasEntities = False And KtimaLayers(22).hasEntities = False And KtimaLayers(23).hasEntities = False And KtimaLayers(24).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει τουλάχιστον σε ένα από τα layer LINE_XM, LINE_XM_VST, VST_FINAL, EAS_FINAL, MINE_FINAL, DGM_PROP_FINAL να υπάρχει πληροφορία. " & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Αν έχει Πληροφορία στο LAyer 19 να υπάρχει πληροφορία και στο Layer 24
        If KtimaLayers(19).hasEntities = True And KtimaLayers(24).hasEntities = False Then
            Tbox.AppendText("Όταν το layer LINE_XM περιέχει πληροφορία, τότε και το layer DGM_PROP_FINAL θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        If KtimaLayers(24).hasEntities = True And KtimaLayers(19).hasEntities = False Then
            Tbox.AppendText("Όταν το layer DGM_PROP_FINAL περιέχει πληροφορία, τότε και το layer LINE_XM θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Αν Έχουμε Πληροφορία στο Layer 20 να έχει και το 21
        If KtimaLayers(20).hasEntities = True And KtimaLayers(21).hasEntities = False Then
            Tbox.AppendText("Όταν το layer LINE_XM_VST περιέχει πληροφορία, τότε και το layer VST_FINAL θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'And vice versa
        If KtimaLayers(21).hasEntities = True And KtimaLayers(20).hasEntities = False Then
            Tbox.AppendText("Όταν το layer VST_FINAL περιέχει πληροφορία, τότε και το layer LINE_XM_VST θα πρέπει να περιέχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If

    End Sub


    ''' <summary>
    ''' Two independent rules: index 13 must have entities, and index 1 or index 2 must have
    ''' entities.
    ''' </summary>
    Sub Check_KtimaLayers_13_1_2_topo_diagram(ByRef Tbox As TextBox)

        'Land survey
        'Ο Layer 13 πρέπει να έχει πληροφορία
        If KtimaLayers(13).hasEntities = False Then
            Tbox.AppendText("Θα πρέπει στο layer TOPO_PROP να υπάρχει πληροφορία." & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
        'Πρέπει να υάρχει πληροφορία σε τουλάχιστον ένα από τα layers1-2
        If (KtimaLayers(1).hasEntities = False And KtimaLayers(2).hasEntities = False) Then
            Tbox.AppendText("Θα πρέπει τουλάχιστον σε ένα από τα layer BOUND_IMPL ή BOUND_UNIMPL να υπάρχει πληροφορία. " & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If

    End Sub


    ''' <summary>
    ''' Reports every empty layer among indexes 1 to 18, then the TOPO_PROP and BOUND rules. A blank
    ''' line is appended after every index, whether or not that index produced a message.
    ''' </summary>
    Sub old_checkKtimalayers_Topo_diagram2(ByRef Tbox As TextBox)

        'Ελέγχουμε αν υπάρχει πληροφορία στα layers 1-18
        'Land survey
        For i = 1 To 18
            If Not KtimaLayers(i).hasEntities Then
                Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " δεν υπάρχει πληροφορία" & Environment.NewLine)
            End If
            Tbox.AppendText("" & Environment.NewLine)
        Next

        Tbox.AppendText("---------------------------------------------" & Environment.NewLine)
        Tbox.AppendText("" & Environment.NewLine)

        If Not KtimaLayers(13).hasEntities Then
            Tbox.AppendText("Θα πρέπει στο layer TOPO_PROP να υπάρχει πληροφορία" & Environment.NewLine)
        End If
        Tbox.AppendText("" & Environment.NewLine)

        If (Not KtimaLayers(1).hasEntities And Not KtimaLayers(2).hasEntities) Then
            Tbox.AppendText("Θα πρέπει τουλάχιστον σε ένα από τα layer BOUND_IMPL ή BOUND_UNIMPL να υπάρχει πληροφορία " & Environment.NewLine)
        End If

        Tbox.AppendText("" & Environment.NewLine)
        Tbox.AppendText("---------------------------------------------" & Environment.NewLine)
        Tbox.AppendText("" & Environment.NewLine)

    End Sub

    ''' <summary>
    ''' Applies the entity-type rules to indexes 1 to 18 in one pass and moves on to the next layer
    ''' after a fault. Unlike check_ktimaLayer_If_Conatains_Valid_Entities, it requires as many
    ''' texts as polylines on the text-paired layers, and it does no geometry test.
    ''' </summary>
    Sub old_check_ktimaLayers_If_They_Have_Valid_Entities_Topo_diagram(ByRef Tbox As TextBox)


        For i = 1 To 18


            If KtimaLayers(i).hasEntities Then

                'The layer can contain either LWpolyline or CLosedLWPolyline or Text
                If KtimaLayers(i).poly_or_closedPoly = True Then
                    'It always contain LWPolyline
                    If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                    End If

                    Continue For
                End If
                'The layer can contain either closed LWpolyline or CLosedLWPolyline or Text
                If KtimaLayers(i).closedPoly = True Then
                    'It always contain LWPolyline
                    If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                    Else
                        'At least one LWpolyline is not CLosed
                        For Each LWpoly As LwPolyline In KtimaLayers(i).dxfLWPolylines
                            If LWpoly.IsClosed = False Then
                                Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " επιτρέπονται μόνο Closed LWPolyline" & Environment.NewLine)
                                Exit For
                            End If
                        Next

                    End If
                    Continue For
                End If

                'The layer can contain either closed LWpolyline or CLosedLWPolyline or Text
                If KtimaLayers(i).closedPoly = True Then
                    'It always contain LWPolyline
                    If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0 Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                    End If

                    Continue For
                End If

                'The layer eiter cantain (LWpolyline and text in pairs) or (CLosedLWPolyline and Texts in pairs), either only has closed LWPolylines (for overlaping entities)
                If KtimaLayers(i).poly_and_text = True Then
                    'It always contain LWPolyline
                    If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                        Continue For
                    End If
                    ' Only the counts are compared; which text belongs to which polyline is not
                    ' checked.
                    If KtimaLayers(i).dxfLWPolylines.Count <> KtimaLayers(i).dxfTexts.Count Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " Υπάρχει διαφορά στο πλήθος των Text και στο πλήθος των LWPolyline" & Environment.NewLine)
                        Continue For
                    End If
                End If

                'The layer eiter cantain (LWpolyline and text in pairs) or (CLosedLWPolyline and Texts in pairs), either only has closed LWPolylines (for overlaping entities)
                If KtimaLayers(i).closedPoly_and_text = True Then
                    'It always contain LWPolyline
                    If KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0 Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                        Continue For
                    Else
                        'At least one LWpolyline is not CLosed
                        For Each LWpoly As LwPolyline In KtimaLayers(i).dxfLWPolylines
                            If LWpoly.IsClosed = False Then
                                Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " επιτρέπονται μόνο Closed LWPolyline" & Environment.NewLine)
                                Exit For
                            End If
                        Next
                    End If
                    If KtimaLayers(i).dxfLWPolylines.Count <> KtimaLayers(i).dxfTexts.Count Then
                        Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " Υπάρχει διαφορά στο πλήθος των Text και στο πλήθος των LWPolyline" & Environment.NewLine)
                        Continue For
                    End If
                End If


                'The layer can only contain text, or else it can only contain points
                If KtimaLayers(i).text = True AndAlso (KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfLWPolylines.Count > 0 Or KtimaLayers(i).dxfPoints.Count > 0) Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                ElseIf KtimaLayers(i).point = True AndAlso (KtimaLayers(i).dxfOtherEntity.Count > 0 Or KtimaLayers(i).dxfLWPolylines.Count > 0 Or KtimaLayers(i).dxfTexts.Count > 0) Then
                    Tbox.AppendText("Στο layer " & KtimaLayers(i).name & " υπάρχουν οντότητες μη επιτρεπτές" & Environment.NewLine)
                End If

            End If
        Next

        Tbox.AppendText("" & Environment.NewLine)
        Tbox.AppendText("---------------------------------------------" & Environment.NewLine)
        Tbox.AppendText("" & Environment.NewLine)

    End Sub


    Sub old_Check_KtimaLayer_For_Entities(LayerNumber As Integer, ByRef Tbox As TextBox)
        If KtimaLayers(LayerNumber).hasEntities Then
            Tbox.AppendText("Στο layer " & KtimaLayers(LayerNumber).name & " υπάρχει πληροφορία" & Environment.NewLine)
            Tbox.AppendText("" & Environment.NewLine)
        End If
    End Sub


    ''' <summary>
    ''' Clears TboxInfo first. Case True matches a TOPO_PROP layer that exists.
    ''' </summary>
    Sub old_checkKtimalayers_Topo_diagram_old(TboxInfo As TextBox)

        TboxInfo.Text = ""
        TboxInfo.AppendText("-ΤΙΤΛΟΣ ΔΙΑΓΡΑΜΜΑΤΟΣ: " & DxfDoc.Name & Environment.NewLine)
        TboxInfo.AppendText("- ΤΥΠΟΣ ΔΙΑΓΡΑΜΜΑΤΟΣ ΓΙΑ ΥΠΟΒΟΛΗ: Τοπογραφικό διάγραμμα" & Environment.NewLine)
        TboxInfo.AppendText("" & Environment.NewLine)
        TboxInfo.AppendText("" & Environment.NewLine)

        TboxInfo.AppendText("-LAYER TOPO_PROP" & Environment.NewLine)
        Select Case KtimaLayers(13).layerExistsInDxf
            Case False
                TboxInfo.AppendText("- Δεν βρέθηκε το layer TOPO_PROP στο αρχείο DXF" & Environment.NewLine)
                TboxInfo.AppendText("- Η ύπαρξη του layer TOPO_PROP στο αρχείο DXF είναι υποχρεωτική" & Environment.NewLine)

            Case True
                If Not KtimaLayers(13).hasEntities Then
                    TboxInfo.AppendText("- Το layer TOPO_PROP δεν περιέχει πληροφορία" & Environment.NewLine)

                End If

        End Select

    End Sub


    Sub old_ckeck_KTimaLayer_For_Valid_Entities(numberOfKtimaLayer As Integer, ByRef Tbox As TextBox)

        Dim Layer As New ktimaLayer()
        Layer = KtimaLayers(numberOfKtimaLayer)
        Tbox.AppendText("-LAYER " & Layer.name & Environment.NewLine)
        If Not Layer.hasEntities Then
            Tbox.AppendText("Στο layer " & Layer.name & " δεν υπάρχει πληροφορία" & Environment.NewLine)
        End If
        Tbox.AppendText("" & Environment.NewLine)


    End Sub

    ''' <summary>
    ''' Checks only whether layers exist in the drawing, not what they contain, so
    ''' Find_Which_KtimaLayer_Exist_In_Dxf must run first.
    ''' </summary>
    Sub old_checkKtimalayers_Topo_diagram(TboxInfo As TextBox)

        TboxInfo.AppendText("-ΤΙΤΛΟΣ ΔΙΑΓΡΑΜΜΑΤΟΣ: " & DxfDoc.Name & Environment.NewLine)
        TboxInfo.AppendText("- ΤΥΠΟΣ ΔΙΑΓΡΑΜΜΑΤΟΣ ΓΙΑ ΥΠΟΒΟΛΗ: Τοπογραφικό διάγραμμα" & Environment.NewLine)
        TboxInfo.AppendText("" & Environment.NewLine)

        'Land survey
        'Check Layers of TB5 and TB6 existense
        'TB5
        If Not KtimaLayers(13).layerExistsInDxf Then
            TboxInfo.AppendText("- Δεν βρέθηκε το layer TOPO_PROP στο αρχείο DXF" & Environment.NewLine)
            TboxInfo.AppendText("- Η ύπαρξη του layer TOPO_PROP στο αρχείο DXF είναι υποχρεωτική" & Environment.NewLine)
        End If

        'TB6
        If Not KtimaLayers(1).layerExistsInDxf And Not KtimaLayers(2).layerExistsInDxf Then
            TboxInfo.AppendText("- Δεν βρέθηκε το layer BOUND_IMPL στο αρχείο DXF" & Environment.NewLine)
            TboxInfo.AppendText("- Δεν βρέθηκε το layer BOUND_UNIMPL στο αρχείο DXF" & Environment.NewLine)
            TboxInfo.AppendText("- Η ύπαρξη τουλάχιστον ενός εκ των Layer BOUND_IMPL ή BOUND_UNIMPL στο αρχείο DXF είναι υποχρεωτική" & Environment.NewLine)
        End If

    End Sub


    ''' <summary>
    ''' Each layer is examined only if it exists in the drawing; a missing layer gets no message
    ''' here.
    ''' </summary>
    Sub old_Check_KtimaLayers_IF_They_Have_Valid_Entities(TboxInfo As TextBox)

        'Land survey
        'Check Entities of Layer TB5
        If KtimaLayers(13).layerExistsInDxf Then
            If Not KtimaLayers(13).hasEntities Then
                TboxInfo.AppendText("- Το layer TOPO_PROP δεν περιέχει πληροφορία" & Environment.NewLine)
            Else

                'An uparxei pliroforia elegxoume an einai apodekti
                TboxInfo.AppendText("- Το layer TOPO_PROP περιέχει πληροφορία" & Environment.NewLine)
                If KtimaLayers(13).dxfOtherEntity.Count > 0 Or KtimaLayers(13).dxfPoints.Count > 0 Or KtimaLayers(13).dxfTexts.Count > 0 Then
                    TboxInfo.AppendText("- Το layer TOPO_PROP μπορεί να περιέχει μόνο  Closed LWPolyline" & Environment.NewLine)
                End If
                For Each LWPoly As LwPolyline In KtimaLayers(13).dxfLWPolylines
                    If Not LWPoly.IsClosed Then
                        TboxInfo.AppendText("- Η LWPolyline στο Layer TOPO_PROP δεν είναι closed" & Environment.NewLine)
                        Exit For
                    End If
                Next

            End If
        End If

        'Check Entities of Layer TB6
        If KtimaLayers(1).layerExistsInDxf Then
            If Not KtimaLayers(1).hasEntities Then
                TboxInfo.AppendText("- Το layer BOUND_IMPL δεν περιέχει πληροφορία" & Environment.NewLine)
            Else
                TboxInfo.AppendText("- Το layer BOUND_IMPL περιέχει πληροφορία" & Environment.NewLine)
                If KtimaLayers(1).dxfOtherEntity.Count > 0 Or KtimaLayers(1).dxfPoints.Count > 0 Or KtimaLayers(1).dxfTexts.Count > 0 Then
                    TboxInfo.AppendText("- Το layer BOUND_IMPL μπορεί να περιέχει μόνο  Closed LWPolyline / LWPolyline" & Environment.NewLine)
                End If
            End If
        End If

        'Check Entities of Layer TB6
        If KtimaLayers(2).layerExistsInDxf Then
            If Not KtimaLayers(2).hasEntities Then
                TboxInfo.AppendText("- Το layer BOUND_UNIMPL δεν περιέχει πληροφορία" & Environment.NewLine)
            Else
                TboxInfo.AppendText("- Το layer BOUND_UNIMPL περιέχει πληροφορία" & Environment.NewLine)
                If KtimaLayers(2).dxfOtherEntity.Count > 0 Or KtimaLayers(2).dxfPoints.Count > 0 Or KtimaLayers(2).dxfTexts.Count > 0 Then
                    TboxInfo.AppendText("- Το layer BOUND_UNIMPL μπορεί να περιέχει μόνο  Closed LWPolyline / LWPolyline" & Environment.NewLine)
                End If
            End If
        End If


        'Check Entities of Layer TB 75
        If KtimaLayers(12).layerExistsInDxf Then
            If Not KtimaLayers(12).hasEntities Then
                TboxInfo.AppendText("- Το layer PST_KAEK δεν περιέχει πληροφορία" & Environment.NewLine)
            Else
                TboxInfo.AppendText("- Το layer PST_KAEK περιέχει πληροφορία" & Environment.NewLine)

                If KtimaLayers(12).dxfOtherEntity.Count > 0 Or KtimaLayers(12).dxfPoints.Count > 0 Then
                    TboxInfo.AppendText("- Το layer PST_KAEK μπορεί να περιέχει μόνο  Closed LWPolyline / Text" & Environment.NewLine)
                End If

                For Each LWPoly As LwPolyline In KtimaLayers(12).dxfLWPolylines
                    If Not LWPoly.IsClosed Then
                        TboxInfo.AppendText("- Η LWPolyline στο Layer PST_KAEK δεν είναι closed" & Environment.NewLine)
                        Exit For
                    End If
                Next

                ' Each closed polyline needs one text, compared by count only.
                If KtimaLayers(12).dxfLWPolylines.Count <> KtimaLayers(12).dxfTexts.Count Then
                    TboxInfo.AppendText("-Υπάρχει αναντιστοιχία στο πλήθος των LWPolyline (όριο γεωτεμαχίων ) με το πλήθος των text (ΚΑΕΚ γεωτεμαχίων)" & Environment.NewLine)
                End If

            End If
        End If

    End Sub


#End Region


End Class
