' Assigns shared node numbers to the corners of track-grid cells, then collects the node numbers
' passed by each computed switch route (TELLAVEL) and each service-plan route (DiPla). P21 must
' run before P22, because P22 reads the GlAnl_Knoten strings that P21 writes. For each step, P22
' builds a six-character key and looks it up in Kno_Sarea. It then uses P22A to decide whether the
' step's nodes count, P22B to pick a node number and stop letter per corner, and P22C to record
' exit positions. Finally, nodes used by fewer than two routes and absent from the other route
' family are zeroed, with P22D and P22E doing the cross lookups.
Option Strict Off
Option Explicit On

Partial Public Class Form7
    Inherits System.Windows.Forms.Form

    Private Sub P21_KnotenImGleisfeldFeststellen()

        ' Ziel: Knoten der Gleisfelder festlegen.
        ' KnotenDef1 nennt je Symbol und Ausrichtung ("092") die Ecken des Feldes mit Knoten:
        ' A oben links, B oben rechts, C unten links, D unten rechts. Ein Knoten ist ein Eckpunkt
        ' und hat eine laufende Nummer, die jedes Feld an dieser Ecke in seinem Platz führt.
        ' GlAnl_Knoten: vier Plätze A-D zu 3 Stellen, "---" = kein Knoten an dieser Ecke.

        Dim Spalte, Zeile As Short
        Dim x, j As Byte
        Dim s As String
        Dim KnotenNr As Short = 0
        ' EckNr holds the node number per grid point, 0 meaning none yet. Neighbouring cells share
        ' points, so a point keeps the number of the first cell that claims it: cell (3,5) corner
        ' B and cell (4,5) corner A both land on point (4,5) and write the same number. Indices go
        ' up to 101, so Spalte+1 and Zeile+1 must stay within that.
        Dim EckNr(101, 101) As Short

        ' Scanning row by row, left to right, numbers grid points in order of first appearance,
        ' starting at 1.
        For Zeile = Gly_Low To Gly_High
            For Spalte = Glx_Low To Glx_High
                ' Reset for every cell, so a cell with symbol 255 or without a matching Kno_Q row
                ' is left as twelve dashes.
                s = "------------"
                If GlAnl_GleisSymbol(Spalte, Zeile) <> 255 Then
                    For x = 0 To 30
                        ' The key is the two-digit symbol plus the one-digit orientation; symbol 9
                        ' with orientation 2 gives "092".
                        If Kno_Q(x) = GlAnl_GleisSymbol(Spalte, Zeile).ToString("00") & GlAnl_Ausrichtung(Spalte, Zeile).ToString("0") Then
                            For j = 0 To 3
                                ' Kno_Z(x) lists the corner letters of the matched row; j runs
                                ' 0..3 for A..D. Mod and \ bind before +, so j=3 gives point
                                ' (Spalte+1, Zeile+1).
                                If InStr(Kno_Z(x), Chr(65 + j)) > 0 Then
                                    ' Die Ecke j liegt am Punkt (Spalte + j Mod 2, Zeile + j \ 2).
                                    If EckNr(Spalte + j Mod 2, Zeile + j \ 2) = 0 Then
                                        KnotenNr = KnotenNr + 1
                                        EckNr(Spalte + j Mod 2, Zeile + j \ 2) = KnotenNr
                                    End If
                                    Mid(s, 1 + j * 3, 3) = EckNr(Spalte + j Mod 2, Zeile + j \ 2).ToString("000")
                                End If
                            Next j
                            ' Only the first matching row of Kno_Q is used.
                            Exit For
                        End If
                    Next x
                End If
                GlAnl_Knoten(Spalte, Zeile) = s
            Next Spalte
        Next Zeile

    End Sub

    '*********************************************************************
    '** Zuordnung von Gleissymbolen zu berechneten Wegen                **
    '*********************************************************************
    Private Sub P22_KnotenRelevanzFeststellen()

        Dim Funktion As Char
        Dim i, j As Byte
        Dim KnotStop As Char
        ' Usage counts and the nodes of the switch routes start over for every pass.
        ReDim TELLAVEL_Knoten_AnzVerwend(0)
        TELLAVEL_Knoten_AnzVerwend_Dim = 0
        ' Rows 0..255 cover every value the Byte counter t can take.
        ReDim TELLAVEL_WeiStra_Knoten(255, TELLAVEL_WeiStra_Knoten_Dim)

        Dim t As Byte = 0
        Dim wx As Short
        Dim GleisSymbolText As String = "      "

        Dim Symbol_Knoten As String
        Dim c As Byte
        Dim f As Byte
        Dim GleisSymbol, Ausrichtung As Byte
        Dim WegEingang As Char
        Dim PunktTyp As Char
        Dim KnotenRelevant As Boolean
        Dim WeichenStation_x, WeichenStation_y As Byte
        Dim SymbolStation As Byte
        Dim AusrichtungStation As Byte
        Dim Index1 As Short
        Dim WegIndex, Wegindex2 As Short
        Dim KnotenNr As Short

        '*** Weichensymbol für ersten Weg feststellen ***
        Do Until t > TELLAVEL_WeiStra_Ind - 1 OrElse TELLAVEL_WeiStep_X(wx + 1) = 255
            wx = TELLAVEL_WeiStra_ErstStep(t)
            TELLAVEL_WeiStra_Knoten_Ind = 0

            ' Steps of one route run from TELLAVEL_WeiStra_ErstStep(t) up to a 128 separator or
            ' 255 end marker. A route whose start is 255 contributes no steps.
            Do Until TELLAVEL_WeiStep_X(wx) = 128 Or TELLAVEL_WeiStep_X(wx) = 255 Or TELLAVEL_WeiStra_Start(t) = 255    ' Ende erreicht (Systemtrenner)

                WeichenStation_x = TELLAVEL_WeiStep_X(wx)
                WeichenStation_y = TELLAVEL_WeiStep_Y(wx)
                GleisSymbol = GlAnl_GleisSymbol(WeichenStation_x, WeichenStation_y)
                Ausrichtung = GlAnl_Ausrichtung(WeichenStation_x, WeichenStation_y)

                Symbol_Knoten = GlAnl_Knoten(WeichenStation_x, WeichenStation_y)
                ' Cells without any corner node need no key and no Kno_Sarea entry, so they are
                ' skipped.
                If Symbol_Knoten <> "------------" Then
                Else
                    GoTo naechsterSchritt
                End If

                If wx <> TELLAVEL_WeiStra_ErstStep(t) Then
                    WegEingang = TELLAVEL_WeiStep_W(wx - 1)
                Else
                    WegEingang = "M"
                End If

                ' Ermittlung des Wegeingangs für die Startmarkierung um den letzten Wegeausgang feststellen zu können! 
                SymbolStation = GlAnl_GleisSymbol(StaZi_Gleis_X(TELLAVEL_WeiStra_Start(t)), StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(t)))
                AusrichtungStation = GlAnl_Ausrichtung(StaZi_Gleis_X(TELLAVEL_WeiStra_Start(t)), StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(t)))
                ' For later steps the entry letter comes from the previous step. The first step
                ' uses its own letter and passes index 0, as the DiPla pass does at WegIndex 0.
                If wx <> TELLAVEL_WeiStra_ErstStep(t) Then
                    Index1 = wx - 1
                    Wegindex2 = wx
                Else
                    Index1 = wx
                    Wegindex2 = 0
                End If

                WegEingang = TELLAVEL_WeiStep_W(Index1)
                ' P31 is called for the point type (PunktTyp) that goes into the key below.
                Call P31_WegEingangErmitteln(Wegindex2, SymbolStation, AusrichtungStation, TELLAVEL_WeiStep_R(wx), WegEingang, PunktTyp)

                ' Key layout: symbol (2), orientation (1), R letter, PunktTyp, W letter. Symbol 9
                ' with orientation 2 starts the key with "092".
                Mid(GleisSymbolText, 1, 2) = GleisSymbol.ToString("00")
                Mid(GleisSymbolText, 3, 1) = Ausrichtung.ToString("0")
                Mid(GleisSymbolText, 4, 1) = TELLAVEL_WeiStep_R(wx)
                Mid(GleisSymbolText, 5, 1) = PunktTyp
                Mid(GleisSymbolText, 6, 1) = TELLAVEL_WeiStep_W(wx)

                ' When the key is found, f keeps the matching row, and P22B uses it to read the
                ' per-corner function and stop columns.
                For f = 0 To 200
                    If Kno_Sarea(f) = GleisSymbolText Then GoTo weiter

                Next f
                ' Abbruch - Knotensymbol im Suchbereich nicht gefunden 
                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"
                Fehl_Code = "A-F33-P2203"
                Fehl_Inserts(0) = GleisSymbolText
                Fehl_Detail = True
                Call P99_FehlerBehandlung()

                Me.Refresh()

                C1.KzFehler = True
                C1.KzFehler = True
                Exit Sub

