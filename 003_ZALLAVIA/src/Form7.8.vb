' Conflict bookkeeping for the track plan's targets, all built on arrays held in C1 whose first
' dimension is fixed at 0 to 100 and whose second dimension grows on demand.
' P26_GemeinsameZielKonflikteFeststellen takes one target's lists of possible node and switch
' conflicts, moves entries into the common-conflict lists, zeroes them in the possible lists and
' compacts what is left to the front. P30_WeichenFunktionErmitteln finds a switch function in the
' text table C1.WeichenTab and raises an abort error when no row matches, and
' P31_WegEingangErmitteln works out the entry side of a path segment. The numbered P32xx helpers
' either advance a DiPla index and grow its arrays in steps of 5 or 10, or set a Kno/Wei/Pas index
' and grow those arrays to exactly that index. Callers must advance an index through its helper
' before writing at it, so the slot exists.
Imports System.Drawing.Drawing2D     'fürs Zeichnen des Gleisplanes bzw. der -symbole

Partial Public Class Form7
    Inherits Form

    ''' <summary>
    ''' Works on target d only, and changes C1 lists in place, so every later reader of the node,
    ''' switch and passage lists for d sees the reduced, compacted result.
    ''' </summary>
    Private Sub P26_GemeinsameZielKonflikteFeststellen(ByRef d As Byte)            'Ziel
        '   Allg. - Om  ueberpruefen, ob sich Ziele in ihren Konflikten gegenseitig  ueberschneiden
        '   Aufruf aus P2_ZielauswahlAusEnde
        Dim GleisPassAnz(51) As Byte                                      'distinct aufsummierte Anzahl Knoten CB_KnoZie(d, b) oder Weichen KO_ZieWei(d, b) 
        ' a is Short and serves both as the loop counter and later as the write position during
        ' compaction; b walks the per-target slots.
        Dim a As Short
        Dim b As Byte
        Dim e As Short

        ' Switch usage counts start from one slot on every call; the node counts below are only
        ' zeroed, keeping their size.
        ReDim AnzWeiVerw(0)
        AnzWeiVerwDim = 0

        'Anzahl Verwendungen eines Knotens innerhalb aller Ziele
        For a = 0 To AnzKnoVerw_Dim
            AnzKnoVerw(a) = 0
        Next a

        ' Counts the node conflicts and then the switch conflicts still left for d after
        ' compaction, so the final value covers both kinds.
        AnzKonflikteProZiel = 0

        For b = 0 To C1.DiPla_DimKnoten
            If C1.DiPla_KonfliktKnoten(d, b) <> 0 Then
                ' P3219 is called with the node number before that index of AnzKnoVerw is
                ' incremented; a slot value of 0 means empty and is skipped.
                P3219_AnzKnoVerwIndEinstellen(C1.DiPla_KonfliktKnoten(d, b))
                AnzKnoVerw(C1.DiPla_KonfliktKnoten(d, b)) = AnzKnoVerw(C1.DiPla_KonfliktKnoten(d, b)) + 1
            End If
        Next b

        e = 0
        KzGemKnotenKonflikt = False

        ' Every index whose count is still zero, index 0 included, is recorded as a common
        ' conflict, and nonzero counts are set back to zero so the array is clean for the next
        ' call. AnzGemKnotenKonflikt is not reset here, so it keeps adding up across calls.
        For a = 0 To AnzKnoVerw_Dim Step 1

            If AnzKnoVerw(a) = 0 Then
                KzGemKnotenKonflikt = True
                C1.DiPla_GemKnotenKonflikte(d, e) = a
                AnzGemKnotenKonflikt = AnzGemKnotenKonflikt + 1
                ' The write at index e happens first, then e is raised; P3205 widens the common
                ' list by 10 once e passes its dimension, so the next write fits.
                P3205_GemKnotenIndErhoehen(e)
            Else
                AnzKnoVerw(a) = 0                                                'initialisieren
            End If

        Next a

        ' Any possible conflict equal to a recorded common one is cleared to 0, e.g. possible list
        ' 5,7,9 with common 7 becomes 5,0,9.
        For a = 0 To (e - 1) Step +1                                             'Komplett- und Teilkonflikte streichen
            For b = 0 To C1.DiPla_DimKnoten
                If C1.DiPla_KonfliktKnoten(d, b) <> 0 Then                                'mögliche Knotenkonflikte  
                    If C1.DiPla_KonfliktKnoten(d, b) = C1.DiPla_GemKnotenKonflikte(d, a) Then        'gemeinsame Knotenkonflikte gleich mögliche Knotenkonflikte
                        C1.DiPla_KonfliktKnoten(d, b) = 0                                     'Lage aufheben
                    End If
                End If
            Next b
        Next a

        ' a now marks the next free front slot for the compaction pass.
        a = 0

        'mögliche Konflikte komprimieren
        For b = 0 To C1.DiPla_DimKnoten
            If C1.DiPla_KonfliktKnoten(d, b) <> 0 Then
                ' Moves each nonzero entry down to position a and clears its old slot, e.g. 5,0,9
                ' becomes 5,9,0 with a ending at 2.
                If b <> a Then
                    C1.DiPla_KonfliktKnoten(d, a) = C1.DiPla_KonfliktKnoten(d, b)
                    C1.DiPla_KonfliktKnoten(d, b) = 0
                End If
                a = a + 1
                AnzKonflikteProZiel = AnzKonflikteProZiel + 1
            End If
        Next b

        'Anzahl Verwendungen einer Weiche innerhalb aller Ziele
        For b = 0 To C1.DiPla_DimWeichen

            If C1.DiPla_KonfliktWeichen(d, b) <> 0 Then
                ' Same pattern as for nodes: P3217 is called with the switch number before that
                ' slot of AnzWeiVerw is incremented.
                P3217_AnzWeiVerwEinstellen(C1.DiPla_KonfliktWeichen(d, b))
                AnzWeiVerw(C1.DiPla_KonfliktWeichen(d, b)) = AnzWeiVerw(C1.DiPla_KonfliktWeichen(d, b)) + 1
            End If

        Next b

        e = 0
        KzGemWeichenKonflikt = False

        For a = 0 To AnzWeiVerwDim 'Ermitteln, ob sich dieses Ziel mit allen anderen Zielen mehrfach überschneidet
            ' P3217 is called with every index before it is read, since AnzWeiVerw was cut down to
            ' one slot at the start.
            P3217_AnzWeiVerwEinstellen(a)
            If AnzWeiVerw(a) = 0 Then
                KzGemWeichenKonflikt = True
                C1.DiPla_GemWeichenKonflikte(d, e) = a
                ' The per-target count of common switch conflicts is only added to here, never
                ' reset.
                C1.DiPla_AnzGemAltWeiKonflikte(d) = C1.DiPla_AnzGemAltWeiKonflikte(d) + 1
                P3215_GemWeichenIndErhoehen(e)
            Else
                AnzWeiVerw(a) = 0                                                        'initialisieren
            End If
        Next a
        'Komplett- und Teilkonflikte streichen
        For a = 0 To (e - 1) Step +1
            For b = 0 To C1.DiPla_DimWeichen
                If C1.DiPla_KonfliktWeichen(d, b) <> 0 Then 'Konfliktziel vorhanden?
                    If C1.DiPla_KonfliktWeichen(d, b) = C1.DiPla_GemWeichenKonflikte(d, a) Then 'Konfliktziel gleich gemeinsames Konfliktweichenziel?
                        ' State, direction, branch, symbol and orientation are copied into the
                        ' common arrays before the switch number is zeroed, because a zeroed slot
                        ' is skipped later and its attributes would no longer be reachable.
                        C1.DiPla_GemWeiKonStat(d, a) = C1.DiPla_KonfliktWeiStat(d, b)
                        C1.DiPla_GemWeiKonRich(d, a) = C1.DiPla_KonfliktWeiRich(d, b)
                        C1.DiPla_GemWeiKonVerz(d, a) = C1.DiPla_KonfliktWeiVerz(d, b)
                        C1.DiPla_GemWeiKonSymb(d, a) = C1.DiPla_KonfliktWeiSymb(d, b)
                        C1.DiPla_GemWeiKonAusr(d, a) = C1.DiPla_KonfliktWeiAusr(d, b)
                        C1.DiPla_KonfliktWeichen(d, b) = 0
                    End If
                End If
            Next b
        Next a
        ' Compaction moves all six parallel switch arrays together so each switch keeps its own
        ' state, direction, branch, symbol and orientation at the same index.
        a = 0                                                 'Konfliktziele komprimieren

        For b = 0 To C1.DiPla_DimWeichen

            If C1.DiPla_KonfliktWeichen(d, b) <> 0 Then  'Konfliktziel vorhanden?
                If b <> a Then                            'neue Weichenindex
                    C1.DiPla_KonfliktWeichen(d, a) = C1.DiPla_KonfliktWeichen(d, b)
                    C1.DiPla_KonfliktWeiStat(d, a) = C1.DiPla_KonfliktWeiStat(d, b)
                    C1.DiPla_KonfliktWeiRich(d, a) = C1.DiPla_KonfliktWeiRich(d, b)
                    C1.DiPla_KonfliktWeiVerz(d, a) = C1.DiPla_KonfliktWeiVerz(d, b)
                    C1.DiPla_KonfliktWeiSymb(d, a) = C1.DiPla_KonfliktWeiSymb(d, b)
                    C1.DiPla_KonfliktWeiAusr(d, a) = C1.DiPla_KonfliktWeiAusr(d, b)
                    C1.DiPla_KonfliktWeichen(d, b) = 0
                End If
                a = a + 1
                AnzKonflikteProZiel = AnzKonflikteProZiel + 1
            End If

        Next b

        For b = 0 To C1.DiPla_DimPassZie
            ' 255 marks an unused passage slot (P3211 fills new slots with it); every other value
            ' must lie in 0 to 51 to index the local GleisPassAnz array.
            If C1.DiPla_KonfliktPassZie(d, b) <> 255 Then
                GleisPassAnz(C1.DiPla_KonfliktPassZie(d, b)) = GleisPassAnz(C1.DiPla_KonfliktPassZie(d, b)) + 1
            End If
        Next b
    End Sub
    ''' <summary>
    ''' Returns in Funktion the character at position 9 of the first table row whose first six
    ''' characters match a key made from the switch symbol, orientation, path direction, entry and
    ''' exit.
    ''' </summary>
    Private Sub P30_WeichenFunktionErmitteln _
        (ByVal Symbol As Byte,
         ByVal Ausrichtung As Byte,
         ByVal WegRichtung As Char,
         ByVal WegEingang As Char,
         ByVal WegAusgang As Char,
         ByRef Funktion As Char)

        Dim SymAusWegRw As String = "      "
        Dim a As Byte

        ' Key layout: symbol as two digits, then one character each for orientation, direction,
        ' entry and exit; e.g. symbol 7, orientation 2, "O", "M", "N" gives "072OMN". Only the
        ' first character of a longer CStr result is written, because the Mid statement replaces
        ' exactly the given length.
        Mid(SymAusWegRw, 1, 2) = Symbol.ToString("00")
        Mid(SymAusWegRw, 3, 1) = CStr(Ausrichtung)
        Mid(SymAusWegRw, 4, 1) = CStr(WegRichtung)
        Mid(SymAusWegRw, 5, 1) = CStr(WegEingang)
        Mid(SymAusWegRw, 6, 1) = CStr(WegAusgang)

        ' Rows 0 to WeichenTab_Ind - 1 are searched, and the first match ends the method with a
        ' result.
        For a = 0 To C1.WeichenTab_Ind - 1                                 'Weichentabelle durchlaufen
            If SymAusWegRw = Mid$(C1.WeichenTab(a), 1, 6) Then
                Funktion = Mid$(C1.WeichenTab(a), 9, 1)                                'Funktion eines Weichensymbols zurückgeben
                Exit Sub
            End If
        Next a

        ' Reached only when no row matches; Funktion is then left as the caller passed it, so
        ' callers should check C1.KzFehler, which is set at the end.
        C1.P98_FehlerBehandlungGrundstellen()                'Grundstellungen

        '       Fehler-Art
        C1.Fehl_Art = "A"c                                        '   "A"bbruch
        '       Fehler-Code
        C1.Fehl_Code = "A-G07-P3001"
        ' The built key is handed to the error text so the failing combination is shown.
        C1.Fehl_Inserts(0) = SymAusWegRw

        C1.Fehl_Detail = True

        '       Fehlerbehandlung
        C1.P99_FehlerBehandlung()                            'Fehlerbehandlung

        Refresh()
        C1.KzFehler = True
    End Sub
    ''' <summary>
    ''' Sets WegEingang for path segment w; every parameter is ByRef but only WegEingang is written.
    ''' </summary>
    Private Sub P31_WegEingangErmitteln _
        (ByRef w As Short,
             ByRef StartGleisSym As Byte,
             ByRef StartGleisAus As Byte,
             ByRef WegR As Char,
             ByRef WegW As Char,
             ByRef WegEingang As Char)

        ' For the first segment the entry depends on the start track. Symbols 0, 3, 12, 13 and 14
        ' always give "M". Symbol 2 gives "S" or "N" from the orientation and whether the
        ' direction is "O". For any other symbol or orientation WegEingang keeps its incoming
        ' value.
        If w = 0 Then                                       'erster Weg, also Start 

            Select Case StartGleisSym
                Case 0, 3, 12, 13, 14
                    WegEingang = "M"c
                Case 2
                    Select Case StartGleisAus
                        Case 0, 3
                            If CStr(WegR) = "O" Then
                                WegEingang = "S"c
                            Else
                                WegEingang = "N"c
                            End If
                        Case 1, 2
                            If CStr(WegR) = "O" Then
                                WegEingang = "N"c
                            Else
                                WegEingang = "S"c
                            End If
                    End Select
            End Select

        Else                                                'nächster Weg, also Rest
            ' Later segments enter on the side the previous switch branch left by, mirrored: "N"
            ' becomes "S" and "S" becomes "N", while any other value such as "M" passes through
            ' unchanged.
            WegEingang = WegW                               'Weichenausgang = Weichenverzweigungsweg   
            Select Case True
                Case WegEingang = "N"c
                    WegEingang = "S"c
                Case WegEingang = "S"c
                    WegEingang = "N"c
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Advances the node-conflict index; when it passes the dimension, the array grows by 5, e.g.
    ''' dimension 9 and index 10 gives dimension 14.
    ''' </summary>
    Private Sub P3201_DiPla_NaechstenIndKnotenEinstellen()
        C1.DiPla_IndKnoten = C1.DiPla_IndKnoten + 1                                'neuen DiPla_Ind ermitteln

        If C1.DiPla_IndKnoten > C1.DiPla_DimKnoten Then
            C1.DiPla_DimKnoten = C1.DiPla_DimKnoten + 5                                    'Redimensionierung um + 5
            ' Only the last dimension can change under ReDim Preserve, so the target dimension
            ' stays at 100 and existing entries are kept.
            ReDim Preserve C1.DiPla_KonfliktKnoten(100, C1.DiPla_DimKnoten)
        End If
    End Sub
    ''' <summary>
    ''' Same step-of-5 growth as the node index, for the Weg1 node list.
    ''' </summary>
    Private Sub P3202_DiPla_NaechstenIndKnoWeg1Einstellen()
        C1.DiPla_IndKnoWeg1 = C1.DiPla_IndKnoWeg1 + 1

        If C1.DiPla_IndKnoWeg1 > C1.DiPla_DimKnoWeg1 Then
            C1.DiPla_DimKnoWeg1 = C1.DiPla_DimKnoWeg1 + 5
            ReDim Preserve C1.DiPla_KonfliktKnoWeg1(100, C1.DiPla_DimKnoWeg1)
        End If
    End Sub
    ''' <summary>
    ''' Same step-of-5 growth, for the Weg2 node list.
    ''' </summary>
    Private Sub P3203_DiPla_NaechstenIndKnoWeg2Einstellen()
        C1.DiPla_IndKnoWeg2 = C1.DiPla_IndKnoWeg2 + 1

        If C1.DiPla_IndKnoWeg2 > C1.DiPla_DimKnoWeg2 Then
            C1.DiPla_DimKnoWeg2 = C1.DiPla_DimKnoWeg2 + 5
            ReDim Preserve C1.DiPla_KonfliktKnoWeg2(100, C1.DiPla_DimKnoWeg2)
        End If
    End Sub
    ''' <summary>
    ''' Grows the node arrays to exactly i when i is beyond the current dimension, never shrinks
    ''' them, and then makes i the current node index.
    ''' </summary>
    Private Sub P3204_Index_Kno_IndEinstellen(ByVal i As Short)
        If i > C1.Kno_Dim Then       'neue Redimensionierung notwendig ?
            C1.Kno_Dim = i
            ReDim Preserve C1.Kno_AnzProKnoten(C1.Kno_Dim)
            ReDim Preserve C1.Kno_LoeQA_PosX(C1.Kno_Dim)
            ReDim Preserve C1.Kno_LoeQA_PosY(C1.Kno_Dim)
            ReDim Preserve C1.Kno_LoeQB_PosX(C1.Kno_Dim)                                                            'Lösch-Quadrat B
            ReDim Preserve C1.Kno_LoeQB_PosY(C1.Kno_Dim)
            ReDim Preserve C1.Kno_LoeQC_PosX(C1.Kno_Dim)                                                            'Lösch-Quadrat C
            ReDim Preserve C1.Kno_LoeQC_PosY(C1.Kno_Dim)
            ReDim Preserve C1.Kno_LoeQD_PosX(C1.Kno_Dim)                                                            'Lösch-Quadrat D
            ReDim Preserve C1.Kno_LoeQD_PosY(C1.Kno_Dim)
            ReDim Preserve C1.Kno_KzFrei(C1.Kno_Dim)                      'Kennzeichen "Freigabe"
        End If

        C1.Kno_Ind = i
    End Sub
    ''' <summary>
    ''' Raises the caller's count by one and widens the common node list by 10 when the count passes
    ''' its dimension.
    ''' </summary>
    Private Sub P3205_GemKnotenIndErhoehen(ByRef xK As Byte)
        'gemeinsame Konfliktknoten aufsummieren      
        xK = xK + 1

        If xK > C1.DiPla_DimGemKnoten Then
            C1.DiPla_DimGemKnoten = C1.DiPla_DimGemKnoten + 10
            ReDim Preserve C1.DiPla_GemKnotenKonflikte(100, C1.DiPla_DimGemKnoten)
        End If
    End Sub
    ''' <summary>
    ''' Grows the two priority-switch coordinate arrays to exactly d when d exceeds the recorded
    ''' dimension.
    ''' </summary>
    Private Sub P3206_PrioWeicheEinstellen(ByVal d As Byte)
        If d > PrioWeicheDim Then
            ReDim Preserve PrioWeiche_X(d)
            ReDim Preserve PrioWeiche_Y(d)
            PrioWeicheDim = d
        End If
    End Sub
    ''' <summary>
    ''' Advances the switch-conflict index and grows the number, state, direction, branch, symbol
    ''' and orientation arrays together by 5, so they keep the same bounds.
    ''' </summary>
    Private Sub P3207_DiPla_NaechstenIndWeichenEinstellen()
        C1.DiPla_IndWeichen = C1.DiPla_IndWeichen + 1                                'neuen DiPla_Ind ermitteln

        If C1.DiPla_IndWeichen > C1.DiPla_DimWeichen Then
            C1.DiPla_DimWeichen = C1.DiPla_DimWeichen + 5                                    'Redimensionierung um + 5
            ReDim Preserve C1.DiPla_KonfliktWeichen(100, C1.DiPla_DimWeichen)                        'Weichennummer möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiStat(100, C1.DiPla_DimWeichen)                        'Weichenlage möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiRich(100, C1.DiPla_DimWeichen)                        'Weichenabzweig Richtung möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiVerz(100, C1.DiPla_DimWeichen)                        'Weichenabzweig Richtung möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiSymb(100, C1.DiPla_DimWeichen)                        'Symbol möglischer Konfliktweichen
            ReDim Preserve C1.DiPla_KonfliktWeiAusr(100, C1.DiPla_DimWeichen)                        'Ausrichtung möglischer Konfliktweichen
        End If
    End Sub
    ''' <summary>
    ''' Weg1 variant of the six-array switch growth.
    ''' </summary>
    Private Sub P3208_DiPla_NaechstenIndWeichWeg1Einstellen()
        C1.DiPla_IndWeichWeg1 = C1.DiPla_IndWeichWeg1 + 1                   'neuen DiPla_Ind ermitteln

        If C1.DiPla_IndWeichWeg1 > C1.DiPla_DimWeichWeg1 Then            'Redimensionierung um + 5
            C1.DiPla_DimWeichWeg1 = C1.DiPla_DimWeichWeg1 + 5
            ReDim Preserve C1.DiPla_KonfliktWeichWeg1(100, C1.DiPla_DimWeichWeg1)                        'Weichennummer möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiStatWeg1(100, C1.DiPla_DimWeichWeg1)                        'Weichenlage möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiRichWeg1(100, C1.DiPla_DimWeichWeg1)                        'Weichenabzweig Richtung möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiVerzWeg1(100, C1.DiPla_DimWeichWeg1)                        'Weichenabzweig Richtung möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiSymbWeg1(100, C1.DiPla_DimWeichWeg1)                        'Symbol möglischer Konfliktweichen
            ReDim Preserve C1.DiPla_KonfliktWeiAusrWeg1(100, C1.DiPla_DimWeichWeg1)                        'Ausrichtung möglischer Konfliktweichen
        End If
    End Sub
    ''' <summary>
    ''' Weg2 variant of the six-array switch growth.
    ''' </summary>
    Private Sub P3209_DiPla_NaechstenIndWeichWeg2Einstellen()
        C1.DiPla_IndWeichWeg2 = C1.DiPla_IndWeichWeg2 + 1                   'neuen DiPla_Ind ermitteln

        If C1.DiPla_IndWeichWeg2 > C1.DiPla_DimWeichWeg2 Then            'Redimensionierung um + 5
            C1.DiPla_DimWeichWeg2 = C1.DiPla_DimWeichWeg2 + 5
            ReDim Preserve C1.DiPla_KonfliktWeichWeg2(100, C1.DiPla_DimWeichWeg2)                        'Weichennummer möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiStatWeg2(100, C1.DiPla_DimWeichWeg2)                        'Weichenlage möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiRichWeg2(100, C1.DiPla_DimWeichWeg2)                        'Weichenabzweig Richtung möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiVerzWeg2(100, C1.DiPla_DimWeichWeg2)                        'Weichenabzweig Richtung möglicher Konflikte
            ReDim Preserve C1.DiPla_KonfliktWeiSymbWeg2(100, C1.DiPla_DimWeichWeg2)                        'Symbol möglischer Konfliktweichen
            ReDim Preserve C1.DiPla_KonfliktWeiAusrWeg2(100, C1.DiPla_DimWeichWeg2)                        'Ausrichtung möglischer Konfliktweichen
        End If
    End Sub
    Private Sub P3210_Index_Wei_IndEinstellen(ByVal i As Short)
        ' i = 0 also triggers the ReDim: Preserve with upper bound 0 keeps only element 0 of each
        ' switch array and drops the rest.
        If i > C1.Wei_Dim Or i = 0 Then          'neue Redimensionierung notwendig ?
            C1.Wei_Dim = i
            ReDim Preserve C1.Wei_AnzProWeiche(C1.Wei_Dim)               'Anzahl der Weichen pro Weiche (je 1 oder 2)
            ReDim Preserve C1.Wei_FahrSchema(C1.Wei_Dim)                                              'Fahrschema
            ReDim Preserve C1.Wei_Symbol(C1.Wei_Dim)                                                  'Symbol
            ReDim Preserve C1.Wei_Ausrichtung(C1.Wei_Dim)                                             'Ausrichtung
            ReDim Preserve C1.Wei_PosX(C1.Wei_Dim)
            ReDim Preserve C1.Wei_PosY(C1.Wei_Dim)
            ReDim Preserve C1.Wei_Status(C1.Wei_Dim)                                                  'Weichenstatus	 +/-               
            ReDim Preserve C1.Wei_KzFrei(C1.Wei_Dim)                         'Kennzeichen "Freigabe"
        End If

        C1.Wei_Ind = i
    End Sub
    ''' <summary>
    ''' Advances the passage index and grows the passage array by 5 when needed, marking new slots
    ''' as unused.
    ''' </summary>
    Private Sub P3211_DiPla_NaechstenIndPassZieEinstellen()

        Dim a, b As Short

        C1.DiPla_IndPassZie = C1.DiPla_IndPassZie + 1                                'neuen DiPla_Ind ermitteln

        If C1.DiPla_IndPassZie > C1.DiPla_DimPassZie Then
            C1.DiPla_DimPassZie = C1.DiPla_DimPassZie + 5                                    'Redimensionierung um + 5
            ReDim Preserve C1.DiPla_KonfliktPassZie(100, C1.DiPla_DimPassZie)
            ' New slots are filled with 255 for all 101 targets, from the new index up to the new
            ' dimension, e.g. dimension 4 and index 5 fill slots 5 to 9; older slots keep their
            ' values.
            For b = 0 To 100                                                                 'Index B = Passage
                For a = C1.DiPla_IndPassZie To C1.DiPla_DimPassZie                           'Index A = qanzahl Passage/Zielggruppe
                    C1.DiPla_KonfliktPassZie(b, a) = 255
                Next a
            Next b
        End If
    End Sub
    ''' <summary>
    ''' Grows the per-passage group count array to exactly i when needed, then sets the current
    ''' passage index to i.
    ''' </summary>
    Private Sub P3214_Index_Pas_IndEinstellen(ByVal i As Short)
        If i > C1.Pas_Dim Then       'neue Redimensionierung notwendig ?
            C1.Pas_Dim = i
            ReDim Preserve C1.Pas_AnzProPassZie(i)                     'Anzahl Zielgruppen pro Passage
        End If
        C1.Pas_Ind = i
    End Sub

End Class
