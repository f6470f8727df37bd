Option Strict Off
Option Explicit On
Partial Public Class Form7
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The DA parameter hides the Byte field DA of the same name.
    ''' </summary>
    Private Sub P7010G_DienstanweisungFreiSchalten(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)
        Dim Kreuz90 As Char
        Dim DKWNr As Short
        Dim KzLGWMeldend As Boolean 
        Dim i As Byte
        Dim i1 As Byte
        Dim j As Byte
        Dim j1, k1 As Byte
        Dim k As Byte
        Dim m As Byte
        Dim n As Short
        Dim Stellung As Char
        Dim p As Char 
        Dim ua As Short
        Dim w As Short 
        Dim uc, e As Byte
        Dim f, g As Short
        Dim WFSWeicheNr As Short

        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        ' B2 = 9 marks Weg2, which uses target index 0. Any other value is the index itself.
        KzWeg2 = (B2 = 9)
        If KzWeg2 Then ZielIndex = 0 Else ZielIndex = B2 
        ZielNr = DiPla_ZielGleise(DA)
        ' Keeps the original target, because ZielNr is replaced by the partner track below when
        ' the direction reverses. The reversal contact still needs the original track.
        ua = ZielNr
        'Kontakt nach Altem Fahrstrassenbuch bei Weg2
        SchaltSigNr = ZielRef(ZielNr)
        SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        P7010G_KonBauenUndEinfuegen_TypX(False, 0)
        ZielGleis = DiPla_ZielGleise(DA)
        Symbol = GlAnl_GleisSymbol(StaZi_Gleis_X(ZielGleis), StaZi_Gleis_Y(ZielGleis))
        ' The reversal contacts are built only when the target track has symbol 12 and a partner
        ' exists, since 255 marks no partner.
        If Symbol <> 12 Or StaZi_Gleis_P(ZielNr) = 255 Then
        Else
            'Kontakt nach Altem Fahrstrassenbuch bei Weg2 Umkehr
            If DiPla_RichtUmkehr(DA) Then
                Partner_ZielNr = StaZi_Gleis_P(ZielNr)
                ZielNr = Partner_ZielNr
                SchaltSigNr = ZielRef(ZielNr)
                SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
                KOGleisNr = SteuStreck_WSGleisNr(x, y)
                P7010G_KonBauenUndEinfuegen_TypX(False, 0)
            End If
            'Kontakt nach Bedingungsaufruf,immer Wenden 
            If DiPla_RichtUmkehr(DA) Then
                GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(StaZi_Gleis_X(ua), StaZi_Gleis_Y(ua)))
                GleisNr = GleisNr + 1
                Kon_ZielTyp = "M"
                Kon_Typ = "X" 'vb = Ziel neuer Fahrplan
                ' At this point SchaltSigNr and SchaltSigGleis already hold the partner's signal.
                ' The contact sits on the track after the original target (id + 1), with address
                ' type "G" rather than "M".
                Kon_ZielNr = SchaltSigNr
                Kon_ZielAdresse = SchaltSigGleis
                Kon_KontaktAdresseTyp = "G"
                Kon_KontaktAdresse = GleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = "H"
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                Kon_Signal = ""
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
                P71_KontaktEinfuegen()
            End If
        End If

        'Konflikte zu alten Fahrstrassen
        'Gemeinsame Weichen, die in Gegenrichtung befahren werden
        For w = 0 To DiPla_AnzGemAltWeiKonflikte(DA)
            If DiPla_GemWeichenKonflikte(DA, w) <> 0 Then
                If DiPla_GemWeiKonStat(DA, w) = "R" Then
                    If Wei_AnzProWeiche(DiPla_GemWeichenKonflikte(DA, w)) > 1 Then
                        WeicheNr = DiPla_GemWeichenKonflikte(DA, w)
                        SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                        SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                        'Kontakt nach Altem Fahrstrassenbuch  Gemeinsame Weichen
                        P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                    End If
                End If
            End If
        Next w
        'Weichen, die auf alter Fahrstrasse im Konflikt liegen
        ' und in der neuen Fahrstrasse mit Fahrrichtung
        For w = 0 To DiPla_DimWeichen
            If DiPla_KonfliktWeichen(DA, w) <> 0 Then
                If DiPla_KonfliktWeiStat(DA, w) = "R" Then
                    If Wei_AnzProWeiche(DiPla_KonfliktWeichen(DA, w)) > 1 Then
                        WeicheNr = DiPla_KonfliktWeichen(DA, w)
                        SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
                        SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
                        'Kontakt nach Altem Fahrstrassenbuch Konflikt Weiche
                        P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                    End If
                End If
            End If
        Next w
        'Gemeinsame Knoten, die in Gegenrichtung befahren werden
        For w = 0 To DiPla_DimGemKnoten
            If DiPla_GemKnotenKonflikte(DA, w) <> 0 Then
                If Kno_AnzProKnoten(DiPla_GemKnotenKonflikte(DA, w)) > 1 Then
                    KnotenNr = DiPla_GemKnotenKonflikte(DA, w)
                    SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                    'Kontakt nach Altem Fahrstrassenbuch  Gemeinsame Knoten
                    P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                End If
            End If
        Next w
        'Knoten, die auf alter Fahrstrasse im Konflikt liegen
        ' und in der neuen Fahrstrasse mit Fahrrichtung
        For w = 0 To DiPla_DimKnoten
            If DiPla_KonfliktKnoten(DA, w) <> 0 Then
                If Kno_AnzProKnoten(DiPla_KonfliktKnoten(DA, w)) > 1 Then
                    KnotenNr = DiPla_KonfliktKnoten(DA, w)
                    SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
                    SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
                    'Kontakt nach Altem Fahrstrassenbuch Konflikt Knoten
                    P7010G_KonBauenUndEinfuegen_TypX(False, 0)
                End If
            End If
        Next w

        'neue Fahrstrasse,die Wege suchen und Weiche einschalten
        'und evtl. Weichenlaterne schalten und Lichtbandgleis schalten
        For g = 0 To DiPla_DimWeg
            ' 128 and 255 both end the first pass over the route.
            If DiPla_Weg_X(DA, g) = 128 Then Exit For
            If DiPla_Weg_X(DA, g) = 255 Then Exit For
            If DiPla_Weg_X(DA, g) <> 128 Then
                Symbol = GlAnl_GleisSymbol(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                Ausrichtung = GlAnl_Ausrichtung(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                DKWNr = GlAnl_DKWLatNr(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                Kreuz90 = GlAnl_DKWLat(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                ' An "A" crossing side is handled the same as "R" for the lantern parameters.
                If Kreuz90 = "A" Then Kreuz90 = "R"
                'für P81
                uc = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                e = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                ' The first segment has no predecessor and uses "M" as its entry position.
                If g <> 0 Then p = DiPla_Weg_W(DA, g - 1) Else p = "M"
                P81_WegEingangErmitteln(g, uc, e, DiPla_Weg_R(DA, g), p, Stellung)
            End If
            If DiPla_Weg_V(DA, g) = "A" Or DiPla_Weg_V(DA, g) = "V" Then
                'den Gleistyp und Weichennummer finden für die Konfliktbehandlung
                Kon_ZielTyp = "G"
                Kon_Typ = "W" 'vb = Weiche als Bedingung
                P78_WchGleisNrErmitteln("A", DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g), Symbol, Ausrichtung, DiPla_Weg_R(DA, g), Stellung, DiPla_Weg_W(DA, g), WeicheNr, GleisNr, Funktion)
                Kon_ZielNr = WeicheNr
                Kon_ZielAdresse = GleisNr
                'die folgende Sub generiert den richtigen Funktionszustand und fügt die Bedingung ein
                'hierbei wird auch der Funktionszustand der Funktion Funktion zugewiesen
                P7010G_KonBauenUndEinfuegen_TypW(Funktion)
                'die folgende Sub fügt die Kontakte für die Fahrstrasse nach alter Weise ein
                'sowie die Bedingungen zum Einschalten des nächsten Weichensignals
                'diese früher innerhalb P73 durchgeführt 
                If Symbol = 9 Or Symbol = 10 Then WFSWeicheNr = GlAnl_LfdWeicheId(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g)) Else WFSWeicheNr = WeicheNr
                'den Gleistyp und Weichennummer finden für die spätere WFS-Einfügung
                P72_WeichenFahrSchemaVerwalten(DA, WFSWeicheNr, Symbol, Ausrichtung, _
                DiPla_Weg_R(DA, g), DiPla_Weg_W(DA, g))
            End If
            If Symbol = 10 And BS1_DKW_Laterne Then
                'für DKW-Laterne den Funktionswert verbessern
                P82_SchaltParameterDKW(Ausrichtung, Kreuz90, DiPla_Weg_R(DA, g), Stellung, DiPla_Weg_W(DA, g), Funktion)
                Kon_ZielTyp = "G"
                Kon_Typ = "S"
                GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g)))
                Kon_ZielNr = DKWNr
                Select Case Ausrichtung
                    Case 0, 3
                        ' The lantern address depends on orientation and crossing side.
                        ' Orientations 0 and 3 use +6 for "L" and +7 otherwise, while 1 and 2 use
                        ' the reverse. For example, GleisNr 40, orientation 1 and "R" gives 46.
                        ' Any other orientation keeps the previous Kon_ZielAdresse.
                        If Kreuz90 = "L" Then Kon_ZielAdresse = GleisNr + 6 Else Kon_ZielAdresse = GleisNr + 7
                    Case 1, 2
                        If Kreuz90 = "L" Then Kon_ZielAdresse = GleisNr + 7 Else Kon_ZielAdresse = GleisNr + 6
                End Select
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1
                Kon_Richtung = 0
                Kon_Funktion = Funktion
                Kon_AnfangOderEnde = "A"
                Kon_Verzoegerung = 0
                Kon_Umkehr = False
                Kon_Filter = ""
                Kon_Route = ""
                Kon_Signal = ""
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
                P71_KontaktEinfuegen()
            End If
            ' A segment with symbol 9 or 10 and state "A" or "V" passes through both this block
            ' and the one above, so it gets two switch conditions and two WFS entries.
            If (DiPla_Weg_V(DA, g) = "P" Or Symbol = 9 Or Symbol = 10) Then
                'den Gleistyp und Weichennummer finden für die Konfliktbehandlung
                Kon_ZielTyp = "G"
                Kon_Typ = "W" 'vb = Weiche als Bedingung
                P78_WchGleisNrErmitteln("P", DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g), Symbol, Ausrichtung, DiPla_Weg_R(DA, g), Stellung, DiPla_Weg_W(DA, g), WeicheNr, GleisNr, Funktion)
                'die folgende Sub fügt die Kontakte für die Fahrstrasse nach alter Weise ein
                'sowie die Bedingungen zum Einschalten des nächsten Weichensignals
                'diese früher innerhalb P73 durchgeführt 
                If Symbol = 9 Or Symbol = 10 Then WFSWeicheNr = GlAnl_LfdWeicheId(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g)) Else WFSWeicheNr = WeicheNr
                'den Gleistyp und Weichennummer finden für die spätere WFS-Einfügung
                If Symbol <> 1 And Symbol <> 2 And Symbol <> 8 And Symbol <> 11 Then
                    Kon_ZielNr = WeicheNr
                    Kon_ZielAdresse = GleisNr
                    'die folgende Sub generiert den richtigen Funktionszustand und fügt die Bedingung ein
                    'hierbei wird auch der Funktionszustand der Funktion Funktion zugewiesen
                    P7010G_KonBauenUndEinfuegen_TypW(Funktion)
                End If
                P72_WeichenFahrSchemaVerwalten(DA, WFSWeicheNr, Symbol, Ausrichtung, _
                DiPla_Weg_R(DA, g), DiPla_Weg_W(DA, g))
            End If
        Next g
        ' An error stops the routine before the start signal and the track diagram are handled.
        If C1.KzFehler Then Exit Sub

        'Gleisnummer der Weiche, die schaltet
        WSGleisNr = SteuStreck_WSGleisNr(x, y)

        'Startsignal
        Kon_ZielTyp = "G"
        Kon_Typ = "S"
        i = StaZi_Gleis_X(DiPla_StartGleis(DA))
        j = StaZi_Gleis_Y(DiPla_StartGleis(DA))
        m = GlAnl_GleisSymbol(i, j)
        k = GlAnl_Ausrichtung(i, j)
        Select Case m
            Case 3
                Kon_ZielNr = DiPla_StartGleis(DA) + 1
                Kon_ZielAdresse = EEP_GleisId(GlAnl_GleisNummerInd(i, j))
                ' Orientations 0 and 1 take the address from the left neighbour, and 2 and 3 from
                ' the right one. A neighbour with symbol 14 counts as GlSym_AnzGlTyp(14, 0) track
                ' ids instead of one, for example id 120 with a count of 3 gives 117. This needs a
                ' column on that side of the signal.
                If k = 0 Or k = 1 Then
                    If GlAnl_GleisSymbol(i - 1, j) = 14 Then
                        Kon_ZielAdresse = Kon_ZielAdresse - GlSym_AnzGlTyp(14, 0)
                    Else
                        Kon_ZielAdresse = Kon_ZielAdresse - 1
                    End If
                    k = GlAnl_Ausrichtung(i - 1, j)
                Else 'richtung = 2 oder 3
                    If GlAnl_GleisSymbol(i + 1, j) = 14 Then
                        Kon_ZielAdresse = Kon_ZielAdresse + GlSym_AnzGlTyp(14, 0)
                    Else
                        Kon_ZielAdresse = Kon_ZielAdresse + 1
                    End If
                    k = GlAnl_Ausrichtung(i + 1, j)
                End If
            Case 12
                Kon_ZielNr = DiPla_StartGleis(DA) + 1
                If k = 0 Or k = 2 Then
                    Kon_ZielAdresse = EEP_GleisId(GlAnl_GleisNummerInd(i, j))
                Else
                    Kon_ZielAdresse = EEP_GleisId(GlAnl_GleisNummerInd(i, j))
                End If
            Case Else
                Kon_ZielNr = DiPla_StartGleis(DA) + 1
                Kon_ZielAdresse = EEP_GleisId(GlAnl_GleisNummerInd(i, j))
        End Select
        If Kon_ZielAdresse = 1 And Kon_ZielNr = 2 Then n = 1
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = WSGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_Signal = ""
        ' The start signal takes its halt and go states from the timetable entry instead of the
        ' fixed 2 and 1.
        Kon_SigHalt = DiPla_SigStHalt(DA)
        Kon_SigFahrt = DiPla_SigStFahrt(DA)
        P71_KontaktEinfuegen()
        'Startgleis ist auch immer Stoppsignal, wenn es auch bei Wendezug genutzt wird
        If m = 3 Then 'Signal
            'Stoppsignal
            If StaZi_StopSignalNr(DiPla_StartGleis(DA)) = 0 Then
                Kon_ZielNr = KopfgleisZielNr
                StaZi_StopSignalNr(DiPla_StartGleis(DA)) = KopfgleisZielNr
                KopfgleisZielNr = KopfgleisZielNr + 1
            Else
                Kon_ZielNr = StaZi_StopSignalNr(DiPla_StartGleis(DA))
            End If
            Kon_ZielAdresse = EEP_GleisId(GlAnl_GleisNummerInd(i, j))
            Kon_KontaktAdresseTyp = "M"
            Kon_KontaktAdresse = WSGleisNr
            Kon_AdrInGleis = 1
            Kon_Richtung = 0
            Kon_Funktion = "F"
            Kon_AnfangOderEnde = "A"
            Kon_Verzoegerung = WendeVerzAuswahl
            Kon_Umkehr = False
            Kon_Filter = ""
            Kon_Route = ""
            Kon_Signal = ""
            ' With SigFuncBock set, the halt and go states swap to 1 and 2.
            If SigFuncBock Then
                Kon_SigHalt = 1
                Kon_SigFahrt = 2
            Else 
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
            End If
            P71_KontaktEinfuegen()
        End If

        'Abzweigsignal
        '::::::::::::::
        If DA <> 0 Then 'und Abzweig vorhanden
            If m = 12 Then 'Abzweig
                'Entfällt !!!!!!
                'wenn doch gebraucht, dann nur bei Rangierfahrstrassen als Prüf-Bedingung
                'hier muß gefragt werden ob ein Abzweig überhaupt zu schalten ist
                If KzLGWMeldend Then
                    'Weg prüfen auf neue Richtungseinstellung
                    i1 = StaZi_Gleis_P(DiPla_StartGleis(DA))
                    j1 = StaZi_Gleis_X(i1)
                    k1 = StaZi_Gleis_Y(i1)
                    If GlAnl_Start(i, j) <> 0 Then
                        Kon_ZielNr = GlAnl_StartZiel(j1, k1) + 1
                        Kon_ZielAdresse = EEP_GleisId(GlAnl_GleisNummerInd(j1, k1))
                        Kon_ZielAdresse = Kon_ZielAdresse + 1
                        Kon_KontaktAdresseTyp = "M"
                        Kon_KontaktAdresse = WSGleisNr
                        Kon_AdrInGleis = 1
                        Kon_Richtung = 0
                        Kon_Funktion = "F"
                        Kon_AnfangOderEnde = "A"
                        Kon_Verzoegerung = WendeVerzAuswahl
                        Kon_Umkehr = False
                        Kon_Filter = ""
                        Kon_Route = ""
                        Kon_Signal = ""
                        Kon_SigHalt = 2
                        Kon_SigFahrt = 1
                        P71_KontaktEinfuegen()
                    End If
                End If
            End If
        End If

        'durch Abzweigsignalumstellung sind die letzten ZielNrn gleich der ersten
        'deshalb wird hier die Hilfsweiche geschaltet um bei ZielNr=1 nicht
        'irrtümlicherweise das Abzweigsignal auf Gleis 1 zu finden

        'zum Esten, DA=0 ist nur möglich, wenn die FSTR neu eingerichtet wird
        'und zur Sicherheit, wenn ein Signal aus Regelfahrstraße geschaltet wird
        'verpflichtend muß es sein, wenn eine Fahrstraße wiedereingerichtet wird

        Kon_ZielTyp = "M"
        Kon_Typ = "W" 'vb = Weiche als Bedingung
        Kon_ZielNr = AnmeldWeicheNr
        Kon_ZielAdresse = AnmeldGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = WSGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        P71_KontaktEinfuegen()

        'zurückstellen auf die ursprüngliche Einstellung
        'DA=0 ist immer gegeben
        Kon_KontaktAdresse = SteuStreck_WSGleisNr(Reset_X, Reset_Y)
        P71_KontaktEinfuegen()

        'K-Nummer bei der Dienstanweisung des Vorgängerzugs einschalten
        'Auflösen bei der markierten DA des gerade startenenden Zuges
        For g = 0 To DiPla_DimWeg
            If DiPla_Weg_X(DA, g) = 255 Then Exit For
            If DiPla_Weg_X(DA, g) <> 128 Then
                Symbol = GlAnl_GleisSymbol(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                Ausrichtung = GlAnl_Ausrichtung(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                f = GlAnl_TELLAVEL_Symbol(DiPla_Weg_X(DA, g), DiPla_Weg_Y(DA, g))
                'für P81
                i = GlAnl_GleisSymbol(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                k = GlAnl_Ausrichtung(StaZi_Gleis_X(DiPla_StartGleis(DA)), StaZi_Gleis_Y(DiPla_StartGleis(DA)))
                If g <> 0 Then p = DiPla_Weg_W(DA, g - 1) Else p = "M"
                P81_WegEingangErmitteln(g, i, k, DiPla_Weg_R(DA, g), p, Stellung)
                P7088_TELLAVELAusleuchten_Passiv(DA, g, i, k, f, p, Stellung, KOGleisNr)
            End If
        Next g
        If C1.KzFehler Then Exit Sub

        ' Start and target are lit only when the diagram pass reported no error.
        P7089_TELLAVELAusleuchten_StartZiel(DA, KOGleisNr) 

    End Sub
    ''' <summary>
    ''' Takes its target from the fields SchaltSigNr and SchaltSigGleis and its contact track from
    ''' KOGleisNr, so the caller must set all three before each call. Kon_Signal is not set and
    ''' keeps its earlier value. xw is used only when KzTELLAVEL is True, and every call here passes
    ''' False.
    ''' </summary>
    Private Sub P7010G_KonBauenUndEinfuegen_TypX(ByVal KzTELLAVEL As Boolean, ByVal xw As Short)
        'die folgende Sub generiert den Bedingungszustand und fügt die Bedingung ein
        Kon_ZielTyp = "M"
        Kon_Typ = "X" 'vb = Ziel neuer Fahrplan
        Kon_ZielNr = SchaltSigNr
        Kon_ZielAdresse = SchaltSigGleis
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = "H"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        Kon_SigHalt = 2
        Kon_SigFahrt = 1

        P71_KontaktEinfuegen()
        If KzTELLAVEL Then P7010G_Reset(xw)
    End Sub
    ''' <summary>
    ''' Appends the current target to row xw. The shared column count grows in steps of 5 whenever a
    ''' row passes it, for example Reset_Dim 10 and index 11 gives 15. ReDim Preserve keeps the
    ''' first dimension at 300, so xw must lie in 0..300 and both arrays must be allocated before
    ''' the first call.
    ''' </summary>
    Private Sub P7010G_Reset(ByVal xw As Short)
        Reset_ZielNr(xw, Reset_Ind(xw)) = Kon_ZielNr
        Reset_ZielAdresse(xw, Reset_Ind(xw)) = Kon_ZielAdresse
        Reset_Ind(xw) = Reset_Ind(xw) + 1
        If Reset_Ind(xw) > Reset_Dim Then
            Reset_Dim = Reset_Dim + 5
            ReDim Preserve Reset_ZielNr(300, Reset_Dim)
            ReDim Preserve Reset_ZielAdresse(300, Reset_Dim)
        End If
    End Sub
    ''' <summary>
    ''' Only the contact address, function and condition fields are set here. Kon_ZielTyp, Kon_Typ,
    ''' Kon_ZielNr, Kon_ZielAdresse, Kon_Signal, Kon_SigHalt and Kon_SigFahrt keep whatever the
    ''' caller or the previous contact left, so the caller must set them first.
    ''' </summary>
    Private Sub P7010G_KonBauenUndEinfuegen_TypW(ByRef Funkt As Char)
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        Kon_Funktion = Funkt 'Funkt-Wert wird generiert
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
    End Sub
    Private Sub P7010K_BedingungKnoten(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)
        Dim a, b As Char
		Dim c As Byte
		Dim d As Byte

        ' If BedRicht is neither "X" nor "Y", c and d stay 0 and the switch is read from cell (0,
        ' 0).
        Select Case SteuStreck_BedRicht(x, y)
            Case "X"c
                c = x + 1
                d = y
            Case "Y"c
                c = x
                d = y + 1
        End Select
        'Gleisnummer der Weiche, die schaltet
        WSGleisNr = SteuStreck_WSGleisNr(c, d)
        WSWeicheNr = SteuStreck_WSWeicheNr(c, d)
        WSBedGrust = SteuStreck_BedGrust(x, y)

        KOGleisNr = SteuStreck_WSGleisNr(x, y)
        Select Case WSBedGrust
            Case "A"c '1 = Abzweigend
                b = "F"
                a = "A"
            Case "F"c '0 = geradeaus
                b = "A"
                a = "F"
        End Select

        Kon_ZielTyp = "M"
        Kon_Typ = "W" 'vb = Weiche als Bedingung
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1
        Kon_Richtung = 0
        ' The first contact sets the switch against its home position, conditioned on the node's
        ' signal. The second contact, halfway along the switch track (+1 when the home position is
        ' "A", +2 otherwise), sets it back. If BedGrust is neither "A" nor "F", a and b stay
        ' unset.
        Kon_Funktion = b
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = KnoRef_SchaZiNr(SteuStreck_BedValue1(x, y))
        Kon_BedValue = 0 
        P71_KontaktEinfuegen()

        Kon_ZielTyp = "M"
        Kon_Typ = "W" 'vb = Weiche als Bedingung
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        If WSBedGrust = "A" Then
            Kon_KontaktAdresse = WSGleisNr + 1
        Else
            Kon_KontaktAdresse = WSGleisNr + 2
        End If
        Kon_AdrInGleis = 0.5
        Kon_Richtung = 0
        Kon_Funktion = a
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()
    End Sub
	Private Sub P7010Q_PrioWeichenGrundstellung(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)
		'Gleisnummer der Weiche, die schaltet
		WSGleisNr = SteuStreck_WSGleisNr(x, y)
        ' The preferred home position is stored under the switch's track number, so a second entry
        ' for the same track replaces the first.
        WeichenGrundSt_SKM(WSGleisNr) = SteuStreck_BedGrust(x, y)
	End Sub
End Class