weiter:
                ' P30 derives the switch function letter; it may set C1.KzFehler, which ends the
                ' procedure.
                Call P30_WeichenFunktionErmitteln(GleisSymbol, Ausrichtung, TELLAVEL_WeiStep_R(wx), PunktTyp, TELLAVEL_WeiStep_W(wx), Funktion)
                If C1.KzFehler = True Then Exit Sub
                ' P22A receives PunktTyp in its entry-letter parameter.
                Call P22A_KnotenRelevanzFeststellen(Funktion, GleisSymbol, Ausrichtung, Symbol_Knoten, PunktTyp, KnotenRelevant)

                If KnotenRelevant = True Then
                    For j = 0 To 3
                        ' Reset per corner, because P22B leaves KnotenNr untouched when the
                        ' corner's function does not match.
                        KnotenNr = 0

                        If Mid(Symbol_Knoten, 1 + j * 3, 3) <> "---" Then
                            Call P22B_KnotenNummerFeststellen(j, Funktion, Symbol_Knoten, KnotStop, f, KnotenNr)

                            If KnotenNr <> 0 Then
                                ' Stored in the current route's row at
                                ' TELLAVEL_WeiStra_Knoten_Ind. That index was reset to 0 at the
                                ' route start, and P3220 is called after each store.
                                TELLAVEL_WeiStra_Knoten(t, TELLAVEL_WeiStra_Knoten_Ind) = KnotenNr
                                Call P3220_TELLAVELWeiStraKnotenInd_Einstellen()
                                Call P22C_KnotenAusgaengeVerwalten(KnotenNr, WeichenStation_x, WeichenStation_y, KnotStop)
                                ' Feeds TELLAVEL_Knoten_AnzVerwend, which the final pruning
                                ' compares against 2.
                                Call P3222_TELLAVEL_Knoten_AnzVerwendEinstellen(KnotenNr)
                            End If
                        End If
                    Next j
                End If

