' Builds a table of routes between pairs of signal entries on a grid-shaped track layout, then
' hands later route-control steps to a fixed chain. P12 clears all tables through P13, then tries
' every ordered pair of StaZi entries that pass the symbol, direction and row filters. For each
' pair, P14 appends a row at DiPla_Index and P16 walks the grid column by column from the start
' cell, with backtracking over north, middle and south branches. A failed walk withdraws the row;
' a successful one updates the start and target markers in GlAnl_Start and GlAnl_Ziel. The methods
' share module-level state rather than parameters (StartSignalInd, ZielSignalInd, StrX, StrY,
' xWeg, the Weg_Nord/Weg_Mitte/Weg_Süd flags and C1.KzFehler), so each must be set before the
' method that reads it is called.
Partial Public Class Form7
    Inherits Form

    Private Sub P12_DienstplanGenerieren()

        ' Must run first so that DiPla_Index and the route tables start empty; otherwise rows from
        ' an earlier run would stay ahead of the new ones.
        P13_DienstPlanLoeschen()

        Dim StartGleis As Byte
        Dim StartGleisSignal As Byte
        Dim ZielGleis As Byte
        Dim ZielGleisSignal As Byte
        Dim StartX As Int16
        Dim ZielX As Int16
        Dim xXX As Byte

        '-------------------------------------------------------------------------
        'Alle Aktionen:
        '   grün = Start
        '   gelb = Ziel
        '-------------------------------------------------------------------------

        For StartX = 0 To StaZi_Ind - 1
            ' Every ordered pair is tried, so A→B and B→A are checked separately: with StaZi_Ind =
            ' 3 there are 9 combinations, of which 6 remain after the self-pair exclusion.
            For ZielX = 0 To StaZi_Ind - 1

                If StartX = 8 And ZielX = 1 Then
                    TestStop = 0
                End If

                'Ausschlüsse
                If StartX = ZielX Then Continue For


                ' P14 and P16 read these shared fields instead of taking parameters, so both must
                ' be assigned before either call.
                StartSignalInd = StartX
                ZielSignalInd = ZielX
                StartGleis = StaZi_Gleis_X(StartX)
                StartGleisSignal = StaZi_Gleis_Y(StartX)
                ZielGleis = StaZi_Gleis_X(ZielX)
                ZielGleisSignal = StaZi_Gleis_Y(ZielX)

                ' Only start cells whose grid symbol is 12 pass, and the target cell must not have
                ' symbol 3.
                If GlAnl_GleisSymbol(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX)) = 12 And _
                GlAnl_GleisSymbol(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX)) <> 3 And _
                GlAnl_GleisSymbol(StaZi_Gleis_X(ZielX), StaZi_Gleis_Y(ZielX)) <> 3 Then

                    ' Start and target must face the same direction, and the start cell must not
                    ' already carry marker 1 or 3. Because a successful route sets one of those
                    ' markers below, each start cell yields at most one successful route.
                    If StaZi_SignalRicht(StartX) = StaZi_SignalRicht(ZielX) And _
                    GlAnl_Start(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX)) <> 1 And _
                    GlAnl_Start(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX)) <> 3 Then

                        ' Only pairs whose cells lie in the same grid row Y are planned.
                        If StaZi_Gleis_Y(StartX) = StaZi_Gleis_Y(ZielX) Then

                            'Zeileneinträge vornehmen
                            P14_DiPlaZeilenAnlegen(StartX)
                            ' P14 raises the flag only when the table overflows, and generation
                            ' then stops completely rather than skipping the pair.
                            If C1.KzFehler = True Then Exit Sub

                            ' P14 increments DiPla_Index after writing, so the row just created
                            ' sits at DiPla_Index - 1.
                            xXX = DiPla_Index - 1

                            'Wegsuche aufrufen
                            P16_RoutenPlanung(xXX, StaZi_SignalRicht(StartX), C1.KzFehler)

                            ' A failed route is withdrawn by lowering the index, so the next pair
                            ' reuses that row; P14 rewrites every field of a row, so leftovers are
                            ' overwritten. The flag is cleared so that the loop carries on with
                            ' the next pair.
                            If C1.KzFehler = True Then
                                DiPla_Index = DiPla_Index - 1
                                C1.KzFehler = False
                            Else

                                'Symbole für Gleisaufbau der Anlage

                                Select Case GlAnl_Start(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX))
                                    ' Start marker merging: 0 (none) becomes 1, 2 (target) becomes
                                    ' 3, and 1 or 3 stay unchanged.
                                    Case 0
                                        GlAnl_Start(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX)) = 1   'Startgleis mit Signal

                                    Case 1

                                    Case 2
                                        GlAnl_Start(StaZi_Gleis_X(StartX), StaZi_Gleis_Y(StartX)) = 3   'Start- und Zielgleis
                                    Case 3

                                End Select

                                ' Target marker merging mirrors the start side: 0 becomes 2, 1
                                ' becomes 3, and 2 or 3 stay unchanged.
                                Select Case GlAnl_Start(StaZi_Gleis_X(ZielX), StaZi_Gleis_Y(ZielX))
                                    Case 0
                                        GlAnl_Start(StaZi_Gleis_X(ZielX), StaZi_Gleis_Y(ZielX)) = 2      'Zielgleis
                                    Case 1
                                        GlAnl_Start(StaZi_Gleis_X(ZielX), StaZi_Gleis_Y(ZielX)) = 3      'Start- und Zielgleis
                                    Case 2
                                    Case 3

                                End Select
                                ' Set on every success; a second route to the same cell simply
                                ' sets it again.
                                GlAnl_Ziel(StaZi_Gleis_X(ZielX), StaZi_Gleis_Y(ZielX)) = True     'Merken, dass es ein Zielgleis gibt (auch doppelt)

                            End If
                        End If
                    End If
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Resets every timetable structure. The conflict arrays are rebuilt with 101 rows and a single
    ''' column, switch and node counts shrink to one element, and all size counters go to zero. Rows
    ''' 0–100 and path steps 0–10 are refilled with the "unused" values that later loops test for:
    ''' 255 for coordinates and target indices, and "X" (Chr 88) for step states.
    ''' </summary>
    Private Sub P13_DienstPlanLoeschen()
        Dim xxyy As Int16
        Dim xx As Byte


        ' ReDim without Preserve discards the old contents, which is the point here.
        ReDim DiPla_KonfliktKnoten(100, 0)
        ReDim DiPla_KonfliktKnoWeg1(100, 0)
        ReDim DiPla_KonfliktKnoWeg2(100, 0)
        DiPla_DimKnoten = 0
        DiPla_DimKnoWeg1 = 0
        DiPla_DimKnoWeg2 = 0
        ReDim DiPla_KonfliktWeichen(100, 0)
        ReDim DiPla_KonfliktWeichWeg1(100, 0)
        ReDim DiPla_KonfliktWeichWeg2(100, 0)
        ReDim DiPla_KonfliktWeiStat(100, 0)
        ReDim DiPla_KonfliktWeiRich(100, 0)
        ReDim DiPla_KonfliktWeiVerz(100, 0)
        ReDim DiPla_KonfliktWeiStatWeg1(100, 0)
        ReDim DiPla_KonfliktWeiRichWeg1(100, 0)
        ReDim DiPla_KonfliktWeiVerzWeg1(100, 0)
        ReDim DiPla_KonfliktWeiAusrWeg1(100, 0)
        ReDim DiPla_KonfliktWeiSymbWeg1(100, 0)
        ReDim DiPla_KonfliktWeiStatWeg2(100, 0)
        ReDim DiPla_KonfliktWeiRichWeg2(100, 0)
        ReDim DiPla_KonfliktWeiVerzWeg2(100, 0)
        ReDim DiPla_KonfliktWeiSymbWeg2(100, 0)
        ReDim DiPla_KonfliktWeiAusrWeg2(100, 0)
        DiPla_DimWeichen = 0
        DiPla_DimWeichWeg1 = 0
        DiPla_DimWeichWeg2 = 0
        ReDim DiPla_KonfliktPassZie(100, 0)
        DiPla_DimPassZie = 0
        ReDim Wei_AnzProWeiche(0)
        Wei_AnzProWeiche(0) = 0
        Wei_Ind = 0
        Wei_Dim = 0
        ReDim Kno_AnzProKnoten(0)
        Kno_AnzProKnoten(0) = 0
        Kno_Ind = 0
        Kno_Dim = 0

        For xxyy = 0 To 100
            DiPla_StartGleis(xxyy) = 255
            DiPla_ZielGleise(xxyy) = 255
            DiPla_StartSignalInd(xxyy) = 0
            DiPla_ZielSignaleInd(xxyy) = 0
            DiPla_RichtUmkehr(xxyy) = False
            DiPla_Verzoegerung(xxyy) = 0
            DiPla_WendeVerz(xxyy) = 0
            DiPla_SigStHalt(xxyy) = 0
            DiPla_SigStFahrt(xxyy) = 0
            DiPla_Sigkmh(xxyy) = 0
            DiPla_SigStFoZiHalt(xxyy) = 0                                'Fo-Sig-St-Wert für Halt am Ziel
            DiPla_SigStFoZiFahrt(xxyy) = 0                               'Fo-Sig-St-Wert für Fahrt am Ziel
            DiPla_SigFokmh(xxyy) = 0                                     'Fo-Sig-Geschw.
            ' A space means no direction has been assigned yet; P14 replaces it with the start
            ' signal's direction.
            DiPla_SigRichtung(xxyy) = Chr(32)

            For xx = 0 To 10

                DiPla_Weg_X(xxyy, xx) = 255
                DiPla_Weg_Y(xxyy, xx) = 255
                DiPla_Weg_N(xxyy, xx) = False
                DiPla_Weg_M(xxyy, xx) = False
                DiPla_Weg_S(xxyy, xx) = False
                DiPla_Weg_V(xxyy, xx) = Chr(88)
                DiPla_Weg_W(xxyy, xx) = Chr(88)
                DiPla_Weg_R(xxyy, xx) = Chr(88)
                DiPla_Weg_I(xxyy, xx) = ""                           'Fo-Sig-Stell für rote Rückmeldung wenn Signal auf Halt
                DiPla_Weg_K(xxyy, xx) = ""                           'Fo-Sig-Stell für grüne Rückmeldung wenn Signal auf Fahrt
                DiPla_Weg_O(xxyy, xx) = ""                           'Fo-Sig-Stell für rote Rückmeldung wenn Signal auf Fahrt

            Next
        Next xxyy

        ' With DiPla_DimWeg at 0, P16 already passes its growth threshold at the first step,
        ' because 1 > 0 - 2.
        DiPla_Index = 0
        DiPla_DimWeg = 0

        AnzZiele = 0
        AnzSteuerGleise = 0
        ' These counters restart at fixed seed values on every generation, so numbering is
        ' reproducible from run to run.
        SteuerGleisZielNr = 9101 : TELLAVELGleisZielNr = 5001 : Signr = 19748000
        SprArbInd = 0 : RefNr_SKA = -20001 : RefNr_TELLAVEL = -60001

    End Sub
    ''' <summary>
    ''' Appends one timetable row at DiPla_Index from the shared StartSignalInd and ZielSignalInd.
    ''' The StartGleis/ZielGleise columns receive signal indices, not grid coordinates, and P16
    ''' relies on this when it compares DiPla_ZielGleise with GlAnl_StartZiel. x is the StaZi index
    ''' whose SigKzFunc decides the signal positions.
    ''' </summary>
    Private Sub P14_DiPlaZeilenAnlegen(ByVal x As Byte)

        'Zeileneinträge vornehmen
        C1.KzFehler = False

        DiPla_StartGleis(DiPla_Index) = StartSignalInd                ' StartGleis
        DiPla_ZielGleise(DiPla_Index) = ZielSignalInd                 ' ZielGleis
        DiPla_StartSignalInd(DiPla_Index) = StartSignalInd                 ' StartGleisSignal
        DiPla_ZielSignaleInd(DiPla_Index) = ZielSignalInd                   ' ZielGleisSignal
        DiPla_RichtUmkehr(DiPla_Index) = False
        DiPla_Verzoegerung(DiPla_Index) = 0
        DiPla_WendeVerz(DiPla_Index) = 3

        Dim xx As Byte

        'Schaltstellung in Abhängigkeit von SignalStellung
        If StaZi_SigKzFunc(x) = True Then
            ' SigKzFunc True gives halt = 1 and go = 2; False swaps the two values.
            DiPla_SigStHalt(DiPla_Index) = 1
            DiPla_SigStFahrt(DiPla_Index) = 2
        Else
            DiPla_SigStHalt(DiPla_Index) = 2
            DiPla_SigStFahrt(DiPla_Index) = 1
        End If
        DiPla_Sigkmh(DiPla_Index) = 0
        DiPla_SigStFoZiHalt(DiPla_Index) = 0                                'Fo-Sig-St-Wert für Halt am Ziel
        DiPla_SigStFoZiFahrt(DiPla_Index) = 0                               'Fo-Sig-St-Wert für Fahrt am Ziel
        DiPla_SigFokmh(DiPla_Index) = 0                                     'Fo-Sig-Geschw.
        ' Uses the same direction that P12 passes to P16 as SigRicht.
        DiPla_SigRichtung(DiPla_Index) = StaZi_SignalRicht(StartSignalInd)

        ' Path steps 0–10 are reset so that a reused, previously withdrawn row starts clean.
        For xx = 0 To 10
            DiPla_Weg_X(DiPla_Index, xx) = 255
            DiPla_Weg_Y(DiPla_Index, xx) = 255
            DiPla_Weg_N(DiPla_Index, xx) = False
            DiPla_Weg_M(DiPla_Index, xx) = False
            DiPla_Weg_S(DiPla_Index, xx) = False
            DiPla_Weg_V(DiPla_Index, xx) = Chr(88)
            DiPla_Weg_W(DiPla_Index, xx) = Chr(88)
            DiPla_Weg_R(DiPla_Index, xx) = Chr(88)
            DiPla_Weg_I(DiPla_Index, xx) = ""                           'Fo-Sig-Stell für rote Rückmeldung wenn Signal auf Halt
            DiPla_Weg_K(DiPla_Index, xx) = ""                           'Fo-Sig-Stell für grüne Rückmeldung wenn Signal auf Fahrt
            DiPla_Weg_O(DiPla_Index, xx) = ""                           'Fo-Sig-Stell für rote Rückmeldung wenn Signal auf Fahrt
        Next xx

        ' The index is raised after writing, which is why callers read the new row at DiPla_Index
        ' - 1.
        DiPla_Index = DiPla_Index + 1              'Dienstplanindex +

        ' Writing row 100 still fits, but the index then becomes 101 and the error is raised. P98
        ' resets the error fields before they are filled and reported through P99.
        If DiPla_Index > 100 Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-G00-P7201"
            P99_FehlerBehandlung()
            C1.KzFehler = True
        End If

    End Sub   'Dienstplanzeile anlegen
    ''' <summary>
    ''' Traces one route for row Dix on the grid. It first rejects pairs that are too close, too far
    ''' apart in rows, or facing away from the target. It then steps StrX by StrStepX, recording
    ''' each cell in DiPla_Weg_* at step xWeg. Where P87 reports several ways on, the step is marked
    ''' "A" and tried in a chosen order; dead ends backtrack to the latest "A" step. The walk ends
    ''' when a cell's GlAnl_StartZiel equals the row's target index. Every failure only sets
    ''' C1.KzFehler.
    ''' </summary>
    Private Sub P16_RoutenPlanung(ByVal Dix As Byte, ByVal SigRicht As Char, ByRef KzFehler As Boolean)

        ' Cleared first so that the caller sees only this call's outcome.
        C1.KzFehler = False

        Dim GleisLaenge As Int16
        Dim EbenenDiff As Int16
        Dim StartX As Int16
        Dim StartY As Int16
        Dim ZielX As Int16
        Dim ZielY As Int16
        Dim KzOK As Boolean
        Dim xxyy As Byte
        Dim prev As Int16

        StartX = StaZi_Gleis_X(StartSignalInd)          'Koordinaten von Start & Ziel aufnehmen
        StartY = StaZi_Gleis_Y(StartSignalInd)
        ZielX = StaZi_Gleis_X(ZielSignalInd)
        ZielY = StaZi_Gleis_Y(ZielSignalInd)

        KzZielRicht_WO = StaZi_SignalRicht(StartSignalInd)

        'Start und Zielgleise auf gleicher ebene testen (Liegen die Signale auf einer Ebene)
        Select Case GlAnl_GleisSymbol(StartX, StartY)                                       'Startgleis
            ' Only symbols 3 and 12 set a length. For symbol 3 the sign depends on the alignment
            ' and can come out negative; any other symbol leaves 0. Both cases are then rejected
            ' by the check below.
            Case 3                                                    'Kreuzung
                If GlAnl_Ausrichtung(StartX, StartY) = 0 Or GlAnl_Ausrichtung(StartX, StartY) = 1 Then
                    GleisLaenge = StartX - ZielX
                Else
                    GleisLaenge = ZielX - StartX
                End If
            Case 12                                                   'Gleisstück
                If StartX < ZielX Then
                    GleisLaenge = ZielX - StartX
                Else
                    GleisLaenge = StartX - ZielX
                End If
        End Select
        ' Example: StartX 5 and ZielX 6 give length 1 and are rejected; ZielX 8 gives 3 and
        ' continues.
        If GleisLaenge < 2 Then                                                         'Nicht mehr als 1 Abschnitt dazwischen
            DiPla_ZielGleise(Dix) = 255        'zurücksetzen
            GoTo L_20000
        End If
        ' Row distance is taken as an absolute value.
        If ZielY < StartY Then                                                          'Zielgleis nur 1 Ebene drüber oder drunter
            EbenenDiff = StartY - ZielY
        Else
            EbenenDiff = ZielY - StartY
        End If
        ' Symbol 2 allows as many rows of offset as columns of length; other symbols allow one
        ' fewer. Example: length 3 and offset 3 pass only for symbol 2.
        If GlAnl_GleisSymbol(StartX, StartY) = 2 Then
            If EbenenDiff > GleisLaenge Then
                DiPla_ZielGleise(Dix) = 255    'zurücksetzen
                GoTo L_20000
            End If
        Else
            If EbenenDiff > GleisLaenge - 1 Then
                DiPla_ZielGleise(Dix) = 255    'zurücksetzen
                GoTo L_20000
            End If
        End If

        ' The start signal's direction must point toward the target: a target to the east (larger
        ' X) fails on "W", and one to the west fails on "O". StrStepX becomes +1 or -1
        ' accordingly.
        If StartX < ZielX Then                                                          'Zielgleis nur x Abschnitte rechts oder links vom Startgleis entfernt
            If KzZielRicht_WO = "W" Then
                GoTo L_20050
            Else
                KzZielRicht_WO = "O"                'MUSS bei ZielStraße Beginn
                StrStepX = 1

                'Faktor für Y-Richtung
                Select Case GlAnl_GleisSymbol(StartX, StartY)
                    ' Only symbols 1 and 2 give a diagonal first step: alignment 0 or 3 moves up
                    ' one row when heading east and down one when heading west, and other
                    ' alignments do the reverse.
                    Case 1, 2
                        If GlAnl_Ausrichtung(StartX, StartY) = 0 Or GlAnl_Ausrichtung(StartX, StartY) = 3 Then
                            StrStepY = -1
                        Else
                            StrStepY = 1
                        End If
                    Case Else
                        StrStepY = 0
                End Select
            End If
        Else
            If KzZielRicht_WO = "O" Then                'MUSS, weil ZielStraße Beginnt
                GoTo L_20050
            Else
                StrStepX = -1

                'Faktor für Y-Richtung
                Select Case GlAnl_GleisSymbol(StartX, StartY)
                    Case 1, 2
                        If GlAnl_Ausrichtung(StartX, StartY) = 0 Or GlAnl_Ausrichtung(StartX, StartY) = 3 Then
                            StrStepY = 1
                        Else
                            StrStepY = -1
                        End If
                    Case Else
                        StrStepY = 0
                End Select
            End If
        End If


        ' "X" means same row; "S" means the target has the larger Y, "N" the smaller.
        If StartY = ZielY Then                                  'Richtung Nord-Süd (Y)
            KzZielRicht_NS = "X"
        Else
            If StartY < ZielY Then
                KzZielRicht_NS = "S"
            Else
                KzZielRicht_NS = "N"
            End If
        End If

        xWeg = 0                                                        'Wegeindex 0

        ' DiPla_StartGleis holds the signal index written by P14, so this resolves to the same
        ' cell as StartX/StartY above.
        StrX = StaZi_Gleis_X(DiPla_StartGleis(Dix))           'Koordinaten des Startgleises = StartPunkt
        StrY = StaZi_Gleis_Y(DiPla_StartGleis(Dix))
        StrY_Alt = StrY

        ' The first step is taken before the loop, so the start cell itself is never recorded in
        ' the path.
        StrX = StrX + StrStepX                                      ' StartPunkt + 1 Schritt (Achtung StrStep kann neg. sein)
        StrY = StrY + StrStepY                                      ' StartPunkt + 1 Schritt (Achtung StrStep kann neg. sein)

        ' The loop leaves normally only through Exit Do at the target; every other exit is an Exit
        ' Sub through an error label.
        Do
            'Erstes mögliches Zielgleis erreicht

            If GlAnl_StartZiel(StrX, StrY) = DiPla_ZielGleise(Dix) Then
                ' Success test: the cell carries the target's signal index.
                Exit Do
            End If

            Dim BlkInd As Int16
            BlkInd = GlAnl_GleisNummerInd(StrX, StrY)

            ' A straight piece whose signal's first character matches the travel direction has an
            ' empty Then branch. Control therefore falls through to L_20100 and backtracks, so the
            ' cell acts as a dead end.
            If GlAnl_GleisSymbol(StrX, StrY) = 12 And SigRicht = Mid(EEP_SignalRicht(BlkInd), 1, 1) Then

            Else

                ' A step not marked "V" stores its cell; symbols 4–11 are marked "P" and the rest
                ' "X". For a "V" step, only the later steps are reset so that they are evaluated
                ' afresh.
                If DiPla_Weg_V(Dix, xWeg) <> "V" Then
                    DiPla_Weg_X(Dix, xWeg) = StrX
                    DiPla_Weg_Y(Dix, xWeg) = StrY
                    If GlAnl_GleisSymbol(StrX, StrY) > 3 And GlAnl_GleisSymbol(StrX, StrY) < 12 Then
                        DiPla_Weg_V(Dix, xWeg) = Chr(80)                  'nicht weiterverarbeiten
                    Else
                        DiPla_Weg_V(Dix, xWeg) = Chr(88)                  'noch nicht weiterverarbeiten
                    End If
                Else
                    For xxyy = xWeg + 1 To DiPla_DimWeg - 1
                        DiPla_Weg_V(Dix, xxyy) = Chr(88)
                        DiPla_Weg_N(Dix, xxyy) = False
                        DiPla_Weg_M(Dix, xxyy) = False
                        DiPla_Weg_S(Dix, xxyy) = False
                    Next
                End If
                DiPla_Weg_R(Dix, xWeg) = KzZielRicht_WO

                'Mögliche Verbindungen untersuchen (Nord, Mitte, Süd)
                If DiPla_Weg_V(Dix, xWeg) = "V" Then
                    StrY_Alt = StrY

                    Select Case DiPla_Weg_W(Dix, xWeg)
                        Case "S"
                            StrY = StrY + 1                     'Richtung S
                        Case "N"
                            StrY = StrY - 1                     'Richtung N
                    End Select
                Else
                    ' P87 fills the shared Weg_Nord/Weg_Mitte/Weg_Süd flags for the current cell.
                    P87_FolgeWegAlternativen(Weg_Nord, Weg_Mitte, Weg_Süd, StrX, StrY, StrY_Alt, StrStepX, StrStepY, KzZielRicht_WO)
                    StrY_Alt = StrY

                    ' No way on at all triggers backtracking.
                    If Weg_Nord = False And Weg_Mitte = False And Weg_Süd = False Then
                        GoTo L_20100            'Keine Wegmöglichkeiten
                    End If

                    ' When exactly one way is open it is taken directly: middle keeps the row,
                    ' south adds 1 and north subtracts 1.
                    If Weg_Nord = False And Weg_Süd = False Then
                        DiPla_Weg_W(Dix, xWeg) = "M"
                    Else
                        If Weg_Nord = False And Weg_Mitte = False Then
                            StrY = StrY + 1
                            DiPla_Weg_W(Dix, xWeg) = "S"
                        Else
                            If Weg_Süd = False And Weg_Mitte = False Then
                                StrY = StrY - 1
                                DiPla_Weg_W(Dix, xWeg) = "N"
                            Else
                                ' Two or more ways open: the step becomes branch point "A" and the
                                ' KzFahrStr flags pick the try order. L False jumps to
                                ' south-first. L True while heading "O" jumps to north-first.
                                ' Otherwise R False gives north-first, and R True falls on to the
                                ' M test.
                                DiPla_Weg_V(Dix, xWeg) = Chr(65)      'Grund für Abbruch

                                If KzFahrStr_L = True Then
                                    If KzZielRicht_WO = "O" Then
                                        GoTo L_10250
                                    End If
                                Else
                                    GoTo L_10200
                                End If
                                If KzFahrStr_R = True Then
                                    If KzZielRicht_WO = "O" Then
                                        GoTo L_10200
                                    End If
                                Else
                                    GoTo L_10250
                                End If
                                If KzFahrStr_M = True Then
                                    If KzZielRicht_WO = "O" Then
                                        GoTo L_10050
                                    Else
                                        GoTo L_10150
                                    End If
                                Else
                                    GoTo L_10100
                                End If

' Order for heading "O": south first if the target row is below, otherwise middle first.
L_10050:

                                If ZielY > StrY Then
                                    P16WegSued(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegMitte(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegNord(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300

                                Else
                                    P16WegMitte(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegSued(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegNord(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                End If
                                GoTo L_20100

' Mirror order for heading west: north first if the target row is above, otherwise middle first.
L_10150:
                                If ZielY < StrY Then
                                    'Weg_Nord zuerst
                                    P16WegNord(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegMitte(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegSued(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300

                                Else
                                    P16WegMitte(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegNord(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                    P16WegSued(KzOK, Dix)
                                    If KzOK = True Then GoTo L_10300
                                End If
                                GoTo L_20100

L_10100:
                                ' With no M flag set, heading "O" tries south first and any other
                                ' heading tries north first.
                                If KzZielRicht_WO = "O" Then                 'schon in WoPo? Ziel schon im WoPo-Bereich?
                                    GoTo L_10200
                                End If
L_10250:
                                P16WegNord(KzOK, Dix)
                                If KzOK = True Then GoTo L_10300
                                P16WegMitte(KzOK, Dix)
                                If KzOK = True Then GoTo L_10300
                                P16WegSued(KzOK, Dix)
                                If KzOK = True Then GoTo L_10300

                                GoTo L_20100

L_10200:
                                ' Each helper succeeds only for an open branch not yet tried at
                                ' this step, so a revisited "A" step moves on to its remaining
                                ' branches. When all are used up, it backtracks.
                                P16WegSued(KzOK, Dix)
                                If KzOK = True Then GoTo L_10300
                                P16WegMitte(KzOK, Dix)
                                If KzOK = True Then GoTo L_10300
                                P16WegNord(KzOK, Dix)
                                If KzOK = True Then GoTo L_10300
                                GoTo L_20100

                            End If
                        End If
                    End If
                End If
' Reached after any branch choice and after single-way steps.
L_10300:
                'Schleifenzähler
                StrX = StrX + StrStepX  'nächste Spalte

                ' Leaving the grid to the east counts as a dead end.
                If StrX > 100 Then
                    GoTo L_20100
                End If

                ' The step limit is checked before the increment, so 254 is the last usable step.
                If xWeg = 254 Then                      'Maximale Lauflänge überschritten
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-F08-P1606"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                    C1.KzFehler = True
                    Exit Sub
                Else
                    xWeg = xWeg + 1
                End If
                ' The threshold DiPla_DimWeg - 2 leaves room for index xWeg + 1, which the end
                ' marker after the loop writes. Example: with 11 columns, step 10 triggers P60.
                If xWeg > DiPla_DimWeg - 2 Then P60_DimDiAnpassenWege()

                Continue Do
            End If

' Backtracking. At step 0 nothing is left to try: the branch flags are cleared up to the first 255
' entry and the route fails.
L_20100:

            If xWeg = 0 Then

                For xxyy = 0 To DiPla_DimWeg - 1
                    If DiPla_Weg_X(Dix, xxyy) = 255 Then Exit For
                    DiPla_Weg_N(Dix, xxyy) = False
                    DiPla_Weg_M(Dix, xxyy) = False
                    DiPla_Weg_S(Dix, xxyy) = False
                Next
                GoTo L_20150
            End If

            'Подготовка следующей Обработки
            prev = xWeg
            ' Steps back one at a time. A "V" step aborts the route, plain steps are skipped, and
            ' an "A" step becomes the new resume point.
            xWeg = xWeg - 1
            If DiPla_Weg_V(Dix, xWeg) = "V" Then
                GoTo L_20200
            End If

            If DiPla_Weg_V(Dix, xWeg) <> "A" Then
                GoTo L_20100
            End If

            ' Resumes at the branch cell with W reset. Its own N/M/S flags stay set, so the loop's
            ' next pass through the branch order picks an untried direction.
            StrX = DiPla_Weg_X(Dix, xWeg)
            StrY = DiPla_Weg_Y(Dix, xWeg)
            DiPla_Weg_W(Dix, xWeg) = "X"


            ' Later steps lose their tried flags because a different branch may reach different
            ' cells.
            For xxyy = prev To DiPla_DimWeg - 1
                If DiPla_Weg_X(Dix, xxyy) = 255 Then Exit For
                DiPla_Weg_N(Dix, xxyy) = False
                DiPla_Weg_M(Dix, xxyy) = False
                DiPla_Weg_S(Dix, xxyy) = False
            Next xxyy

            ' Restores the row of the step before the branch as the previous row for P87; at step
            ' 0 the current row is used.
            If xWeg <> 0 Then
                StrY_Alt = DiPla_Weg_Y(Dix, xWeg - 1)
            Else
                StrY_Alt = StrY
            End If
        Loop

        ' The step that reached the target gets column 128, and the step after it gets 255, the
        ' end value other loops stop at.
        DiPla_Weg_X(Dix, xWeg) = 128
        DiPla_Weg_V(Dix, xWeg) = Chr(88)
        DiPla_Weg_W(Dix, xWeg) = Chr(88)
        DiPla_Weg_R(Dix, xWeg) = Chr(88)

        DiPla_Weg_X(Dix, xWeg + 1) = 255
        DiPla_Weg_V(Dix, xWeg + 1) = Chr(88)
        DiPla_Weg_W(Dix, xWeg + 1) = Chr(88)
        DiPla_Weg_R(Dix, xWeg + 1) = Chr(88)
        KzWeicheSchaltErl = True
        Exit Sub

' All four failure exits only set the flag; L_20000 is reached after DiPla_ZielGleise has already
' been reset to 255.
L_20000:

        C1.KzFehler = True
        Exit Sub

L_20050:

        C1.KzFehler = True
        Exit Sub

L_20150:

        C1.KzFehler = True
        Exit Sub

L_20200:

        C1.KzFehler = True
        Exit Sub
    End Sub 'RoutenPlanung
    ''' <summary>
    ''' Takes the north branch only if P87 allowed it and it is untried at this step. It marks the
    ''' branch tried, records "N" and moves StrY up one row (smaller Y).
    ''' </summary>
    Private Sub P16WegNord(ByRef KzOK As Boolean, ByVal Dix As Byte)

        KzOK = False
        If Weg_Nord = True Then
            If DiPla_Weg_N(Dix, xWeg) = False Then
                DiPla_Weg_N(Dix, xWeg) = True
                DiPla_Weg_W(Dix, xWeg) = "N"
                StrY = StrY - 1
                KzOK = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same rule for the middle branch, but the row does not change.
    ''' </summary>
    Private Sub P16WegMitte(ByRef KzOK As Boolean, ByVal Dix As Byte)

        KzOK = False
        If Weg_Mitte = True Then
            If DiPla_Weg_M(Dix, xWeg) = False Then
                DiPla_Weg_M(Dix, xWeg) = True
                DiPla_Weg_W(Dix, xWeg) = "M"
                KzOK = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Same rule for the south branch; StrY moves down one row (larger Y).
    ''' </summary>
    Private Sub P16WegSued(ByRef KzOK As Boolean, ByVal Dix As Byte)

        KzOK = False
        If Weg_Süd = True Then
            If DiPla_Weg_S(Dix, xWeg) = False Then
                DiPla_Weg_S(Dix, xWeg) = True
                DiPla_Weg_W(Dix, xWeg) = "S"
                StrY = StrY + 1
                KzOK = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs the follow-up steps in a fixed order and stops early when the error flag is set after
    ''' P68, P22 or P25. P21, P23 and P24 are followed by no check.
    ''' </summary>
    Private Sub P20_SteuerStrecken()

        P68_TELLAVEL_MoeglicheVerbindungenErmitteln()
        If C1.KzFehler = True Then
            Exit Sub
        End If
        P21_KnotenImGleisfeldFeststellen()
        P22_KnotenRelevanzFeststellen()
        If C1.KzFehler = True Then
            Exit Sub
        End If
        P23_WeichenVerwalten()
        P24_PassivZieleVerwalten()
        P25_SteuerStreckeDefinieren()
        If C1.KzFehler = True Then
            Exit Sub
        End If

    End Sub
End Class
