' Turns one route (Weichenstraße) xw of the track layout into contact records. Every method fills
' the shared Kon_* fields and then calls P71_KontaktEinfuegen, so each group of assignments before
' that call makes up one record. Fields that a group does not set keep the previous record's
' values. KOGleisNr, WSGleisNr, WSWeicheNr, WSBedGrust and SigLfdNr are also shared and are set
' from the SteuStreck arrays at grid cell (x, y) or its neighbours. P7085S builds the whole
' release sequence and calls P7087 to light up the route's signal steps; P7087A stores the "G"
' entries of P7087 in the Leucht arrays. P7085W and P7085Z each add one conditioned switch contact
' and then P7086, which reuses the WSGleisNr and WSWeicheNr those methods just set.
Partial Public Class Form7
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Emits the contacts in a fixed order, all fired from KOGleisNr at cell (x, y). The switch
    ''' data is read from the row above (y - 1), while the other P7085 methods read the row below (y
    ''' + 1).
    ''' </summary>
    Private Sub P7085S_SignalFreigabe(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        Dim StartGleisSym As Byte
        Dim StartGleisAus As Byte
        Dim ZielGleisSym As Byte
        Dim ZielGleisAus As Byte
        Dim Schalt As String = "      "
        Dim Eingang As String = "   "
        Dim StartGleis As Byte
        Dim StartGleisVerzoegerung As Byte
        Dim ZielGleisVerzoegerung As Byte
        Dim ua As Byte
        Dim UaGleisSym As Byte
        Dim UaGleisAus As Byte
        Dim lz As Byte
        Dim ln As Byte
        Dim wa As Byte
        Dim we As Byte
        Dim WegW As Char
        Dim WegEingang As Char

        ' StartGleis and ZielGleis are indexes into the StaZi arrays. ZielGleis is not declared
        ' locally, so the value assigned here stays after the method returns.
        StartGleis = C1.TELLAVEL_WeiStra_Start(xw)             'Start des Weichenstraße wird berechnet
        ZielGleis = C1.TELLAVEL_WeiStra_Ziel(xw)

        KOGleisNr = SteuStreck_WSGleisNr(x, y)          'Kontaktortparameter
        WSGleisNr = SteuStreck_WSGleisNr(x, y - 1)      'Weichenparameter 
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y - 1)    'Weichenparameter
        WSBedGrust = SteuStreck_BedGrust(x, y - 1)      'Weichenparameter
        Kon_ZielTyp = "M"                        'Kontaktparameter
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        ' First record: function "A" on switch WSWeicheNr. It also sets Kon_BedSchaltNr and
        ' Kon_BedValue to 0, which the next record keeps because it does not reset them.
        P71_KontaktEinfuegen()

        Kon_ZielTyp = "G"                        'Kontaktparameter
        Kon_Typ = "S"
        ' lz and ln are the grid coordinates of the start track. Later blocks reuse them for ua,
        ' so every block reloads them before use.
        lz = C1.StaZi_Gleis_X(C1.TELLAVEL_WeiStra_Start(xw))
        ln = C1.StaZi_Gleis_Y(C1.TELLAVEL_WeiStra_Start(xw))
        StartGleisSym = C1.GlAnl_GleisSymbol(lz, ln)
        StartGleisAus = C1.GlAnl_Ausrichtung(lz, ln)
        ' Both delay bytes are read from the EEP_Plx tables at the start track's GleisNummerInd.
        ' StartGleisVerzoegerung also decides whether the extra stop block further down runs.
        StartGleisVerzoegerung = C1.EEP_Plx_Symbol(C1.GlAnl_GleisNummerInd(lz, ln)) ' Warteverzögerung (nur bei StartGleis) :ursprünglich Byte 13=Warte 3:Geschwindigkeit(nu bei Zielgleis)
        ZielGleisVerzoegerung = C1.EEP_Plx_Ausrichtung(C1.GlAnl_GleisNummerInd(lz, ln)) ' Wartezeit vor Signal (ursprünglich Byte 4)

        wa = C1.StaZi_Gleis_X(C1.TELLAVEL_WeiStra_Ziel(xw))
        we = C1.StaZi_Gleis_Y(C1.TELLAVEL_WeiStra_Ziel(xw))
        ZielGleisSym = C1.GlAnl_GleisSymbol(wa, we)
        ZielGleisAus = C1.GlAnl_Ausrichtung(wa, we)

        ' Every branch sets Kon_ZielNr to the start index plus one and the address to the start
        ' track's EEP_GleisId. For example, start index 4 gives target number 5.
        Select Case StartGleisVerzoegerung                              'Kontaktparameter
                'Grundparameter
            Case 3                                                      'Minimalgeschwindigkeit
                Kon_ZielNr = C1.TELLAVEL_WeiStra_Start(xw) + 1
                Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(lz, ln))
                                                                ' für Vorsignal-Minimalgeschw,nterdrückung 
            Case 12                              ' Inselbetrieb: Minimalgeschwindigkeit
                Kon_ZielNr = C1.TELLAVEL_WeiStra_Start(xw) + 1
                Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(lz, ln))
            Case Else                                                   'sonst keine Minimalgeschw.
                Kon_ZielNr = C1.TELLAVEL_WeiStra_Start(xw) + 1
                Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(lz, ln))
        End Select
        'Grundparameter
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_Signal = ""
        ' The start track's StaZi_SigKzFunc flag fixes the value pair: True gives halt 1 and go 2,
        ' False gives halt 2 and go 1.
        If C1.StaZi_SigKzFunc(C1.TELLAVEL_WeiStra_Start(xw)) Then
            Kon_SigHalt = 1
            Kon_SigFahrt = 2
        Else : Kon_SigHalt = 2
            Kon_SigFahrt = 1
        End If
        P71_KontaktEinfuegen()

        Select Case ZielGleisSym                                      'Kontaktparameter
                'Grundparameter
            Case 12                                                   'Infogleis
            Case Else
        End Select

        ' The stop-signal number is handed out only once per start track. If StaZi_StopSignalNr is
        ' still 0, the start track takes the running counter KopfgleisZielNr, stores it and the
        ' counter moves on. For example, a counter of 7 gives this contact 7, stores 7 and leaves
        ' the counter at 8. Later routes from the same start track reuse the stored 7.
        If StartGleisVerzoegerung = 3 Then ' Prellbock
            Kon_ZielTyp = "G"                              'Kontaktparameter
            Kon_Typ = "S"
            If C1.StaZi_StopSignalNr(C1.TELLAVEL_WeiStra_Start(xw)) = 0 Then
                Kon_ZielNr = KopfgleisZielNr
                C1.StaZi_StopSignalNr(C1.TELLAVEL_WeiStra_Start(xw)) = KopfgleisZielNr
                KopfgleisZielNr = KopfgleisZielNr + 1
            Else : Kon_ZielNr = C1.StaZi_StopSignalNr(C1.TELLAVEL_WeiStra_Start(xw))
            End If
            Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(lz, ln))
            'Grundparameter
            Kon_KontaktAdresseTyp = "M"
            Kon_KontaktAdresse = KOGleisNr
            Kon_AdrInGleis = 1.0!
            Kon_Richtung = 0
            Kon_Funktion = "F"
            Kon_AnfangOderEnde = "A"
            ' Takes its delay from C1.WendeVerzAuswahl, and C1.SigFuncBock chooses the halt/go
            ' order in the same way StaZi_SigKzFunc does above.
            Kon_Verzoegerung = C1.WendeVerzAuswahl
            Kon_Umkehr = False
            Kon_Filter = ""
            Kon_Route = ""
            Kon_Signal = ""
            Kon_BedSchaltNr = 0
            Kon_BedValue = 0
            If C1.SigFuncBock Then
                Kon_SigHalt = 1
                Kon_SigFahrt = 2
            Else : Kon_SigHalt = 2
                Kon_SigFahrt = 1
            End If
            P71_KontaktEinfuegen()
        End If


        ' ua is the StaZi_Gleis_P neighbour of the start track. All three blocks that use it run
        ' only when it is not 255.
        ua = C1.StaZi_Gleis_P(StartGleis)               'Stopsignal wird in Track eingetragen
        If ua <> 255 Then
            lz = C1.StaZi_Gleis_X(ua)
            ln = C1.StaZi_Gleis_Y(ua)
            UaGleisSym = C1.GlAnl_GleisSymbol(lz, ln)
            UaGleisAus = C1.GlAnl_Ausrichtung(lz, ln)
            ' Runs only when ua's cell has symbol 12 and orientation 0 or 2. All operands are
            ' plain comparisons, so the non-short-circuit And/Or has no side effects.
            If UaGleisSym = 12 And (UaGleisAus = 0 Or UaGleisAus = 2) Then
                Kon_ZielTyp = "G"
                Kon_Typ = "S"
                wa = C1.StaZi_Gleis_X(ua)
                we = C1.StaZi_Gleis_Y(ua)
                Kon_ZielNr = ua
                Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(wa, we))
                ' The target is the track after ua's, so an EEP_GleisId of 40 gives address 41.
                Kon_ZielAdresse = Kon_ZielAdresse + 1
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1.0!
                Kon_Richtung = 0
                Kon_Funktion = "F"
                Kon_AnfangOderEnde = "A"
                Kon_Verzoegerung = C1.WendeVerzAuswahl
                Kon_Umkehr = False
                Kon_Filter = ""
                Kon_Route = ""
                Kon_Signal = ""
                ' The contact is conditioned on the signal at StaZi_TELLAVEL_RiUm(ua) having value 2.
                Kon_BedSchaltNr = C1.TELLAVEL_SigNr(C1.StaZi_TELLAVEL_RiUm(ua))
                ' Halt 2 and go 1 are fixed here and are not taken from StaZi_SigKzFunc.
                Kon_BedValue = 2
                Kon_SigHalt = 2
                Kon_SigFahrt = 1
                P71_KontaktEinfuegen()
            End If
        End If

        ' Needs a nonzero TELLAVEL_GleisNr for ua's start entry and orientation 0 or 2. The delay
        ' is one step more than WendeVerzAuswahl, which the stop contacts above use.
        If ua <> 255 Then                               'Start des nächsten Hauptsignals wird in
            lz = C1.StaZi_Gleis_X(ua)
            ln = C1.StaZi_Gleis_Y(ua)
            If C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(ua)) <> 0 And _
                (C1.GlAnl_Ausrichtung(lz, ln) = 0 Or C1.GlAnl_Ausrichtung(lz, ln) = 2) Then
                SigLfdNr = C1.TELLAVEL_SigNr(C1.StaZi_TELLAVEL_RiUm(ua))
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = C1.TELLAVEL_SigNr(C1.StaZi_TELLAVEL_RiUm(ua))
                Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_RiUm(ua))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1.0!
                Kon_Richtung = 0
                Kon_Funktion = CChar("1")
                Kon_Umkehr = False
                Kon_Verzoegerung = C1.WendeVerzAuswahl + 1
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
            End If
        End If

        ' Passing "R" makes every signal step on the route get function "3" and stores no Leucht
        ' entries, since those are written only for "G". WegW, WegEingang and Schalt are passed
        ' ByVal, so any changes inside do not come back here.
        P7087_TELLAVELAusleuchten_Aktiv(xw, StartGleis, ZielGleis, StartGleisSym, StartGleisAus, WegW, WegEingang, Schalt, "R")

        ' If C1.KzFehler is set at this point, none of the following records are written.
        If C1.KzFehler Then Exit Sub

        ' The signal at the target track's cell gets function "3". Its address comes from the
        ' start track's TELLAVEL_Start entry, not from the target's.
        SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.StaZi_Gleis_X(ZielGleis), C1.StaZi_Gleis_Y(ZielGleis)))
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartGleis))
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = CChar("3")
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

        ' The start track's own signal gets function "1" with delay 5, using the same address as
        ' the record above.
        SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.StaZi_Gleis_X(StartGleis), C1.StaZi_Gleis_Y(StartGleis)))
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartGleis))
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = CChar("1")
        Kon_Umkehr = False
        Kon_Verzoegerung = 5
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

        ' If ua's cell has a nonzero GlAnl_Start, ua's signal also gets function "1" with delay 5,
        ' addressed through ua's own start entry.
        If ua <> 255 Then                               'für weitere Prüfung auf Start( = n) wird 
            lz = C1.StaZi_Gleis_X(ua)
            ln = C1.StaZi_Gleis_Y(ua)
            If C1.GlAnl_Start(lz, ln) <> 0 Then
                SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(lz, ln))
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(ua))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1.0!
                Kon_Richtung = 0
                Kon_Funktion = CChar("1")
                Kon_Umkehr = False
                Kon_Verzoegerung = 5
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
            End If
        End If

        ' Last record: function "F" on the switch at the route's AnmWeich cell. This overwrites
        ' the shared WSGleisNr, WSWeicheNr and WSBedGrust, so after the call they describe this
        ' switch.
        WSGleisNr = SteuStreck_WSGleisNr(C1.TELLAVEL_WeiStra_AnmWeich_X(xw), C1.TELLAVEL_WeiStra_AnmWeich_Y(xw))
        WSWeicheNr = SteuStreck_WSWeicheNr(C1.TELLAVEL_WeiStra_AnmWeich_X(xw), C1.TELLAVEL_WeiStra_AnmWeich_Y(xw))
        WSBedGrust = SteuStreck_BedGrust(C1.TELLAVEL_WeiStra_AnmWeich_X(xw), C1.TELLAVEL_WeiStra_AnmWeich_Y(xw))
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = CChar("F")
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

    End Sub


    ''' <summary>
    ''' Inserts a switch contact that depends on WeiRef_SchaZiNr(xw) having value 0, then a reset
    ''' contact. P7086 must come second because it reads the WSGleisNr and WSWeicheNr set here.
    ''' </summary>
    Private Sub P7085W_BedingungWeiche(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
        Dim Weiche As Short = xw

        KOGleisNr = SteuStreck_WSGleisNr(x, y)          'Kontaktparameter
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)      'Weichenparameter 
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)    'Weichenparameter
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)      'Weichenparameter
        Kon_ZielTyp = "M"                        'Kontaktparameter
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = C1.WeiRef_SchaZiNr(Weiche)
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

        P7086_BedingungZuruecksetzen()

    End Sub

    ''' <summary>
    ''' The switch contact here depends on the start track's signal number having value 2. Unlike
    ''' P7085W and P7085Z, no reset contact follows.
    ''' </summary>
    Private Sub P7085X_WartenAufSignalFreigabe(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)

        Dim StartGleis As Byte
        StartGleis = C1.TELLAVEL_WeiStra_Start(xw)             'Start des Weichenstraße wird berechnet

        KOGleisNr = SteuStreck_WSGleisNr(x, y)          'Kontaktparameter
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)      'Weichenparameter 
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)    'Weichenparameter
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)      'Weichenparameter
        Kon_ZielTyp = "M"                               'Kontaktparameter
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = CChar("F")
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = C1.TELLAVEL_SigNr(C1.StaZi_TELLAVEL_Signal(StartGleis))
        Kon_BedValue = 2
        P71_KontaktEinfuegen()

    End Sub

    Private Sub P7085Z_BedingungZiel(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)

        ' xw is stored in a Byte, so it must lie between 0 and 255.
        Dim Ziel As Byte = xw

        KOGleisNr = SteuStreck_WSGleisNr(x, y)          'Kontaktparameter
        WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)      'Weichenparameter 
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)    'Weichenparameter
        WSBedGrust = SteuStreck_BedGrust(x, y + 1)      'Weichenparameter
        Kon_ZielTyp = "M"                               'Kontaktparameter
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = KOGleisNr
        Kon_AdrInGleis = 1.0!
        Kon_Richtung = 0
        Kon_Funktion = CChar("F")
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        ' The condition is ZielRef of the target with value 0. The reset contact added next is
        ' built from the same switch data.
        Kon_BedSchaltNr = C1.ZielRef(Ziel)
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

        P7086_BedingungZuruecksetzen()

    End Sub

    ''' <summary>
    ''' Adds an unconditioned function "A" contact for switch WSWeicheNr, placed halfway (0.5) along
    ''' track WSGleisNr + 1. For example, WSGleisNr 20 puts the contact midway on track 21. The
    ''' caller must have set both shared fields first.
    ''' </summary>
    Private Sub P7086_BedingungZuruecksetzen()

        Kon_ZielTyp = "M"                               'Kontaktparameter
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr
        Kon_KontaktAdresseTyp = "M"
        Kon_KontaktAdresse = WSGleisNr + 1
        Kon_AdrInGleis = 0.5!
        Kon_Richtung = 0
        Kon_Funktion = CChar("A")
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0
        P71_KontaktEinfuegen()

    End Sub


    ''' <summary>
    ''' Farbe decides the signal function: "A" gives "1", "G" gives "2", anything else gives "3".
    ''' Only "G" clears and refills the Leucht list for xw.
    ''' </summary>
    Private Sub P7087_TELLAVELAusleuchten_Aktiv(ByVal xw As Short, ByVal StartGleis As Byte, ByVal ZielGleis As Byte, _
                             ByVal StartGleisSym As Byte, ByVal StartGleisAus As Byte, ByVal WegW As _
                             Char, ByVal WegEingang As Char, ByVal Schalt As String, ByVal Farbe As Char)

        Dim SiFu As Char
        Dim Haupt As String = Nothing
        Dim j As Short
        Dim w As Short
        Dim we As Short
        Dim x As Short

        If Farbe = "G" Then Leucht_Ind(xw) = 0

        j = C1.TELLAVEL_WeiStra_ErstStep(xw)
        ' Scans at most 256 steps; for example, a first step of 100 covers steps 100 to 355. The
        ' method returns at the first step whose X value is 128 or 255.
        we = C1.TELLAVEL_WeiStra_ErstStep(xw) + 255
        For w = j To we
            If C1.TELLAVEL_WeiStep_X(w) = 128 Or C1.TELLAVEL_WeiStep_X(w) = 255 Then Exit Sub
            Symbol = C1.GlAnl_GleisSymbol(C1.TELLAVEL_WeiStep_X(w), C1.TELLAVEL_WeiStep_Y(w))
            Ausrichtung = C1.GlAnl_Ausrichtung(C1.TELLAVEL_WeiStep_X(w), C1.TELLAVEL_WeiStep_Y(w))
            ' The StartGleisSym and StartGleisAus arguments are overwritten here from the route's
            ' start track, so the caller's values are never used.
            StartGleisSym = C1.GlAnl_GleisSymbol(C1.StaZi_Gleis_X(C1.TELLAVEL_WeiStra_Start(xw)), _
                                                        C1.StaZi_Gleis_Y(C1.TELLAVEL_WeiStra_Start(xw)))
            StartGleisAus = C1.GlAnl_Ausrichtung(C1.StaZi_Gleis_X(C1.TELLAVEL_WeiStra_Start(xw)), _
                                                        C1.StaZi_Gleis_Y(C1.TELLAVEL_WeiStra_Start(xw)))


            ' Steps whose cell has one of these six symbol codes get a signal record. Its address
            ' comes from the start track's TELLAVEL_Start entry, the same for every step.
            If Symbol = 0 Or Symbol = 1 Or Symbol = 2 Or Symbol = 12 Or Symbol = 13 Or Symbol = 14 Then        'Signale
                Select Case Farbe
                    Case "A"
                        SiFu = "1"
                    Case "G"
                        SiFu = "2"
                    Case Else
                        SiFu = "3"
                End Select
                SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.TELLAVEL_WeiStep_X(w), C1.TELLAVEL_WeiStep_Y(w)))
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartGleis))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1.0!
                Kon_Richtung = 0
                Kon_Funktion = SiFu
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
                If Farbe = "G" Then P7087A_GelbAusleuchtungSpeichern(xw, SigLfdNr, Kon_ZielAdresse)
            End If

            ' A step with V code "A", "V" or "P" gets a second record for the same signal, so one
            ' step can produce two records.
            If C1.TELLAVEL_WeiStep_V(w) = "A" Or C1.TELLAVEL_WeiStep_V(w) = "V" Or C1.TELLAVEL_WeiStep_V(w) = "P" Then  'Sonst-Rückmelder
                ' The first step has no previous step, so it passes WegW "M" and index 0 to P81.
                ' Later steps pass the previous step's W value and their own index.
                If w <> C1.TELLAVEL_WeiStra_ErstStep(xw) Then    'bei 1.Weichenstraßen-Kontakt fehlt Weg-West
                    WegW = C1.TELLAVEL_WeiStep_W(w - 1)
                    x = w
                Else
                    WegW = "M"
                    x = 0
                End If
                P81_WegEingangErmitteln(x, StartGleisSym, StartGleisAus, C1.TELLAVEL_WeiStep_R(w), _
                                                                        WegW, WegEingang)
                ' Kon_Funktion below takes SiFu as it stands after this call.
                P7090_TELLAVEL_LeuchtKzErmitteln(C1.TELLAVEL_WeiStep_R(w), C1.TELLAVEL_WeiStep_W(w), _
                                                Schalt, WegEingang, Haupt, Farbe, SiFu)
                SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.TELLAVEL_WeiStep_X(w), C1.TELLAVEL_WeiStep_Y(w)))
                Kon_ZielTyp = "M"
                Kon_Typ = "B"
                Kon_ZielNr = SigLfdNr
                Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartGleis))
                Kon_KontaktAdresseTyp = "M"
                Kon_KontaktAdresse = KOGleisNr
                Kon_AdrInGleis = 1.0!
                Kon_Richtung = 0
                Kon_Funktion = SiFu
                Kon_Umkehr = False
                Kon_Verzoegerung = 0
                Kon_AnfangOderEnde = "A"
                Kon_Filter = ""
                Kon_Route = ""
                Kon_BedSchaltNr = 0
                Kon_BedValue = 0
                P71_KontaktEinfuegen()
                If Farbe = "G" Then P7087A_GelbAusleuchtungSpeichern(xw, SigLfdNr, Kon_ZielAdresse)

            End If

        Next w

    End Sub

    ''' <summary>
    ''' Appends one (signal, address) pair to row xw at position Leucht_Ind(xw) and then advances
    ''' the index. The first dimension is fixed at 300 because ReDim Preserve can only change the
    ''' last dimension.
    ''' </summary>
    Private Sub P7087A_GelbAusleuchtungSpeichern(ByVal xw As Short, ByVal SigLfdNr As Short, ByVal ZielAdresse As Short)

        Leucht_SigLfdNr(xw, Leucht_Ind(xw)) = SigLfdNr
        Leucht_ZielAdresse(xw, Leucht_Ind(xw)) = ZielAdresse
        Leucht_Ind(xw) = Leucht_Ind(xw) + 1
        ' Grows the array as soon as the index passes Leucht_Dim, so the next write always fits.
        ' For example, with Leucht_Dim 10, the index moving to 11 grows the arrays to 15.
        If Leucht_Ind(xw) > Leucht_Dim Then
            Leucht_Dim = Leucht_Dim + 5
            ReDim Preserve Leucht_SigLfdNr(300, Leucht_Dim)
            ReDim Preserve Leucht_ZielAdresse(300, Leucht_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Handles a single step w of DiPla entry DA. It reads the shared Symbol field, which it never
    ''' sets, so the caller must set it for this step first. The KOGleisNr parameter hides the form
    ''' field of the same name.
    ''' </summary>
    Private Sub P7088_TELLAVELAusleuchten_Passiv(ByVal DA As Byte, ByVal w As Short, ByVal StartGleisSym As Byte, _
                            ByVal StartGleisAus As Byte, ByVal TELLAVEL_Symbol_Index As Short, ByVal WegW As Char, _
                            ByVal WegEingang As Char, ByVal KOGleisNr As Short)

        Dim Eingang As String = "   "
        Dim Schalt As String = "      "
        Dim SiFu As Char

        Dim StartGleis As Byte = C1.DiPla_StartGleis(DA)
        Dim ZielGleis As Byte = C1.DiPla_ZielGleise(DA)

        If Symbol = 0 Or Symbol = 1 Or Symbol = 2 Or Symbol = 12 _
                                Or Symbol = 13 Or Symbol = 14 Then        'Signale
            ' Signal steps always get function "3" here, whatever color the route has.
            SiFu = "3"
            SigLfdNr = C1.TELLAVEL_SigNr(TELLAVEL_Symbol_Index)
            Kon_ZielTyp = "M"
            Kon_Typ = "B"
            Kon_ZielNr = SigLfdNr
            Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartGleis))
            Kon_KontaktAdresseTyp = "M"
            Kon_KontaktAdresse = KOGleisNr
            Kon_AdrInGleis = 1.0!
            Kon_Richtung = 0
            Kon_Funktion = SiFu
            Kon_Umkehr = False
            Kon_Verzoegerung = 0
            Kon_AnfangOderEnde = "A"
            Kon_Filter = ""
            Kon_Route = ""
            Kon_BedSchaltNr = 0
            Kon_BedValue = 0
            P71_KontaktEinfuegen()
        End If

        If C1.DiPla_Weg_V(DA, w) = "A" Or C1.DiPla_Weg_V(DA, w) = "V" Or C1.DiPla_Weg_V(DA, w) = "P" Then  ' für HP1 
            ' Always uses color "R" and passes Eingang, three spaces, as the Haupt argument. The
            ' Kon_Funktion below takes SiFu as it stands after this call.
            P7090_TELLAVEL_LeuchtKzErmitteln(C1.DiPla_Weg_R(DA, w), C1.DiPla_Weg_W(DA, w), Schalt, WegEingang, Eingang, "R", SiFu)
            SigLfdNr = C1.TELLAVEL_SigNr(TELLAVEL_Symbol_Index)
            Kon_ZielTyp = "M"
            Kon_Typ = "B"
            Kon_ZielNr = SigLfdNr
            Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartGleis))
            Kon_KontaktAdresseTyp = "M"
            Kon_KontaktAdresse = KOGleisNr
            Kon_AdrInGleis = 1.0!
            Kon_Richtung = 0
            Kon_Funktion = SiFu
            Kon_Umkehr = False
            Kon_Verzoegerung = 0
            Kon_AnfangOderEnde = "A"
            Kon_Filter = ""
            Kon_Route = ""
            Kon_BedSchaltNr = 0
            Kon_BedValue = 0
            P71_KontaktEinfuegen()
        End If

    End Sub

End Class