naechsterSchritt:
                wx += 1

            Loop

            t += 1
        Loop

        '------------------------------------------------------------------------------
        ' ermitteln der Knoten eines Dienstplanweges (-> Zugweg / Rangierweg)
        '------------------------------------------------------------------------------

        Dim KnotenListeTreffer As Boolean

        '****************************************************************************

        '*** zuerst Zugfahrstr für die Ermittlung der Knoten vorbereiten:
        'Auch am Fahrstr. Ende auf dem letzten Symbol wird ein Block-Symbol benötig (ADR alle 16 steht!).
        'Da die DiPla-Fahrstr. jedoch genau bei der Zielposition beendet wurden, muss hier für die Knotenaktion 1 Pos. zurückgegangen werden.

        i = 0
        ' Same scheme as the switch-route pass, but over each service-plan route i; its nodes go
        ' to DiPla_KonfliktKnoWeg1.
        Do Until i > DiPla_Index - 1 ' Hauptschleife für alle Zugfahrstrassen

            '==================================================================================================================================================================

            DiPla_IndKnoten = 0
            DiPla_IndKnoWeg1 = 0
            DiPla_IndKnoWeg2 = 0

            ' A route with target 255 is skipped, so its node lists get no new entries in this
            ' pass.
            If DiPla_ZielGleise(i) <> 255 Then   ' 2015-04-02   - Block-Fahrtstr. ist nicht komplett

                c = 1
                WegIndex = 0
                DiPla_IndKnoten = 0
                DiPla_IndKnoWeg1 = 0
                DiPla_IndKnoWeg2 = 0


                Do Until WegIndex > DiPla_DimWeg Or DiPla_Weg_X(i, WegIndex) = 255 ' Änderung von 0 auf 255

                    ' A 128 entry separates route parts; it is skipped without lookup.
                    If DiPla_Weg_X(i, WegIndex) = 128 Then c = 2 : GoTo wegende

                    WeichenStation_x = DiPla_Weg_X(i, WegIndex)
                    WeichenStation_y = DiPla_Weg_Y(i, WegIndex)
                    GleisSymbol = GlAnl_GleisSymbol(WeichenStation_x, WeichenStation_y)
                    Ausrichtung = GlAnl_Ausrichtung(WeichenStation_x, WeichenStation_y)

                    '----------------------------------------------------------------------------------------
                    Symbol_Knoten = GlAnl_Knoten(WeichenStation_x, WeichenStation_y)
                    If Symbol_Knoten <> "------------" Then
                    Else
                        GoTo wegende
                    End If

                    If WegIndex <> 0 Then ' = Sartpos des DiPlaWegs

                        ' The entry letter normally comes from the previous step; if that step
                        ' carries "X", the current step's own letter is used instead.
                        If DiPla_Weg_W(i, WegIndex - 1) = "X" Then
                            WegEingang = DiPla_Weg_W(i, WegIndex)
                        Else
                            WegEingang = DiPla_Weg_W(i, WegIndex - 1)
                        End If

                    Else
                        WegEingang = "M"
                    End If

                    ' Ermittlung des Wegeingangs für die Startmarkierung um den letzten Wegeausgang feststellen zu können! 
                    SymbolStation = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(i)), StaZi_Gleis_Y(DiPla_StartGleis(i)))
                    AusrichtungStation = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(i)), StaZi_Gleis_Y(DiPla_StartGleis(i)))
                    If WegIndex <> 0 Then
                        If DiPla_Weg_W(i, WegIndex - 1) = "X" Then
                            Index1 = WegIndex
                        Else
                            Index1 = WegIndex - 1
                        End If
                    Else
                        Index1 = WegIndex

                    End If

                    WegEingang = DiPla_Weg_W(i, Index1)              '21.11.2007
                    ' WegIndex is 0 only at the route's start position.
                    Call P31_WegEingangErmitteln(WegIndex, SymbolStation, AusrichtungStation, DiPla_Weg_R(i, WegIndex), WegEingang, PunktTyp)

                    Mid(GleisSymbolText, 1, 2) = GleisSymbol.ToString("00")
                    Mid(GleisSymbolText, 3, 1) = Ausrichtung.ToString("0")
                    Mid(GleisSymbolText, 4, 1) = DiPla_Weg_R(i, WegIndex)
                    Mid(GleisSymbolText, 5, 1) = PunktTyp
                    Mid(GleisSymbolText, 6, 1) = DiPla_Weg_W(i, WegIndex)

                    For f = 0 To 200
                        If Kno_Sarea(f) = GleisSymbolText Then GoTo weiter2

                    Next f
                    ' Abbruch - Knotensymbol im Suchbereich nicht gefunden 
                    Call P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-F33-P2203"
                    Fehl_Inserts(0) = GleisSymbolText
                    Fehl_Detail = True
                    Call P99_FehlerBehandlung()

                    Me.Refresh()

                    C1.KzFehler = True
                    C1.KzFehler = True
                    Exit Sub


