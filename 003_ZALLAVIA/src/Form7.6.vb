' Builds, from the lock-area step table and the plan-entry path tables held in C1, the lists of
' switches and of passive targets that each lock area and each plan entry touches.
' P23_WeichenVerwalten gives each switch tile on those steps and paths a route status and a global
' switch status, and merges each plan entry's path switches into one conflict list. It then counts
' uses per switch and prunes rarely used switches, checking the other side's lists through P23A
' and P23B. P24_PassivZieleVerwalten applies a direction test to symbol-12 tiles to collect
' passive targets and counts their uses. Both walks share the same terminators: 128 closes one
' area's steps and 255 closes a table. Slot indices are reset here and left to the P32xx helper
' calls between stores.
Partial Public Class Form7
    Inherits System.Windows.Forms.Form

    'Declarations Form7

    Private Sub P23_WeichenVerwalten()

        Dim Wei As Int16
        Dim KzWeicheBenutzt As Boolean
        ' Zeile is not set before the first outer loop test, so that test starts by reading step
        ' row 1.
        Dim Zeile As Int16
        Dim i As Byte = 0
        Dim k As Byte
        Dim m As Byte
        Dim n As Byte
        Dim Gleis_X As Byte
        Dim Gleis_Y As Byte
        Dim Gleis_Symbol As Byte
        Dim Gleis_Ausrichtung As Byte
        Dim Gleis_Richtung As Char
        Dim Gleis_Verzweigung As Char
        Dim Weichen_Index_Id As Int16
        Dim Weichen_Status As Char

        'Weichen pro Sperrbereich merken
        'letztes Element erreicht ?
        Do Until (i > C1.TELLAVEL_WeiStra_Ind - 1 OrElse C1.TELLAVEL_WeiStep_X(Zeile + 1) = 255)

            'unbenutzten Sperrbereich ueberspringen
            If C1.TELLAVEL_WeiStra_Start(i) <> 255 Then

                ' Each used area's steps run from its first step row until a row whose X is 128 or
                ' 255. The outer test then reads the row after that terminator, so with steps in
                ' rows 4 to 6, 128 in row 7 and 255 in row 8, scanning stops after this area.
                Zeile = C1.TELLAVEL_WeiStra_ErstStep(i)
                ' Reset so each area's switch list fills from slot 0 again.
                TELLAVEL_WeiStra_Weichen_Ind = 0

                Do Until (C1.TELLAVEL_WeiStep_X(Zeile) = 128 Or C1.TELLAVEL_WeiStep_X(Zeile) = 255)

                    'Symbol ermitteln
                    If C1.TELLAVEL_WeiStep_V(Zeile) <> "X" Then
                        ' Rows marked X are skipped without using a slot. Other rows take symbol,
                        ' alignment and switch id from the layout grid at the step's coordinates.
                        Gleis_X = C1.TELLAVEL_WeiStep_X(Zeile)
                        Gleis_Y = C1.TELLAVEL_WeiStep_Y(Zeile)
                        Gleis_Symbol = C1.GlAnl_GleisSymbol(Gleis_X, Gleis_Y)
                        Gleis_Ausrichtung = C1.GlAnl_Ausrichtung(Gleis_X, Gleis_Y)
                        Gleis_Richtung = C1.TELLAVEL_WeiStep_R(Zeile)
                        Gleis_Verzweigung = C1.TELLAVEL_WeiStep_W(Zeile)
                        Weichen_Index_Id = C1.GlAnl_LfdWeicheId(Gleis_X, Gleis_Y)

                        If C1.TELLAVEL_WeiStep_V(Zeile) = "A" Or C1.TELLAVEL_WeiStep_V(Zeile) = "V" Then

                            ' A step marked A or V gives route status R and sets the global status
                            ' to A, whatever it was before.
                            Weichen_Status = "R"

                            'Index auf Weichenstammsatz einstellen
                            Call P3210_Index_Wei_IndEinstellen(Weichen_Index_Id)

                            C1.Wei_Status(Weichen_Index_Id) = "A"

                        Else
                            ' Tile symbols 8 and 9 are treated like an A/V step here; the plan
                            ' path pass below also includes symbol 11.
                            If Gleis_Symbol = 8 Or Gleis_Symbol = 9 Then

                                Weichen_Status = "R"

                                'Index auf Weichenstammsatz einstellen
                                Call P3210_Index_Wei_IndEinstellen(Weichen_Index_Id)

                                C1.Wei_Status(Weichen_Index_Id) = "A"

                            Else

                                ' Otherwise route status N. The global status becomes P only if no
                                ' earlier step set A, so A is never downgraded to P by this code.
                                Weichen_Status = "N"
                                'Index auf Weichenstammsatz einstellen
                                Call P3210_Index_Wei_IndEinstellen(Weichen_Index_Id)

                                If C1.Wei_Status(Weichen_Index_Id) <> "A" Then
                                    C1.Wei_Status(Weichen_Index_Id) = "P"
                                End If

                            End If

                        End If

                        ' The six arrays share one slot index per area, so a slot's id, status,
                        ' direction, branch, symbol and alignment belong to the same step.
                        TELLAVEL_WeiStra_Weichen(i, TELLAVEL_WeiStra_Weichen_Ind) = Weichen_Index_Id
                        TELLAVEL_WeiStra_WeiStat(i, TELLAVEL_WeiStra_Weichen_Ind) = Weichen_Status
                        TELLAVEL_WeiStra_WeiRich(i, TELLAVEL_WeiStra_Weichen_Ind) = Gleis_Richtung
                        TELLAVEL_WeiStra_WeiVerz(i, TELLAVEL_WeiStra_Weichen_Ind) = Gleis_Verzweigung
                        TELLAVEL_WeiStra_WeiSymb(i, TELLAVEL_WeiStra_Weichen_Ind) = Gleis_Symbol
                        TELLAVEL_WeiStra_WeiAusr(i, TELLAVEL_WeiStra_Weichen_Ind) = Gleis_Ausrichtung

                        Call P3221_TELLAVELWeiStraWeichenInd_Einstellen()

                        Call P3223_TELLAVEL_Weichen_AnzVerwendEinstellen(Weichen_Index_Id)

                    End If

                    ' X rows also advance Zeile here, so they consume a row but no slot.
                    Zeile += 1

                Loop

            End If

            ' i moves on for unused areas (start 255) too, keeping i equal to the area index used
            ' in all per-area arrays.
            i += 1

        Loop

        'Weichen im Pfad merken

        'X=255 steht am Ende des Fahrweges, dann abbrechen

        For k = 0 To C1.DiPla_Index

            ' The plan-side slot indices restart for each plan entry, so each entry's lists fill
            ' from slot 0.
            C1.DiPla_IndWeichen = 0
            C1.DiPla_IndWeichWeg1 = 0
            C1.DiPla_IndWeichWeg2 = 0

            C1.DiPla_IndWeichen = 0
            C1.DiPla_IndWeichWeg1 = 0
            C1.DiPla_IndWeichWeg2 = 0

            ' A target track of 255 ends the whole scan; later plan entries are not visited.
            If C1.DiPla_ZielGleise(k) = 255 Then
                Exit For
            End If


            ' Path rows are read up to DimWeg - 1, stopping early at the X = 255 marker. Skipped X
            ' rows still advance n.
            For n = 0 To C1.DiPla_DimWeg - 1

                If C1.DiPla_Weg_X(k, n) = 255 Then
                    Exit For
                End If

                If C1.DiPla_Weg_V(k, n) = "X" Then
                    Continue For
                End If

                Gleis_X = C1.DiPla_Weg_X(k, n)
                Gleis_Y = C1.DiPla_Weg_Y(k, n)
                Gleis_Symbol = C1.GlAnl_GleisSymbol(Gleis_X, Gleis_Y)
                Gleis_Ausrichtung = C1.GlAnl_Ausrichtung(Gleis_X, Gleis_Y)
                Gleis_Richtung = C1.DiPla_Weg_R(k, n)
                Gleis_Verzweigung = C1.DiPla_Weg_W(k, n)
                Weichen_Index_Id = C1.GlAnl_LfdWeicheId(Gleis_X, Gleis_Y)

                ' Same classification as for lock areas, except symbol 11 also gives R and A. For
                ' example, an unmarked row on a symbol-11 tile yields R here but N in a lock area.
                If C1.DiPla_Weg_V(k, n) = "A" Or
                    C1.DiPla_Weg_V(k, n) = "V" Then

                    Weichen_Status = "R"

                    'Index auf Weichenstammsatz einstellen
                    Call P3210_Index_Wei_IndEinstellen(Weichen_Index_Id)

                    C1.Wei_Status(Weichen_Index_Id) = "A"

                ElseIf Gleis_Symbol = 8 Or
                    Gleis_Symbol = 9 Or
                    Gleis_Symbol = 11 Then

                    'Einfahrt-Hauptsignal befindet sich vor einer Kreuzung
                    'die Kreuzung befindet sich deshalb im Fahrweg

                    Weichen_Status = "R"

                    'Index auf Weichenstammsatz einstellen
                    Call P3210_Index_Wei_IndEinstellen(Weichen_Index_Id)

                    C1.Wei_Status(Weichen_Index_Id) = "A"

                Else

                    Weichen_Status = "N"

                    'Index auf Weichenstammsatz einstellen
                    Call P3210_Index_Wei_IndEinstellen(Weichen_Index_Id)

                    If C1.Wei_Status(Weichen_Index_Id) <> "A" Then
                        C1.Wei_Status(Weichen_Index_Id) = "P"
                    End If

                End If

                'Konfliktweichen merken

                C1.DiPla_KonfliktWeichWeg1(k, C1.DiPla_IndWeichWeg1) = Weichen_Index_Id
                ' Together with the id written just above, these fill one Weg1 slot per switch at
                ' DiPla_IndWeichWeg1, before P3208 is called.
                C1.DiPla_KonfliktWeiStatWeg1(k, C1.DiPla_IndWeichWeg1) = Weichen_Status
                C1.DiPla_KonfliktWeiRichWeg1(k, C1.DiPla_IndWeichWeg1) = Gleis_Richtung
                C1.DiPla_KonfliktWeiVerzWeg1(k, C1.DiPla_IndWeichWeg1) = Gleis_Verzweigung
                C1.DiPla_KonfliktWeiSymbWeg1(k, C1.DiPla_IndWeichWeg1) = Gleis_Symbol
                C1.DiPla_KonfliktWeiAusrWeg1(k, C1.DiPla_IndWeichWeg1) = Gleis_Ausrichtung

                Call P3208_DiPla_NaechstenIndWeichWeg1Einstellen()

            Next


        Next

        'Konfliktweichen zusammenfuehren

        k = 0
        ' The body runs before the test, so entry 0 is merged even when DiPla_Index is 0. The test
        ' stops before entry DiPla_Index itself, which the collection loop did visit; with
        ' DiPla_Index 3, entries 0, 1 and 2 are merged.
        Do

            'Kein Durchfahrtsglgleis
            C1.DiPla_IndWeichen = 0

            'Konfliktweichen im Fahrweg sammeln
            For m = 0 To C1.DiPla_DimWeichWeg1
                ' Each non-zero Weg1 switch moves into the combined KonfliktWeichen arrays and its
                ' Weg1 id is cleared to 0, so a merged switch sits in only one of the two lists.
                If C1.DiPla_KonfliktWeichWeg1(k, m) <> 0 Then
                    C1.DiPla_KonfliktWeichen(k, C1.DiPla_IndWeichen) = C1.DiPla_KonfliktWeichWeg1(k, m)
                    C1.DiPla_KonfliktWeiStat(k, C1.DiPla_IndWeichen) = C1.DiPla_KonfliktWeiStatWeg1(k, m)
                    C1.DiPla_KonfliktWeiRich(k, C1.DiPla_IndWeichen) = C1.DiPla_KonfliktWeiRichWeg1(k, m)
                    C1.DiPla_KonfliktWeiVerz(k, C1.DiPla_IndWeichen) = C1.DiPla_KonfliktWeiVerzWeg1(k, m)
                    C1.DiPla_KonfliktWeiSymb(k, C1.DiPla_IndWeichen) = C1.DiPla_KonfliktWeiSymbWeg1(k, m)
                    C1.DiPla_KonfliktWeiAusr(k, C1.DiPla_IndWeichen) = C1.DiPla_KonfliktWeiAusrWeg1(k, m)

                    Call P3207_DiPla_NaechstenIndWeichenEinstellen()

                    C1.DiPla_KonfliktWeichWeg1(k, m) = 0

                End If
            Next

            For m = 0 To C1.DiPla_DimWeichen
                If C1.DiPla_KonfliktWeichen(k, m) <> 0 Then

                    Call P3210_Index_Wei_IndEinstellen(C1.DiPla_KonfliktWeichen(k, m))

                    ' Every switch held by this entry adds one to Wei_AnzProWeiche at the index
                    ' P3210 leaves in Wei_Ind. A switch on the paths of two entries reaches a
                    ' count of 2, which protects it from pruning below.
                    C1.Wei_AnzProWeiche(C1.Wei_Ind) += 1

                End If
            Next

            k += 1

        Loop While k < C1.DiPla_Index

        'unbenutzte Weichen
        'Weichenhebel nur einmal

        'Wenn keine Weiche im Weg oder Hebel benutzt wird, kann abgebrochen werden
        If C1.DiPla_DimWeichen <> 0 Then

            ' Pruning runs before the lock-area lists are pruned, so P23A sees those lists
            ' complete. A plan switch is dropped when no lock area lists it and its count is below
            ' 2. The same test repeats for the combined, Weg1 and Weg2 lists.
            For k = 0 To C1.DiPla_Index

                For m = 0 To C1.DiPla_DimWeichen

                    ' Empty slots hold 0 and are skipped here.
                    Wei = C1.DiPla_KonfliktWeichen(k, m)

                    If Wei <> 0 Then

                        Call P23A_PruefenObWeicheInGBSbenutzt(Wei, KzWeicheBenutzt)

                        If KzWeicheBenutzt = False Then

                            If C1.Wei_AnzProWeiche(Wei) < 2 Then

                                ' With status P the count is forced to 0, so the removed switch
                                ' stays at 0. With status A and count 1, the switch is removed and
                                ' its count drops to 0.
                                If C1.Wei_Status(C1.DiPla_KonfliktWeichen(k, m)) = "P" Then
                                    C1.Wei_AnzProWeiche(C1.DiPla_KonfliktWeichen(k, m)) = 0
                                End If

                                If C1.Wei_AnzProWeiche(C1.DiPla_KonfliktWeichen(k, m)) < 2 Then

                                    Wei = C1.DiPla_KonfliktWeichen(k, m)
                                    ' Removal clears the slot to 0 rather than shifting later
                                    ' slots. The lists can therefore have gaps, and the readers in
                                    ' this code skip 0 entries.
                                    C1.DiPla_KonfliktWeichen(k, m) = 0

                                    ' Keeps the count from going below 0.
                                    If C1.Wei_AnzProWeiche(Wei) > 0 Then

                                        C1.Wei_AnzProWeiche(Wei) -= 1

                                    End If

                                End If

                            End If

                        End If

                    End If

                Next

                'Weichen im Fahrweg
                For m = 0 To C1.DiPla_DimWeichWeg1

                    ' For entries merged above these slots already hold 0, and P23A returns False
                    ' for 0 without searching.
                    Wei = C1.DiPla_KonfliktWeichWeg1(k, m)

                    Call P23A_PruefenObWeicheInGBSbenutzt(Wei, KzWeicheBenutzt)

                    If KzWeicheBenutzt = False Then

                        If C1.Wei_AnzProWeiche(Wei) < 2 Then

                            If C1.Wei_Status(C1.DiPla_KonfliktWeichWeg1(k, m)) = "P" Then
                                C1.Wei_AnzProWeiche(C1.DiPla_KonfliktWeichWeg1(k, m)) = 0
                            End If

                            If C1.Wei_AnzProWeiche(C1.DiPla_KonfliktWeichWeg1(k, m)) < 2 Then

                                Wei = C1.DiPla_KonfliktWeichWeg1(k, m)
                                C1.DiPla_KonfliktWeichWeg1(k, m) = 0

                                If C1.Wei_AnzProWeiche(Wei) > 0 Then

                                    C1.Wei_AnzProWeiche(Wei) -= 1

                                End If

                            End If

                        End If

                    End If

                Next

                ' Weg2 slots are read and pruned the same way; their contents come from outside
                ' this routine.
                For m = 0 To C1.DiPla_DimWeichWeg2

                    Wei = C1.DiPla_KonfliktWeichWeg2(k, m)

                    Call P23A_PruefenObWeicheInGBSbenutzt(Wei, KzWeicheBenutzt)

                    If KzWeicheBenutzt = False Then


                        If C1.Wei_AnzProWeiche(Wei) < 2 Then

                            If C1.Wei_Status(C1.DiPla_KonfliktWeichWeg2(k, m)) = "P" Then
                                C1.Wei_AnzProWeiche(C1.DiPla_KonfliktWeichWeg2(k, m)) = 0
                            End If

                            If C1.Wei_AnzProWeiche(C1.DiPla_KonfliktWeichWeg2(k, m)) < 2 Then

                                Wei = C1.DiPla_KonfliktWeichWeg2(k, m)
                                C1.DiPla_KonfliktWeichWeg2(k, m) = 0

                                If C1.Wei_AnzProWeiche(Wei) > 0 Then

                                    C1.Wei_AnzProWeiche(Wei) -= 1

                                End If

                            End If

                        End If

                    End If

                Next

            Next

            'Weichen bei Strassen uebernehmen, die im Dienstplan nicht vorkommen
            For i = 0 To TELLAVEL_AnzWeiStra
                ' Runs after plan pruning, so P23B checks against the reduced plan lists. A
                ' lock-area switch whose TELLAVEL_Weichen_AnzVerwend is below 2 and that no plan
                ' entry still holds is cleared to 0.
                For m = 0 To TELLAVEL_WeiStra_Weichen_Dim
                    If TELLAVEL_WeiStra_Weichen(i, m) <> 0 Then
                        Weichen_Index_Id = TELLAVEL_WeiStra_Weichen(i, m)
                        If TELLAVEL_Weichen_AnzVerwend(Weichen_Index_Id) < 2 Then
                            Call P23B_PruefenObWeicheInDienstplanBenutzt(Weichen_Index_Id, KzWeicheBenutzt)
                            If KzWeicheBenutzt = False Then
                                TELLAVEL_WeiStra_Weichen(i, m) = 0
                            End If
                        End If
                    End If

                Next
            Next

        End If

    End Sub

    ''' <summary>
    ''' Sets KzWeicheBenutzt to True at the first slot holding w, over areas 0 to
    ''' TELLAVEL_AnzWeiStra and slots 0 to TELLAVEL_WeiStra_Weichen_Dim. An id of 0 returns False at
    ''' once, so empty slots never count as use.
    ''' </summary>
    Private Sub P23A_PruefenObWeicheInGBSbenutzt(ByVal w As Int16, ByRef KzWeicheBenutzt As Boolean)

        Dim j As Int16, k As Byte

        KzWeicheBenutzt = False

        If w = 0 Then
            Exit Sub
        End If

        For j = 0 To TELLAVEL_AnzWeiStra
            For k = 0 To TELLAVEL_WeiStra_Weichen_Dim
                If TELLAVEL_WeiStra_Weichen(j, k) = w Then
                    KzWeicheBenutzt = True
                    Exit Sub
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Reports whether any plan entry from 0 to DiPla_Index still holds w in its combined, Weg1 or
    ''' Weg2 list, stopping at the first hit. Unlike P23A it does not exclude 0; its caller passes
    ''' only non-zero ids.
    ''' </summary>
    Private Sub P23B_PruefenObWeicheInDienstplanBenutzt(ByVal w As Int16, ByRef KzWeicheBenutzt As Boolean)

        Dim i As Byte, j As Byte

        KzWeicheBenutzt = False

        For i = 0 To C1.DiPla_Index
            For j = 0 To C1.DiPla_DimWeichen
                If C1.DiPla_KonfliktWeichen(i, j) = w Then
                    KzWeicheBenutzt = True
                    Exit Sub
                End If
            Next
            For j = 0 To C1.DiPla_DimWeichWeg1
                If C1.DiPla_KonfliktWeichWeg1(i, j) = w Then
                    KzWeicheBenutzt = True
                    Exit Sub
                End If
            Next
            For j = 0 To C1.DiPla_DimWeichWeg2
                If C1.DiPla_KonfliktWeichWeg2(i, j) = w Then
                    KzWeicheBenutzt = True
                    Exit Sub
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Collects passive targets: symbol-12 tiles that are a target or have a start value, reached
    ''' on a lock area's steps or a plan entry's path. A tile qualifies only when its signal faces
    ''' against the reference direction taken from the start track. Results are stored per area and
    ''' per entry, then counted per target.
    ''' </summary>
    Private Sub P24_PassivZieleVerwalten()

        Dim Index As Int16
        Dim Zeile As Int16
        Dim Pas_Gleis_Index As Byte
        Dim Pas_Ziel_Gleis As Byte
        Dim Ziel_Gleis_X As Byte
        Dim Ziel_Gleis_Y As Byte
        Dim Zielsignal_Ausrichtung As Char
        Dim i As Byte, k As Byte, n As Byte

        'Passivziele pro Strasse merken

        'logische Dimensionen setzen
        For Index = 0 To 255
            ' Column 0 of each of the 256 area rows gets the 255 end marker, so an area with no
            ' passive target reads as empty. Other columns keep their contents.
            TELLAVEL_WeiStra_PassZie(Index, 0) = 255
        Next

        ' Zeile again starts at 0, so the first outer test reads step row 1; the walk uses the
        ' same terminators as the switch pass.
        i = 0

        'letztes Element gefunden ?
        Do Until (i > C1.TELLAVEL_WeiStra_Ind - 1 OrElse C1.TELLAVEL_WeiStep_X(Zeile + 1) = 255)

            'unbenutzten Sperrbereich ueberspringen
            If C1.TELLAVEL_WeiStra_Start(i) <> 255 Then

                Zeile = C1.TELLAVEL_WeiStra_ErstStep(i)
                TELLAVEL_WeiStra_PassZie_Ind = 0

                Do Until (C1.TELLAVEL_WeiStep_X(Zeile) = 128 Or
                            C1.TELLAVEL_WeiStep_X(Zeile) = 255)

                    ' Every step row is tested here, including rows marked X, unlike the switch
                    ' walk.
                    Ziel_Gleis_X = C1.TELLAVEL_WeiStep_X(Zeile)
                    Ziel_Gleis_Y = C1.TELLAVEL_WeiStep_Y(Zeile)

                    'Gleis ist Ziel nach Passivzielkriterium ?
                    If C1.GlAnl_GleisSymbol(Ziel_Gleis_X, Ziel_Gleis_Y) = 12 _
                            And (C1.GlAnl_Ziel(Ziel_Gleis_X, Ziel_Gleis_Y) Or
                                C1.GlAnl_Start(Ziel_Gleis_X, Ziel_Gleis_Y) <> 0) Then

                        ' The reference direction is the signal direction of the area's start
                        ' track. If that track's tile symbol is 3 it is flipped: W becomes O and
                        ' any other value becomes W.
                        Pas_Gleis_Index = C1.TELLAVEL_WeiStra_Start(i)
                        Zielsignal_Ausrichtung = C1.StaZi_SignalRicht(Pas_Gleis_Index)

                        'Ausrichtung der Bahnhofsausfahrt checken
                        If C1.GlAnl_GleisSymbol(C1.StaZi_Gleis_X(Pas_Gleis_Index), C1.StaZi_Gleis_Y(Pas_Gleis_Index)) = 3 Then
                            If Zielsignal_Ausrichtung = "W" Then
                                Zielsignal_Ausrichtung = "O"
                            Else
                                Zielsignal_Ausrichtung = "W"
                            End If
                        End If

                        ' The tile is kept only when its own start/target entry's signal differs
                        ' from the reference. For example, start signal O on a symbol-3 tile
                        ' becomes W, so a target signalling O is recorded and one signalling W is
                        ' not.
                        If Zielsignal_Ausrichtung <> C1.StaZi_SignalRicht(C1.GlAnl_StartZiel(Ziel_Gleis_X, Ziel_Gleis_Y)) Then

                            'Mit Passivziel einer Strasse gefunden
                            Pas_Ziel_Gleis = C1.GlAnl_StartZiel(Ziel_Gleis_X, Ziel_Gleis_Y)
                            ' Stored at the per-area slot reset to 0 above, followed by P3224
                            ' after each store.
                            TELLAVEL_WeiStra_PassZie(i, TELLAVEL_WeiStra_PassZie_Ind) = Pas_Ziel_Gleis
                            Call P3224_TELLAVELWeiStraPassZieInd_Einstellen()

                        End If

                    End If

                    Zeile += 1

                Loop

            End If

            i += 1

        Loop

        'Passivziele im Weg Konfliktpassivziele
        'zum FahrwegStartGleis gehoeren
        'X=255 steht am Ende des Fahrweges, dann abbrechen

        'logische Dimensionen setzen
        For Index = 0 To 100
            ' Only rows 0 to 100 of the plan table get the 255 marker in column 0.
            C1.DiPla_KonfliktPassZie(Index, 0) = 255
        Next

        For i = 0 To C1.DiPla_Index

            ' The passive-target slot restarts for each plan entry.
            C1.DiPla_IndPassZie = 0
            C1.DiPla_IndPassZie = 0

            ' Unlike the switch pass over paths, this loop reads up to DimWeg inclusive.
            For k = 0 To C1.DiPla_DimWeg

                If C1.DiPla_Weg_X(i, k) = 255 Then
                    Exit For
                End If

                If C1.DiPla_Weg_X(i, k) = 128 Then
                    Pas_Gleis_Index = 2
                End If

                'unbenutzte Zeile
                If C1.DiPla_Weg_X(i, k) <> 128 Then

                    ' Rows with X = 128 are skipped here, whereas the switch pass over paths has
                    ' no 128 test.
                    Ziel_Gleis_X = C1.DiPla_Weg_X(i, k)
                    Ziel_Gleis_Y = C1.DiPla_Weg_Y(i, k)

                    'Gleis ist Ziel nach Passivzielkriterium ?
                    If C1.GlAnl_GleisSymbol(Ziel_Gleis_X, Ziel_Gleis_Y) = 12 _
                            And (C1.GlAnl_Ziel(Ziel_Gleis_X, Ziel_Gleis_Y) Or
                                C1.GlAnl_Start(Ziel_Gleis_X, Ziel_Gleis_Y) <> 0) Then

                        ' For plan entries the reference direction comes from the entry's start
                        ' track, with the same symbol-3 flip.
                        Pas_Gleis_Index = C1.DiPla_StartGleis(i)
                        Zielsignal_Ausrichtung = C1.StaZi_SignalRicht(Pas_Gleis_Index)

                        'Ausrichtung der Bahnhofsausfahrt checken
                        If C1.GlAnl_GleisSymbol(C1.StaZi_Gleis_X(Pas_Gleis_Index), C1.StaZi_Gleis_Y(Pas_Gleis_Index)) = 3 Then
                            If Zielsignal_Ausrichtung = "W" Then
                                Zielsignal_Ausrichtung = "O"
                            Else
                                Zielsignal_Ausrichtung = "W"
                            End If
                        End If

                        If Zielsignal_Ausrichtung <> C1.StaZi_SignalRicht(C1.GlAnl_StartZiel(Ziel_Gleis_X, Ziel_Gleis_Y)) Then

                            'Mit Passivziel einer Strasse gefunden
                            Pas_Ziel_Gleis = C1.GlAnl_StartZiel(Ziel_Gleis_X, Ziel_Gleis_Y)

                            C1.DiPla_KonfliktPassZie(i, C1.DiPla_IndPassZie) = Pas_Ziel_Gleis

                            Call P3211_DiPla_NaechstenIndPassZieEinstellen()

                        End If

                    End If

                End If

            Next

        Next

        'Verwendungen pro Passivziel zaehlen
        i = 0
        ' Like the switch merge, this loop always runs once and covers entries 0 to DiPla_Index -
        ' 1. Each value other than 255 adds one to Pas_AnzProPassZie at the index P3214 leaves in
        ' Pas_Ind.
        Do
            C1.DiPla_IndPassZie = 0
            For n = 0 To C1.DiPla_DimPassZie
                If C1.DiPla_KonfliktPassZie(i, n) <> 255 Then
                    Call P3214_Index_Pas_IndEinstellen(C1.DiPla_KonfliktPassZie(i, n))
                    C1.Pas_AnzProPassZie(C1.Pas_Ind) += 1
                End If
            Next
            i += 1
        Loop While i < C1.DiPla_Index

    End Sub

End Class