weiter2:
                    Call P30_WeichenFunktionErmitteln(GleisSymbol, Ausrichtung, DiPla_Weg_R(i, WegIndex), PunktTyp, DiPla_Weg_W(i, WegIndex), Funktion)
                    If C1.KzFehler = True Then Exit Sub

                    Call P22A_KnotenRelevanzFeststellen(Funktion, GleisSymbol, Ausrichtung, Symbol_Knoten, PunktTyp, KnotenRelevant)
                    ' Non-relevant steps contribute no nodes.
                    If KnotenRelevant = False Then GoTo wegende

                    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    '** neue Programmzeilen: Kontrolle aller Knoten-Symbole                                                                                       26.07.2011
                    For j = 0 To 3
                        KnotenNr = 0

                        If Mid(Symbol_Knoten, 1 + j * 3, 3) <> "---" Then
                            Call P22B_KnotenNummerFeststellen(j, Funktion, Symbol_Knoten, KnotStop, f, KnotenNr)

                            If KnotenNr <> 0 Then
                                ' No P3222 call here, so TELLAVEL_Knoten_AnzVerwend counts
                                ' switch-route uses only.
                                DiPla_KonfliktKnoWeg1(i, DiPla_IndKnoWeg1) = KnotenNr
                                Call P3202_DiPla_NaechstenIndKnoWeg1Einstellen()   ' 2015-03-16
                                Call P22C_KnotenAusgaengeVerwalten(KnotenNr, WeichenStation_x, WeichenStation_y, KnotStop)
                            End If
                        End If
                    Next j
wegende:
                    WegIndex += 1
                Loop
            End If
            i += 1
        Loop
        '****************************************************************************
        i = 0
' Label loop over the routes. It always runs once for i=0, even when DiPla_Index is 0.
KnotenUebernehmen:
        DiPla_IndKnoten = 0
        ' Moves the nonzero entries of KnoWeg1 into KonfliktKnoten from slot 0 upward, closing
        ' gaps, and zeroes each moved entry.
        For f = 0 To DiPla_DimKnoWeg1                             ' Schleife für alle Knoten-Symbole
            If DiPla_KonfliktKnoWeg1(i, f) <> 0 Then
                DiPla_KonfliktKnoten(i, DiPla_IndKnoten) = DiPla_KonfliktKnoWeg1(i, f)
                DiPla_KonfliktKnoWeg1(i, f) = 0
                Call P3201_DiPla_NaechstenIndKnotenEinstellen()
            End If
        Next f

        ' Counts, per Kno_Ind set by P3204, how many list entries across all routes name that
        ' node; a node listed twice in one route counts twice.
        For f = 0 To DiPla_DimKnoten
            If DiPla_KonfliktKnoten(i, f) <> 0 Then
                Call P3204_Index_Kno_IndEinstellen(DiPla_KonfliktKnoten(i, f))
                Kno_AnzProKnoten(Kno_Ind) += 1
            End If
        Next f
        i += 1
        If i < DiPla_Index Then GoTo KnotenUebernehmen
        '****************************************************************************


        If DiPla_DimKnoten <> 0 Then

            For i = 0 To DiPla_Index - 1

                For f = 0 To DiPla_DimKnoten
                    Call P22D_PruefenObKnotenInGBSbenutzt(DiPla_KonfliktKnoten(i, f), KnotenListeTreffer)
                    If KnotenListeTreffer = False Then
                        ' A node kept out of every switch route and counted once in total is
                        ' dropped. A node with count 2, or present in any switch route, stays.
                        If Kno_AnzProKnoten(DiPla_KonfliktKnoten(i, f)) < 2 Then DiPla_KonfliktKnoten(i, f) = 0
                    End If
                Next f

                For f = 0 To DiPla_DimKnoWeg1
                    Call P22D_PruefenObKnotenInGBSbenutzt(DiPla_KonfliktKnoWeg1(i, f), KnotenListeTreffer)
                    If KnotenListeTreffer = False Then
                        If Kno_AnzProKnoten(DiPla_KonfliktKnoWeg1(i, f)) < 2 Then DiPla_KonfliktKnoWeg1(i, f) = 0
                    End If
                Next f

                For f = 0 To DiPla_DimKnoWeg2
                    Call P22D_PruefenObKnotenInGBSbenutzt(DiPla_KonfliktKnoWeg2(i, f), KnotenListeTreffer)
                    If KnotenListeTreffer = False Then
                        If Kno_AnzProKnoten(DiPla_KonfliktKnoWeg2(i, f)) < 2 Then DiPla_KonfliktKnoWeg2(i, f) = 0
                    End If
                Next f
            Next i
        End If

        ' Runs after the DiPla pruning, so it sees the pruned lists. For example, a node used once
        ' by a switch route and once by a service-plan route survives in both: the DiPla entry was
        ' kept because P22D found it, and this entry is kept because P22E finds it.
        For t = 0 To TELLAVEL_AnzWeiStra
            For f = 0 To TELLAVEL_WeiStra_Knoten_Dim
                If TELLAVEL_WeiStra_Knoten(t, f) <> 0 Then
                    KnotenNr = TELLAVEL_WeiStra_Knoten(t, f)
                    ' Only nodes used fewer than twice among switch routes are candidates for
                    ' removal.
                    If TELLAVEL_Knoten_AnzVerwend(KnotenNr) < 2 Then                          ' 11.4.2013
                        Call P22E_PruefenObKnotenInDienstplanBenutzt(KnotenNr, KnotenListeTreffer)
                        If KnotenListeTreffer = False Then TELLAVEL_WeiStra_Knoten(t, f) = 0
                    End If
                End If
            Next
        Next


    End Sub

    '*********************************************************************
    '** Zuordnung von Gleissymbolen zu berechneten Wegen                **
    '*********************************************************************
    Private Sub P22A_KnotenRelevanzFeststellen(ByVal Funktion As Char, ByVal s As Byte, ByVal a As Byte, ByVal Symbol_Knoten As String, _
                                                ByVal WegEingang As Char, ByRef KzRelevant As Boolean)

        Dim i As Byte
        ' Any function other than "X" is always relevant. Under "X", symbols 4, 5, 6, 7 and 10
        ' never are. Symbol 9 is relevant only if every corner carrying a node passes its
        ' entry/orientation test below; other symbols are relevant.
        KzRelevant = False

        If Funktion = "X" Then
            If s = 4 Or s = 5 Or s = 6 Or s = 7 Or s = 10 Then Exit Sub

            If s = 9 Then
                For i = 0 To 3
                    If Mid(Symbol_Knoten, 1 + i * 3, 3) <> "---" Then
                        Select Case i
                            Case 0
                                ' Corner A needs entry "N" with orientation 2, B "N" with 0, C "S"
                                ' with 3, D "S" with 1. For example, symbol 9 with orientation 0
                                ' and a node only at B is relevant with entry "N" but not with
                                ' "S".
                                If WegEingang <> "N" Or a <> 2 Then Exit Sub
                            Case 1
                                If WegEingang <> "N" Or a <> 0 Then Exit Sub
                            Case 2
                                If WegEingang <> "S" Or a <> 3 Then Exit Sub
                            Case Else
                                If WegEingang <> "S" Or a <> 1 Then Exit Sub
                        End Select
                    End If
                Next i
            End If
        End If

        KzRelevant = True

    End Sub


    '*********************************************************************
    '** Knotennummer und Stop-Kennung ermitteln                         **
    '*********************************************************************
    Private Sub P22B_KnotenNummerFeststellen(ByVal x As Byte, ByVal Funktion As Char, ByVal Symbol_Knoten As String, _
                                                ByRef KnotenStop As Char, ByVal k As Byte, ByRef KnotenNr As Short)
        ' Corner x picks which function column (Kno_QAFu..Kno_QDFu) of table row k must equal
        ' Funktion. On a match, the corner's node number and its stop letter are returned;
        ' otherwise both outputs keep their previous values.
        Select Case x
            Case 0
                If Kno_QAFu(k) = Funktion Then
                    ' With Option Strict Off the three-digit slot converts implicitly, so "007"
                    ' gives 7.
                    KnotenNr = Mid(Symbol_Knoten, 1 + x * 3, 3)
                    KnotenStop = Kno_QALs(k)
                End If
            Case 1
                If Kno_QBFu(k) = Funktion Then
                    KnotenNr = Mid(Symbol_Knoten, 1 + x * 3, 3)
                    KnotenStop = Kno_QBLs(k)
                End If
            Case 2
                If Kno_QCFu(k) = Funktion Then
                    KnotenNr = Mid(Symbol_Knoten, 1 + x * 3, 3)
                    KnotenStop = Kno_QCLs(k)
                End If
            Case Else
                If Kno_QDFu(k) = Funktion Then
                    KnotenNr = Mid(Symbol_Knoten, 1 + x * 3, 3)
                    KnotenStop = Kno_QDLs(k)
                End If
        End Select
    End Sub

    '*********************************************************************
    '** Verwaltung Knotenausgänge / -stop                              **
    '*********************************************************************
    Private Sub P22C_KnotenAusgaengeVerwalten(ByVal KnotenNr As Short, ByVal PosX As Byte, ByVal PosY As Byte, ByVal KnotenStop As Char)

        ' KnotenAnzGes becomes the highest node number seen so far. P3204 then sets Kno_Ind for
        ' this node before the arrays are written.
        If KnotenNr > KnotenAnzGes Then KnotenAnzGes = KnotenNr
        Call P3204_Index_Kno_IndEinstellen(KnotenNr)

        Select Case KnotenStop
            Case "A"
                ' The stop letter picks the diagonal neighbour in that corner's direction. For
                ' example, PosX 10, PosY 4 with stop "B" stores (11,3); any letter other than A, B
                ' or C is treated as D.
                Kno_LoeQA_PosX(Kno_Ind) = PosX - 1
                Kno_LoeQA_PosY(Kno_Ind) = PosY - 1
            Case "B"
                Kno_LoeQB_PosX(Kno_Ind) = PosX + 1
                Kno_LoeQB_PosY(Kno_Ind) = PosY - 1
            Case "C"
                Kno_LoeQC_PosX(Kno_Ind) = PosX - 1
                Kno_LoeQC_PosY(Kno_Ind) = PosY + 1
            Case Else
                Kno_LoeQD_PosX(Kno_Ind) = PosX + 1
                Kno_LoeQD_PosY(Kno_Ind) = PosY + 1
        End Select

    End Sub

    '*********************************************************************
    '** Prüfen ob KnotenNr bereits übernommen                           **
    '*********************************************************************
    Private Sub P22D_PruefenObKnotenInGBSbenutzt(ByVal k As Short, ByRef KzKnotenBenutzt As Boolean)

        Dim i As Byte
        Dim wx As Short

        ' Returns True as soon as any switch-route slot holds k. For k = 0 it returns False
        ' without searching, so empty slots never count as a hit.
        KzKnotenBenutzt = False

        If k <> 0 Then

            For wx = 0 To TELLAVEL_AnzWeiStra
                For i = 0 To TELLAVEL_WeiStra_Knoten_Dim
                    If TELLAVEL_WeiStra_Knoten(wx, i) = k Then
                        KzKnotenBenutzt = True
                        Exit Sub
                    End If
                Next i
            Next wx
        End If

    End Sub

    '*********************************************************************
    '** Prüfen ob KnotenNr bereits in Dienstplanwegen benutzt           **
    '*********************************************************************
    Private Sub P22E_PruefenObKnotenInDienstplanBenutzt(ByVal k As Short, ByRef KzKnotenBenutzt As Boolean)

        Dim i As Byte
        Dim j As Byte

        ' Returns True as soon as k appears in any of the three DiPla node lists of any route.
        ' There is no guard for 0; the only caller passes nonzero numbers.
        KzKnotenBenutzt = False

        For i = 0 To DiPla_Index - 1
            For j = 0 To DiPla_DimKnoten
                If DiPla_KonfliktKnoten(i, j) = k Then
                    KzKnotenBenutzt = True
                    Exit Sub
                End If
            Next

            For j = 0 To DiPla_DimKnoWeg1
                If DiPla_KonfliktKnoWeg1(i, j) = k Then
                    KzKnotenBenutzt = True
                    Exit Sub
                End If
            Next

            For j = 0 To DiPla_DimKnoWeg2
                If DiPla_KonfliktKnoWeg2(i, j) = k Then
                    KzKnotenBenutzt = True
                    Exit Sub
                End If
            Next
        Next i

    End Sub


End Class
