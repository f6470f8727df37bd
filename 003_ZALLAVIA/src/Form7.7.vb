' Builds a control program as a grid of cells, the SteuStreck_* arrays indexed by column and row,
' and publishes its final width and height. A single routine moves a column/row cursor (StX, StY)
' through a fixed series of phases. These are a column block per sequence number with its conflict
' conditions, then signal rows for targets, knots and switches, then a TELLAVEL loop section
' grouped by start and by target, and finally one column per TELLAVEL route. Along the way it
' stores entry (Ein_) and exit (Aus_) cells in form fields and keeps the running maxima
' AdrHoechsteX_InSteu and AdrHoechsteY_InSteu. The exit/entry pairs go to
' P46_SprungTabelleVerwalten only after all of them are set.
Partial Public Class Form7
    Inherits System.Windows.Forms.Form

#Region "Steuerstrecke generieren"
    ''' <summary>
    ''' The phases must run in this order because later phases reuse state left by earlier ones:
    ''' KomNrZa (the column where the signal rows start), the knot and switch numbers in
    ''' C1.KnoRef_SchaZiNr and C1.WeiRef_SchaZiNr, and the row maximum that decides where each new
    ''' section begins. Every Exit Sub on C1.KzFehler leaves before the Ende block, so
    ''' SteuStr_X_High, SteuStr_Y_High and C1.AnzSX_Aktuell/AnzSY_Aktuell keep their previous
    ''' values. Only the Fehlerbehandlung path falls through to Ende.
    ''' </summary>
    Private Sub P25_SteuerStreckeDefinieren()
        Dim KomNrZ, KomNrZa As Byte
        ' One flag per start index 0 to 51, True when some TELLAVEL route begins at that index.
        Dim AnzVerwendeteKomNr() As Boolean
        Dim FolgeNr As Byte
        Dim KnotenIndex As Short
        Dim WeichenIndex As Short
        Dim PassZieIndex As Short
        Dim ZielIndex, SchleifenIndex As Byte
        Dim TELLAVELZielIndex As Short
        Dim StartBeding As Byte
        Dim Q310 As Byte
        Dim Q311 As Boolean
        Dim AnzahlZwischenSchritte As Byte
        Dim ZielVerwendet() As Boolean
        ' ZielGefunden(target, start) is True when at least one route with a real start (not 255)
        ' goes from that start to that target; several routes with the same pair collapse into one
        ' entry.
        Dim ZielGefunden(,) As Boolean
        ' Number of distinct starts per target, counted from ZielGefunden.
        Dim FsAnzahl() As Byte
        Dim MinZielIndex() As Byte
        ' Largest FsAnzahl over all targets; every target block is laid out for this many starts,
        ' so the blocks share the same final column.
        Dim MaxAnzahl As Byte
        ' Ends as the highest target index that some route reaches; the block for that target is
        ' the one that sets the exit coordinates of the target section.
        Dim MinRueckStop As Byte
        Dim Anzahl As Byte
        Dim AnzSpaltenGesamt As Short
        ' KomNrZaehlerZieleStart is the shared left column of every target block; GSMSAnfangNr is
        ' the row where each route column begins.
        Dim KomNrZaehlerZieleStart, GSMSAnfangNr As Byte
        ' ZielStartTyp is True only while the first used target block is built;
        ' ZielStartMerkSignal turns True at the MinRueckStop block and is never reset.
        Dim ZielStartTyp, ZielStartMerkSignal, ZielZaehlerStartGrenze As Boolean
        With Me
            ' With the grid size at 0, the first row call below lays out the whole grid anew, so no
            ' cell of an earlier run in this session is left.
            StreuStreck_Dim = 0
            ' The published size starts at 1 and receives the real maxima only at Ende.
            SteuStr_X_High = 1
            SteuStr_Y_High = 1
            ' The cursor starts at the origin; FolgeNr is still 0 because Visual Basic
            ' zero-initialises the local, so the first column step is passed sequence 0.
            StX = 0
            StY = 0
            Call P95_SteuStreckXErhoehen(1, FolgeNr)
            If C1.KzFehler = True Then Exit Sub
            Call P96_SteuStreckYErhoehen(10)
            ' Seeds the row maximum at 10, so sections that later start from AdrHoechsteY_InSteu
            ' begin no higher than row 10.
            AdrHoechsteY_InSteu = 10
            Call P4000B_SteuerkreisEingang_MitTELLAVEL()
            ' Fixed cells of the automatic-section jump points; at the end of the routine they are
            ' paired with the GSMS entry and exit points in the jump table.
            Aus_Auto_GSMS_X = 13
            Aus_Auto_GSMS_Y = 5
            Ein_Auto_GSMS_X = 5
            Ein_Auto_GSMS_Y = 9
            ' These TELLAVEL positions are offsets from the cursor as it stands after the entry
            ' section.
            TELLAVELSchaEinGleis_X = StX + 11
            TELLAVELSchaEinGleis_Y = StY
            TELLAVELWeicheEin_X = StX + 12
            TELLAVELWeicheEin_Y = StY
            TELLAVELSchaSynEinGleis_X = StX + 12
            TELLAVELSchaSynEinGleis_Y = StY + 1
            TELLAVELWeicheSynEin_X = StX + 12
            TELLAVELWeicheSynEin_Y = StY + 3
            TELLAVELSchaSynAusGleis_X = StX + 4
            TELLAVELSchaSynAusGleis_Y = StY + 8
            TELLAVELWeicheSynAus_X = StX + 2
            TELLAVELWeicheSynAus_Y = StY + 8
            TELLAVELSchaStaAusGleis_X = StX + 1
            TELLAVELSchaStaAusGleis_Y = StY + 8
            ' The same cell recorded as TELLAVELSchaEinGleis gets a G-type E condition with both
            ' values 0.
            SteuStreck_Typ(StX + 11, StY) = "G"c
            SteuStreck_BedArt(StX + 11, StY) = "E"c
            SteuStreck_BedValue1(StX + 11, StY) = 0
            SteuStreck_BedValue2(StX + 11, StY) = 0
            SteuStreck_BedRicht(StX + 11, StY) = "N"c
            SteuStreck_BedGrust(StX + 11, StY) = "N"c
            SteuStreck_OhneNaba(StX + 11, StY) = "N"c
            Call P95_SteuStreckXErhoehen(14, FolgeNr)
            If C1.KzFehler = True Then Exit Sub
            '****** Grundstellungen generieren ********
            '-------------------------------------------
            StartSig_X = 1
            ' Fixed positions of the start signal, the automatic entry and the reset cell.
            StartSig_Y = 7
            Ein_Auto_Auto_X = 1
            Ein_Auto_Auto_Y = 10
            Reset_X = 2
            Reset_Y = 2
            ' The exit test of the sequence loop sits at the bottom, so a block for sequence 0 is
            ' built even when C1.DiPla_Index is 0: FolgeNr becomes 1, 1 >= 0 is true, and the loop
            ' ends.
            FolgeNr = 0
            Do
                ' KomNrZ is not changed inside the body, so the column steps that pass it at the
                ' bottom of the loop and after it receive 0.
                KomNrZ = 0
                ' Form-level counter, reset for each sequence block before the helpers that lay
                ' out the block are called.
                AnzHoriZwiSchritte = 0
                Call P4001_Anmeldung()
                'Don't delete !
                SteuStreck_BedArt(StX, StY) = "A"c
                ' The registration cell carries the sequence number in BedValue1 with a ground
                ' state of F.
                SteuStreck_BedValue1(StX, StY) = FolgeNr
                SteuStreck_BedValue2(StX, StY) = 0
                SteuStreck_BedRicht(StX, StY) = "N"c
                SteuStreck_BedGrust(StX, StY) = "F"c
                Call P96_SteuStreckYErhoehen(1)
                Call P4003_Bedingung()
                ' The target condition takes its track from C1.DiPla_ZielGleise. Its ground state
                ' A goes on the row below the condition, not on the condition's own row as in the
                ' conflict cells.
                SteuStreck_BedArt(StX, StY) = "Z"c
                SteuStreck_BedValue1(StX, StY) = C1.DiPla_ZielGleise(FolgeNr)
                SteuStreck_BedValue2(StX, StY) = 0
                SteuStreck_BedRicht(StX, StY) = "Y"c
                SteuStreck_BedGrust(StX, StY + 1) = "A"c
                Call P96_SteuStreckYErhoehen(2)
                ' Conflict knots and switches use 0 to mean no entry, so every nonzero entry of
                ' this sequence becomes a K or W condition. Each condition is a P4003_Bedingung
                ' part followed by a two-row step.
                For KnotenIndex = 0 To C1.DiPla_DimKnoten
                    If C1.DiPla_KonfliktKnoten(FolgeNr, KnotenIndex) <> 0 Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "K"c
                        SteuStreck_BedValue1(StX,
                                             StY) = C1.DiPla_KonfliktKnoten(FolgeNr,
                                                                                  KnotenIndex)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY) = "A"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                Next
                For WeichenIndex = 0 To C1.DiPla_DimWeichen
                    If C1.DiPla_KonfliktWeichen(FolgeNr,
                                                WeichenIndex) <> 0 Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "W"c
                        SteuStreck_BedValue1(StX,
                                             StY) = C1.DiPla_KonfliktWeichen(FolgeNr,
                                                                                   WeichenIndex)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY) = "A"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                Next
                ' Here the empty marker is 255, so a pass-target value of 0 does produce a V
                ' condition.
                For PassZieIndex = 0 To C1.DiPla_DimPassZie
                    If C1.DiPla_KonfliktPassZie(FolgeNr,
                                                PassZieIndex) <> 255 Then
                        Call P4003_Bedingung()
                        SteuStreck_BedArt(StX, StY) = "V"c
                        SteuStreck_BedValue1(StX,
                                             StY) = C1.DiPla_KonfliktPassZie(FolgeNr,
                                                                                   PassZieIndex)
                        SteuStreck_BedValue2(StX, StY) = 0
                        SteuStreck_BedRicht(StX, StY) = "Y"c
                        SteuStreck_BedGrust(StX, StY) = "A"c
                        Call P96_SteuStreckYErhoehen(2)
                    End If
                Next
                ' The block ends with the switching part and a G cell that holds the sequence
                ' number.
                Call P4004_Schalt()
                SteuStreck_BedArt(StX, StY) = "G"c
                SteuStreck_BedValue1(StX, StY) = FolgeNr
                SteuStreck_BedValue2(StX, StY) = 0
                SteuStreck_BedRicht(StX, StY) = "N"c
                SteuStreck_BedGrust(StX, StY) = "N"c
                Call P96_SteuStreckYErhoehen(2)
                ' Blocks differ in height with their number of conflicts, so the row maximum is
                ' updated after each one.
                If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
                ' With C1.DiPla_Index = 3 the blocks for 0, 1 and 2 are built. After the third
                ' block FolgeNr reaches 3 and the loop ends before the extra column step, so that
                ' step only falls between blocks.
                Call P95_SteuStreckXErhoehen(2, FolgeNr)
                If C1.KzFehler = True Then Exit Sub
                FolgeNr = FolgeNr + 1
                If FolgeNr >= C1.DiPla_Index Then
                    Exit Do
                End If
                Call P95_SteuStreckXErhoehen(KomNrZ, FolgeNr)
                If C1.KzFehler = True Then Exit Sub
                ' Every sequence block starts on row 1.
                StY = 1
            Loop
            ' One more column step runs after the loop, with FolgeNr equal to C1.DiPla_Index (or 1
            ' when that is 0). Its row-1 cell becomes both the automatic exit and the switching
            ' address.
            StY = 1
            Call P95_SteuStreckXErhoehen(KomNrZ, FolgeNr)
            If C1.KzFehler = True Then Exit Sub
            SteuStreck_Symbol(StX, StY) = 0
            SteuStreck_Ausrichtung(StX, StY) = 0
            Aus_Auto_Auto_X = StX
            Aus_Auto_Auto_Y = StY
            AdrSchaltAuto_X = StX
            AdrSchaltAuto_Y = StY
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
            '********** Ziel-Gleis-Schaltsignale erstellen********************
            '******************************************************************
            StY = AdrHoechsteY_InSteu
            ' The signal rows start below the tallest sequence column, at column 1.
            Call P96_SteuStreckYErhoehen(2)
            StX = 1
            ' Only C1.ZielRef indices 0 to 12 are read below, so this row holds at most 13 target
            ' signals.
            Call P64_ErmittelnAnzZieleUndZuteilungZielNummer()
            If C1.KzFehler = True Then Exit Sub
            ' Column 1 is kept so the knot and switch rows start in the same column as the target
            ' row.
            KomNrZa = StX
            SigSchaltZiele_X = StX + 1
            SigSchaltZiele_Y = StY
            StopSigKontakt_X = StX
            StopSigKontakt_Y = StY
            Call P4401_LinkeBegrenzung()
            ' Each nonzero C1.ZielRef gets a basis part, a column step and an S cell holding the
            ' reference. The cell's position is stored by target index in C1.StaZi_SchaSi_X/Y;
            ' zero entries leave their stored positions untouched.
            For ZielIndex = 0 To 12
                If C1.ZielRef(ZielIndex) <> 0 Then
                    Call P4403_BasisTeile(1)
                    Call P95_SteuStreckXErhoehen(1, FolgeNr)
                    If C1.KzFehler = True Then Exit Sub
                    SteuStreck_BedArt(StX, StY) = "S"c
                    SteuStreck_BedValue1(StX, StY) = C1.ZielRef(ZielIndex)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c
                    C1.StaZi_SchaSi_X(ZielIndex) = StX
                    C1.StaZi_SchaSi_Y(ZielIndex) = StY
                End If
            Next
            ' The right border closes the row before the cursor moves down one row.
            Call P4402_RechteBegrenzung(1)
            Call P96_SteuStreckYErhoehen(1)
            '********** Knoten-Gleis-Schaltsignale erstellen********************
            '********************************************************************
            If C1.Kno_Dim = 0 Then GoTo kein_Knoten
            ' ReDim without Preserve resets every knot number to 0; the numbering pass for the
            ' routes relies on 0 meaning not yet numbered.
            ReDim C1.KnoRef_SchaZiNr(0 To C1.KnotenAnzGes)
            ReDim C1.KnoRef_SchaZiGl_X(0 To C1.KnotenAnzGes)
            ReDim C1.KnoRef_SchaZiGl_Y(0 To C1.KnotenAnzGes)
            '************ Programmname zuweisen ********************************
            For KnotenIndex = 0 To C1.Kno_Dim
                ' A knot with at least one entry takes the current SteuerGleisZielNr, read before
                ' P98_InterneZielNummernVergabe is called for it.
                If C1.Kno_AnzProKnoten(KnotenIndex) > 0 Then
                    C1.KnoRef_SchaZiNr(KnotenIndex) = SteuerGleisZielNr
                    Call P98_InterneZielNummernVergabe("S"c)
                End If
            Next
            '**************** TELLAVEL Gleis/Weiche ausschließen/ausschalten *********
            For KnotenIndex = 0 To C1.Kno_Dim
                ' After a For loop runs to its end, its counter is C1.Kno_Dim + 1, so the test
                ' below skips the row when no knot has entries.
                If C1.Kno_AnzProKnoten(KnotenIndex) > 0 Then Exit For
            Next
            If KnotenIndex > C1.Kno_Dim Then GoTo kein_Knoten
            'Aufsetzpunkt mit TELLAVEL-Gleis (Zuweisung Uebergabepunkt) --> Anfangspunkt Knoten
            StX = KomNrZa
            ' The column restarts at KomNrZa, one row below the target row.
            Call P4401_LinkeBegrenzung()
            For KnotenIndex = 0 To C1.Kno_Dim
                If C1.Kno_AnzProKnoten(KnotenIndex) > 0 Then
                    Call P4403_BasisTeile(1)
                    Call P95_SteuStreckXErhoehen(1, FolgeNr)
                    If C1.KzFehler = True Then Exit Sub
                    ' Positions are stored by knot index so each knot's signal cell can be found
                    ' later.
                    C1.KnoRef_SchaZiGl_X(KnotenIndex) = StX
                    C1.KnoRef_SchaZiGl_Y(KnotenIndex) = StY
                    ' This check leads to the shared error block, which reports FolgeNr + 1 using
                    ' the value the sequence loop ended with.
                    If C1.KzFehler = True Then
                        GoTo Fehlerbehandlung
                    End If
                    SteuStreck_BedArt(StX, StY) = "S"c
                    SteuStreck_BedValue1(StX,
                                         StY) = C1.KnoRef_SchaZiNr(KnotenIndex)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c
                End If
            Next
            Call P4402_RechteBegrenzung(1)
            Call P96_SteuStreckYErhoehen(1)
kein_Knoten:
            '********** Weichen-Gleis-Schaltsignale erstellen********************
            '********************************************************************
            If C1.Wei_Dim = 0 Then GoTo kein_Weichen
            ' Without Preserve every switch number restarts at 0, which later marks a switch as
            ' not yet numbered.
            ReDim C1.WeiRef_SchaZiNr(0 To C1.Wei_Dim)
            ReDim C1.WeiRef_SchaZiGl_X(0 To C1.Wei_Dim)
            ReDim C1.WeiRef_SchaZiGl_Y(0 To C1.Wei_Dim)
            '************ Programmname zuweisen ********************************
            For WeichenIndex = 0 To C1.Wei_Dim
                If TELLAVEL_Weichen_AnzVerwend(WeichenIndex) > 1 Then
                    C1.WeiRef_SchaZiNr(WeichenIndex) = SteuerGleisZielNr
                    Call P98_InterneZielNummernVergabe("S"c)
                End If
            Next
            '**************** TELLAVEL Gleis/Weiche ausschließen/ausschalten *********
            For WeichenIndex = 0 To C1.Wei_Dim
                If TELLAVEL_Weichen_AnzVerwend(WeichenIndex) > 1 Then Exit For
            Next
            If WeichenIndex > C1.Wei_Dim Then GoTo kein_Weichen
            'Aufsetzpunkt mit TELLAVEL-Gleis (Zuweisung Uebergabepunkt) --> Anfangspunkt Weichen
            StX = KomNrZa
            Call P4401_LinkeBegrenzung()
            For WeichenIndex = 0 To C1.Wei_Dim
                If TELLAVEL_Weichen_AnzVerwend(WeichenIndex) > 1 Then
                    Call P4403_BasisTeile(1)
                    Call P95_SteuStreckXErhoehen(1, FolgeNr)
                    If C1.KzFehler = True Then
                        Exit Sub
                    End If
                    C1.WeiRef_SchaZiGl_X(WeichenIndex) = StX
                    C1.WeiRef_SchaZiGl_Y(WeichenIndex) = StY
                    If C1.KzFehler = True Then
                        Exit Sub
                    End If
                    SteuStreck_BedArt(StX, StY) = "S"c
                    SteuStreck_BedValue1(StX,
                                         StY) = C1.WeiRef_SchaZiNr(WeichenIndex)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c
                End If
            Next
            Call P4402_RechteBegrenzung(1)
            Call P96_SteuStreckYErhoehen(1)
kein_Weichen:
            ' The loop section must start below every row written so far, so the maxima are
            ' brought up to date first.
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
            '***** Schaltkreise für TELLAVEL Start-Ziel *************
            '****************************************************
            '*********************Schleifenkreise TELLAVEL, asymetrisch***************************

            ReDim AnzVerwendeteKomNr(0 To 51)
            ' Start and target indices run from 0 to 51, so all working tables have 52 slots; a
            ' start of 255 marks an unused route.
            ReDim ZielVerwendet(0 To 51)
            ReDim ZielGefunden(0 To 51, 0 To 51)
            ReDim MinZielIndex(0 To 51)
            MaxAnzahl = 0

            ReDim FsAnzahl(0 To 51)
            '******Anfangspunkt SteuStreck Index für TELLAVEL Schleifenelemente
            StX = 0
            '********************************************************************************
            '********************************************************************************
            'Ein-GSMS und Aus-GSMS 
            'gegebenenfalls sich verändernde Positionen müssen im Verlauf der Ramdstreifengen. unterschieden werden
            'Fahrstrassenelemente sind nicht vorhanden
            Call P95_SteuStreckXErhoehen(1, 0)
            ' The GSMS entry points below are placed relative to the cursor after these steps:
            ' Ein_GSMS_Auto one column right, then GSRE, GSER and GSRS_GAMS on the next three rows
            ' of column StX.
            Call P96_SteuStreckYErhoehen(6)

            SteuStreck_Symbol(StX + 1, StY) = 1
            SteuStreck_Ausrichtung(StX + 1, StY) = 1

            Ein_GSMS_Auto_X = StX + 1
            Ein_GSMS_Auto_Y = StY

            SteuStreck_Symbol(StX, StY + 1) = 0
            SteuStreck_Ausrichtung(StX, StY + 1) = 0

            Ein_GSMS_GSRE_X = StX
            Ein_GSMS_GSRE_Y = StY + 1


            SteuStreck_Symbol(StX + 1, StY + 1) = 10
            SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1


            SteuStreck_Symbol(StX, StY + 2) = 0
            SteuStreck_Ausrichtung(StX, StY + 2) = 0

            Ein_GSMS_GSER_X = StX
            Ein_GSMS_GSER_Y = StY + 2


            SteuStreck_Symbol(StX + 1, StY + 2) = 10
            SteuStreck_Ausrichtung(StX + 1, StY + 2) = 1

            SteuStreck_Symbol(StX, StY + 3) = 0
            SteuStreck_Ausrichtung(StX, StY + 3) = 0

            Ein_GSRS_GAMS_X = StX
            Ein_GSRS_GAMS_Y = StY + 3
            'Zielgsms merker
            SteuStreck_Symbol(StX + 1, StY + 3) = 10
            SteuStreck_Ausrichtung(StX + 1, StY + 3) = 1

            ' The exit towards GZMS and the TELLAVEL exit track sit four rows down;
            ' P46_SprungTabelleVerwalten later pairs Aus_GSMS_GZMS with Ein_GZMS_GSMS.
            Aus_GSMS_GZMS_X = StX + 3
            Aus_GSMS_GZMS_Y = StY + 4

            TELLAVELSchaAusGleis_X = StX + 1
            TELLAVELSchaAusGleis_Y = StY + 4


            Call P96_SteuStreckYErhoehen(4)

            For KomNrZ = 0 To 51
                AnzVerwendeteKomNr(KomNrZ) = False
            Next
            ' A start index counts as used if at least one TELLAVEL route starts there. The loop runs
            ' in ascending order, so StartBeding ends as the highest used start index. If no route
            ' starts anywhere, it stays 0.
            For ZielIndex = 0 To 51 'alle möglichen ZielGruppenstartziele
                'festlegen, welches Zielgleis und damit auch die zugegehoerigen Standgleise
                For TELLAVELZielIndex = 0 To 51
                    ' Only the first matching route for each start index is needed, so the inner
                    ' loop exits there.
                    If C1.TELLAVEL_WeiStra_Start(TELLAVELZielIndex) = ZielIndex Then
                        AnzVerwendeteKomNr(ZielIndex) = True
                        StartBeding = ZielIndex
                        Exit For
                    End If
                Next
            Next
            '**** Schleifenfunktion vorbereiten ****
            For ZielIndex = 0 To 51
                ' Example: with routes starting at 2, 5 and 9, starts 2 and 5 get
                ' P4501_StartSchleifenElement and start 9, the last used one, gets
                ' P4502_StartSchleifenElement_Ende. Each then receives an S condition holding its
                ' start index one column right of the cursor, with ground state F on the row
                ' below.
                If AnzVerwendeteKomNr(ZielIndex) = True Then
                    If ZielIndex = StartBeding Then Call P4502_StartSchleifenElement_Ende() Else Call P4501_StartSchleifenElement()
                    '***Start-Gleis-Bedingung eintragen ****
                    SteuStreck_Typ(StX + 1, StY) = "G"c
                    SteuStreck_BedArt(StX + 1, StY) = "S"c
                    SteuStreck_BedValue1(StX + 1, StY) = ZielIndex
                    SteuStreck_BedValue2(StX + 1, StY) = 0
                    SteuStreck_BedRicht(StX + 1, StY) = "Y"c
                    SteuStreck_BedGrust(StX + 1, StY + 1) = "F"c

                    Call P96_SteuStreckYErhoehen(2)
                End If
            Next

            '**** Include Grenze Schleifenfunktion und durchfahrt Schleifenfunktion ****
            Call P4503_StartSchleifenElement_Ausgang()
            '**************************************************
            Aus_GSMS_Auto_X = StX + 3
            ' The exit points of the loop section are offsets from the cursor where
            ' P4503_StartSchleifenElement_Ausgang leaves it.
            Aus_GSMS_Auto_Y = StY

            Aus_GSMS_GSRE_X = StX
            Aus_GSMS_GSRE_Y = StY + 2

            Ein_GSRZ_GZRZ_X = StX + 2
            Ein_GSRZ_GZRZ_Y = StY + 3


            Ein_GSRA_GARA_X = StX + 2
            Ein_GSRA_GARA_Y = StY + 4

            Aus_GSMS_GSER_X = StX + 1
            Aus_GSMS_GSER_Y = StY + 5


            TELLAVELWeicheAus_X = StX + 1
            TELLAVELWeicheAus_Y = StY
            TELLAVELSchaResStaGleis_X = StX + 1
            TELLAVELSchaResStaGleis_Y = StY + 1

            TELLAVELWeicheResSta_X = StX + 1
            TELLAVELWeicheResSta_Y = StY + 2

            Call P96_SteuStreckYErhoehen(6)
            Call P95_SteuStreckXErhoehen(6, 0)
            ' An error from the column step ends the routine before the target section is built.
            If C1.KzFehler = True Then Exit Sub
            '****** Speicherung höchste Adressen f. SteuStreck
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
            '**************************************************
            'GZMS-GSMS
            StY = Ein_GSMS_Auto_Y
            ' The cursor returns to the GSMS entry row, so this column begins level with the first
            ' cell of the loop section.
            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 1

            Ein_GZMS_GSMS_X = StX
            Ein_GZMS_GSMS_Y = StY

            '**************************************************
            'GZMS-GZRE
            Call P96_SteuStreckYErhoehen(1)
            ' The GZRE and GZFE entries use one row each, in the column right of the cursor.
            SteuStreck_Symbol(StX, StY) = 10
            SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 0
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            Ein_GZMS_GZRE_X = StX + 1
            Ein_GZMS_GZRE_Y = StY
            '**************************************************
            'GZFE
            Call P96_SteuStreckYErhoehen(1)
            SteuStreck_Symbol(StX, StY) = 10
            SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 0
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            Ein_GZFE_GZFE_X = StX + 1
            Ein_GZFE_GZFE_Y = StY
            '**************************************************
            ' -Ziele separieren ***************
            Call P96_SteuStreckYErhoehen(1)


            ' Position where the target-separation part starts.
            TELLAVELSchaStaEinZiSch_X = StX
            TELLAVELSchaStaEinZiSch_Y = StY

            For ZielIndex = 0 To 51
                ZielVerwendet(ZielIndex) = False
                For SchleifenIndex = 0 To 51
                    ZielGefunden(ZielIndex, SchleifenIndex) = False
                Next
            Next

            ' A target counts as used only through a route with a real start. The ascending loop
            ' leaves MinRueckStop at the highest used target, or at 0 when no target is used.
            For ZielIndex = 0 To 51
                For TELLAVELZielIndex = 0 To 51
                    If C1.TELLAVEL_WeiStra_Ziel(TELLAVELZielIndex) = _
                        ZielIndex And C1.TELLAVEL_WeiStra_Start(TELLAVELZielIndex) <> 255 Then
                        ZielVerwendet(ZielIndex) = True
                        MinRueckStop = ZielIndex
                        Exit For
                    End If
                Next
            Next

            ' MinZielIndex keeps the start of the last TELLAVEL route, in route order, that reaches
            ' this target. Start values must be 0 to 51 or 255; any other value falls outside
            ' ZielGefunden.
            For ZielIndex = 0 To 51
                If ZielVerwendet(ZielIndex) = True Then
                    For TELLAVELZielIndex = 0 To 51
                        If C1.TELLAVEL_WeiStra_Ziel(TELLAVELZielIndex) = _
                            ZielIndex And C1.TELLAVEL_WeiStra_Start(TELLAVELZielIndex) <> 255 Then
                            ZielGefunden(ZielIndex,
                                         C1.TELLAVEL_WeiStra_Start(TELLAVELZielIndex)) = True
                            MinZielIndex(ZielIndex) = C1.TELLAVEL_WeiStra_Start(TELLAVELZielIndex)
                        End If
                    Next
                End If
            Next

            ' Example: target 4 reached from starts 1 and 3, and target 7 reached from start 2,
            ' give FsAnzahl(4) = 2, FsAnzahl(7) = 1 and MaxAnzahl = 2.
            For ZielIndex = 0 To 51
                AnzSpaltenGesamt = 0
                For SchleifenIndex = 0 To 51
                    If ZielGefunden(ZielIndex, SchleifenIndex) = True _
                        Then AnzSpaltenGesamt = AnzSpaltenGesamt + 1
                Next
                FsAnzahl(ZielIndex) = AnzSpaltenGesamt
                If AnzSpaltenGesamt > MaxAnzahl Then MaxAnzahl = AnzSpaltenGesamt
            Next

            ' Every target block starts from this column, and the blocks are stacked four rows
            ' apart.
            KomNrZaehlerZieleStart = StX
            ZielStartTyp = True
            ZielStartMerkSignal = False

            ' One block is built per used target, in ascending target order; the first one runs
            ' with ZielStartTyp True.
            For ZielIndex = 0 To 51
                If ZielVerwendet(ZielIndex) = True Then
                    ' Reaching MinRueckStop marks the last used target block, and the flag stays
                    ' set from here on.
                    If ZielIndex = MinRueckStop Then
                        ZielStartMerkSignal = True
                    End If
                    StX = KomNrZaehlerZieleStart
                    ZielZaehlerStartGrenze = True
                    ' P4504_ZielSchleifenStart gets the common width MaxAnzahl, so all target
                    ' blocks have the same shape.
                    Call P4504_ZielSchleifenStart(MaxAnzahl, ZielStartTyp)
                    ' Target condition Z, with ground state F on the next row.
                    SteuStreck_Typ(StX, StY) = "G"c
                    SteuStreck_BedArt(StX, StY) = "Z"c
                    SteuStreck_BedValue1(StX, StY) = ZielIndex
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "Y"c
                    SteuStreck_BedGrust(StX, StY + 1) = "F"c
                    Call P95_SteuStreckXErhoehen(1, 0) '06.06.06
                    ' AnzSpaltenGesamt is reused as a column index: the F cell of every block sits
                    ' 1 + MaxAnzahl columns right of the block start and two rows down. With start
                    ' column 20 and MaxAnzahl 2 that is column 23.
                    AnzSpaltenGesamt = KomNrZaehlerZieleStart + 1 + MaxAnzahl
                    SteuStreck_Typ(AnzSpaltenGesamt, StY + 2) = "G"c
                    SteuStreck_BedArt(AnzSpaltenGesamt, StY + 2) = "F"c
                    SteuStreck_BedValue1(AnzSpaltenGesamt, StY + 2) = ZielIndex
                    SteuStreck_BedValue2(AnzSpaltenGesamt, StY + 2) = 0
                    SteuStreck_BedRicht(AnzSpaltenGesamt, StY + 2) = "N"c
                    SteuStreck_BedGrust(AnzSpaltenGesamt, StY + 2) = "N"c
                    ' Starts are visited in ascending index order, and each one gets its own
                    ' column.
                    For SchleifenIndex = 0 To 51
                        If ZielGefunden(ZielIndex, SchleifenIndex) = True Then
                            ' Anzahl is the padding for this target: MaxAnzahl 3 with FsAnzahl 1
                            ' gives 3, and with FsAnzahl 3 gives 1.
                            Anzahl = MaxAnzahl - (FsAnzahl(ZielIndex) - 1)
                            ' There are four cases. The first start of the block uses P4505 when
                            ' it equals MinZielIndex, otherwise P4506; later starts use P4507 when
                            ' they equal MinZielIndex, otherwise P4508. A target with a single
                            ' start always takes P4505. With starts 1 and 3, where the last listed
                            ' route starts at 3, start 1 takes P4506 and start 3 takes P4507.
                            If ZielZaehlerStartGrenze = True Then
                                ZielZaehlerStartGrenze = False
                                'directe Aneinanderreihung Start-Ziel (auch mehrere)
                                If SchleifenIndex = MinZielIndex(ZielIndex) Then
                                    Call P4505_ErsteUndLetzteStartImZiel(Anzahl,
                                                                         ZielStartTyp,
                                                                         ZielStartMerkSignal)
                                Else
                                    Call P4506_ErsteStartImZiel()
                                End If
                            Else
                                'Letzer Satrt vor einem weiteren odder mehreren Zielen
                                If SchleifenIndex = MinZielIndex(ZielIndex) Then
                                    Call P4507_LetzteStartImZiel(Anzahl,
                                                                 KomNrZaehlerZieleStart,
                                                                 ZielStartTyp,
                                                                 ZielStartMerkSignal)
                                Else
                                    Call P4508_StartImZiel()
                                End If
                            End If
                            ' Each start column gets a W cell with the start index and, below it,
                            ' an A cell with the start/target pair.
                            SteuStreck_Typ(StX, StY + 1) = "G"c
                            SteuStreck_BedArt(StX, StY + 1) = "W"c
                            SteuStreck_BedValue1(StX, StY + 1) = SchleifenIndex
                            SteuStreck_BedValue2(StX, StY + 1) = 0
                            SteuStreck_BedRicht(StX, StY + 1) = "N"c
                            SteuStreck_BedGrust(StX, StY + 1) = "F"c
                            SteuStreck_Typ(StX, StY + 2) = "G"c
                            SteuStreck_BedArt(StX, StY + 2) = "A"c
                            SteuStreck_BedValue1(StX, StY + 2) = SchleifenIndex
                            SteuStreck_BedValue2(StX, StY + 2) = ZielIndex
                            SteuStreck_BedRicht(StX, StY + 2) = "N"c
                            SteuStreck_BedGrust(StX, StY + 2) = "F"c
                            ' These are set only inside the MinRueckStop block; since this runs
                            ' for each of its starts, the values from its last start remain.
                            If ZielStartMerkSignal = True Then
                                '**** Ausgang vor Res-Stop-Zug *************
                                Aus_GZMS_GZRE_X = KomNrZaehlerZieleStart
                                Aus_GZMS_GZRE_Y = StY + 4
                                Aus_GZFE_GZFE_X = StX + Anzahl
                                Aus_GZFE_GZFE_Y = StY + 4
                                Aus_GZRZ_GSRZ_X = KomNrZaehlerZieleStart - 1
                                Aus_GZRZ_GSRZ_Y = StY + 3
                                TELLAVELSchaResZieGleis_X = KomNrZaehlerZieleStart
                                TELLAVELSchaResZieGleis_Y = StY + 2
                                TELLAVELWeicheResZie_X = KomNrZaehlerZieleStart
                                TELLAVELWeicheResZie_Y = StY + 3
                            End If
                            ' Likewise only the first target block sets Aus_GZMS_GAMS, and the
                            ' value from its last start remains.
                            If ZielStartTyp = True Then
                                Aus_GZMS_GAMS_X = StX + Anzahl + 1
                                Aus_GZMS_GAMS_Y = StY + 1
                            End If
                            Call P95_SteuStreckXErhoehen(1, 0)
                        End If
                    Next
                    ' ZielStartTyp turns False after the first used block.
                    Call P96_SteuStreckYErhoehen(4)
                    ZielStartTyp = False
                End If
            Next

            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
            ' Anzahl still holds the padding of the last start handled, or 0 when no target was
            ' used, and is passed to this column step.
            Call P95_SteuStreckXErhoehen(Anzahl, 0)
            StY = Ein_GSMS_Auto_Y
            '**************************************************
            'GAMS
            '**************************************************
            SteuStreck_Symbol(StX, StY) = 0
            ' The GAMS entry sits on the GSMS entry row, in the column after the target section.
            SteuStreck_Ausrichtung(StX, StY) = 0
            Ein_GAMS_GZMS_X = StX
            Ein_GAMS_GZMS_Y = StY

            SteuStreck_Symbol(StX + 1, StY) = 7
            SteuStreck_Ausrichtung(StX + 1, StY) = 1
            SteuStreck_Symbol(StX + 2, StY) = 0
            SteuStreck_Ausrichtung(StX + 2, StY) = 0
            SteuStreck_Symbol(StX + 1, StY + 1) = 1
            SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
            Ein_GAMS_GARE_X = StX + 1
            Ein_GAMS_GARE_Y = StY + 1
            '**************************************************
            Call P95_SteuStreckXErhoehen(3, 0)

            ' Row where every route column below begins.
            GSMSAnfangNr = StY

            ' Two rows are reserved for each possible knot, switch and pass-target condition, and
            ' the result must fit in the Byte Q310. Example: dimensions 2, 3 and 1 give 12.
            Q310 = (TELLAVEL_WeiStra_Knoten_Dim + TELLAVEL_WeiStra_Weichen_Dim + TELLAVEL_WeiStra_PassZie_Dim) * 2
            '************* Rechte-Seite Schaltkreise ********************
            '************************************************************
            Call P96_SteuStreckYErhoehen(Q310)
            ' The reserve step runs once, and then the cursor returns to the start row.
            StY = GSMSAnfangNr

            '*** Weitere Bedingungen eintragen ***************
            '**************************************************
            Q311 = True
            'Kein Knoten in Einfahrtsstrecke
            If TELLAVEL_WeiStra_Knoten_Dim > C1.Kno_Dim Then
                ' Preserve keeps the knot numbers already given in the knot row while the arrays
                ' grow to C1.KnotenAnzGes.
                ReDim Preserve C1.KnoRef_SchaZiNr(0 To C1.KnotenAnzGes)
                ReDim Preserve C1.KnoRef_SchaZiGl_X(0 To C1.KnotenAnzGes)
                ReDim Preserve C1.KnoRef_SchaZiGl_Y(0 To C1.KnotenAnzGes)
            End If
            ' Only knots with more than one entry and no number yet (0) get a new number, so
            ' numbers given earlier stay unchanged.
            If TELLAVEL_WeiStra_Knoten_Dim <> 0 Then
                For KnotenIndex = 0 To TELLAVEL_WeiStra_Knoten_Dim
                    If KnotenIndex < (C1.Kno_Dim - 1) Then
                        'Schaltsignale vorhanden ?
                        If C1.Kno_AnzProKnoten(KnotenIndex) > 1 Then
                            'Nummer bereits in anderere Funktion vergeben ?
                            If C1.KnoRef_SchaZiNr(KnotenIndex) = 0 Then
                                C1.KnoRef_SchaZiNr(KnotenIndex) = SteuerGleisZielNr
                                Call P98_InterneZielNummernVergabe("S"c)
                            End If
                        End If
                    End If
                Next
            End If
            'Keine Weiche in Einfahrtsstrecke
            If C1.TELLAVEL_WeiStra_Dim > C1.Wei_Dim Then
                ' Growing with Preserve keeps the switch numbers from the switch row.
                ReDim Preserve C1.WeiRef_SchaZiNr(0 To C1.TELLAVEL_WeiStra_Dim)
                ReDim Preserve C1.WeiRef_SchaZiGl_X(0 To C1.TELLAVEL_WeiStra_Dim)
                ReDim Preserve C1.WeiRef_SchaZiGl_Y(0 To C1.TELLAVEL_WeiStra_Dim)
            End If

            If C1.TELLAVEL_WeiStra_Dim <> 0 Then
                For WeichenIndex = 0 To C1.TELLAVEL_WeiStra_Dim
                    ' Indices above Wei_Dim are not looked up in TELLAVEL_Weichen_AnzVerwend. They get
                    ' no number.
                    If WeichenIndex < (C1.Wei_Dim + 1) Then
                        If TELLAVEL_Weichen_AnzVerwend(WeichenIndex) > 1 Then
                            If C1.WeiRef_SchaZiNr(WeichenIndex) = 0 Then
                                C1.WeiRef_SchaZiNr(WeichenIndex) = SteuerGleisZielNr
                                Call P98_InterneZielNummernVergabe("S"c)
                            End If
                        End If
                    End If
                Next
            End If
            '***************************************************************
            For TELLAVELZielIndex = 0 To C1.TELLAVEL_WeiStra_Ind - 1
                ' Routes with start 255 get no column. Every other route column begins at
                ' GSMSAnfangNr with an A registration cell, whose position is stored in
                ' C1.TELLAVEL_WeiStra_AnmWeich_X/Y.
                If C1.TELLAVEL_WeiStra_Start(TELLAVELZielIndex) <> 255 Then
                    StY = GSMSAnfangNr
                    ' Counts the rows used by this route's conditions, two per condition.
                    AnzahlZwischenSchritte = 0
                    Call P4001_Anmeldung()
                    SteuStreck_Typ(StX, StY) = "W"c
                    SteuStreck_BedArt(StX, StY) = "A"c
                    SteuStreck_BedValue1(StX, StY) = TELLAVELZielIndex
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "F"c
                    '***
                    C1.TELLAVEL_WeiStra_AnmWeich_X(TELLAVELZielIndex) = StX
                    C1.TELLAVEL_WeiStra_AnmWeich_Y(TELLAVELZielIndex) = StY

                    Call P96_SteuStreckYErhoehen(1)
                    ' Knot conditions are written only for knots with more than one entry, switch
                    ' conditions only for switches with a use count above 1, and pass targets for
                    ' every value except 255.
                    For KnotenIndex = 0 To TELLAVEL_WeiStra_Knoten_Dim
                        If TELLAVEL_WeiStra_Knoten(TELLAVELZielIndex,
                                              KnotenIndex) _
                            <> 0 Then
                            If _
                                C1.Kno_AnzProKnoten(TELLAVEL_WeiStra_Knoten(TELLAVELZielIndex,
                                                                       KnotenIndex)) > _
                                1 Then
                                Call P4003_Bedingung()
                                SteuStreck_Typ(StX, StY) = "W"c
                                SteuStreck_BedArt(StX, StY) = "K"c
                                SteuStreck_BedValue1(StX, StY) = TELLAVEL_WeiStra_Knoten(TELLAVELZielIndex, KnotenIndex)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                AnzahlZwischenSchritte = AnzahlZwischenSchritte + 2
                            End If
                        End If
                    Next
                    For WeichenIndex = 0 To TELLAVEL_WeiStra_Weichen_Dim
                        If TELLAVEL_WeiStra_Weichen(TELLAVELZielIndex, WeichenIndex) <> 0 Then
                            If _
                                TELLAVEL_Weichen_AnzVerwend(TELLAVEL_WeiStra_Weichen(TELLAVELZielIndex, WeichenIndex)) > 1 Then
                                Call P4003_Bedingung()
                                SteuStreck_Typ(StX, StY) = "W"c
                                SteuStreck_BedArt(StX, StY) = "W"c
                                SteuStreck_BedValue1(StX,
                                                     StY) = TELLAVEL_WeiStra_Weichen(TELLAVELZielIndex, WeichenIndex)
                                SteuStreck_BedValue2(StX, StY) = 0
                                SteuStreck_BedRicht(StX, StY) = "Y"c
                                SteuStreck_BedGrust(StX, StY) = "A"c
                                Call P96_SteuStreckYErhoehen(2)
                                AnzahlZwischenSchritte = AnzahlZwischenSchritte + 2
                            End If
                        End If
                    Next
                    For PassZieIndex = 0 To TELLAVEL_WeiStra_PassZie_Dim
                        If TELLAVEL_WeiStra_PassZie(TELLAVELZielIndex, PassZieIndex) <> 255 Then
                            Call P4003_Bedingung()
                            SteuStreck_Typ(StX, StY) = "W"c
                            SteuStreck_BedArt(StX, StY) = "P"c
                            SteuStreck_BedValue1(StX,
                                                 StY) = TELLAVEL_WeiStra_PassZie(TELLAVELZielIndex, PassZieIndex)
                            SteuStreck_BedValue2(StX, StY) = 0
                            SteuStreck_BedRicht(StX, StY) = "Y"c
                            SteuStreck_BedGrust(StX, StY) = "A"c
                            Call P96_SteuStreckYErhoehen(2)
                            AnzahlZwischenSchritte = AnzahlZwischenSchritte + 2
                        End If
                    Next
                    '--------------------------------------------
                    Call P4509_TELLAVELZiel()
                    ' The route's target condition Z, with ground state A on the row below.
                    SteuStreck_Typ(StX, StY) = "W"c
                    SteuStreck_BedArt(StX, StY) = "Z"c
                    SteuStreck_BedValue1(StX, StY) = C1.TELLAVEL_WeiStra_Ziel(TELLAVELZielIndex)
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "Y"c
                    SteuStreck_BedGrust(StX, StY + 1) = "A"c
                    Call P96_SteuStreckYErhoehen(2)


                    Call P4512_TELLAVEL_Schalt()
                    '*******Neue FahrstrassenZaehlanteile TELLAVEL *********************************
                    SteuStreck_Typ(StX, StY) = "W"c
                    SteuStreck_BedArt(StX, StY) = "G"c
                    SteuStreck_BedValue1(StX, StY) = TELLAVELZielIndex
                    SteuStreck_BedValue2(StX, StY) = 0
                    SteuStreck_BedRicht(StX, StY) = "N"c
                    SteuStreck_BedGrust(StX, StY) = "N"c
                    '--------------------------------------*
                    Call P96_SteuStreckYErhoehen(2)
                    Call P4510_WaitAufSignal()
                    ' The X and R cells share the row below the cursor, in two neighbouring
                    ' columns.
                    SteuStreck_Typ(StX, StY + 1) = "W"c
                    SteuStreck_BedArt(StX, StY + 1) = "X"c
                    SteuStreck_BedValue1(StX, StY + 1) = TELLAVELZielIndex
                    SteuStreck_BedValue2(StX, StY + 1) = 0
                    SteuStreck_BedRicht(StX, StY + 1) = "N"c
                    SteuStreck_BedGrust(StX, StY + 1) = "A"c
                    SteuStreck_Typ(StX + 1, StY + 1) = "W"c
                    SteuStreck_BedArt(StX + 1, StY + 1) = "R"c
                    SteuStreck_BedValue1(StX + 1, StY + 1) = TELLAVELZielIndex
                    SteuStreck_BedValue2(StX + 1, StY + 1) = 0
                    SteuStreck_BedRicht(StX + 1, StY + 1) = "N"c
                    SteuStreck_BedGrust(StX + 1, StY + 1) = "N"c

                    Call P96_SteuStreckYErhoehen(4)
                    ' Anzahl is the part of the reserve this route did not use. With Q310 = 12 and
                    ' one knot and one switch condition, AnzahlZwischenSchritte is 4 and Anzahl is
                    ' 8, which is passed to P4511_Signal.
                    Anzahl = Q310 - AnzahlZwischenSchritte

                    Call P4511_Signal(Q311, Anzahl)
                    '*******Neue FahrstrassenZaehlanteile TELLAVEL *********************************
                    SteuStreck_Typ(StX, StY - 1) = "W"c
                    ' The S cell goes on the row above the cursor, after P4511_Signal has run.
                    SteuStreck_BedArt(StX, StY - 1) = "S"c
                    SteuStreck_BedValue1(StX, StY - 1) = TELLAVELZielIndex
                    SteuStreck_BedValue2(StX, StY - 1) = 0
                    SteuStreck_BedRicht(StX, StY - 1) = "N"c
                    SteuStreck_BedGrust(StX, StY - 1) = "N"c
                    ' The route column ends at StY + Anzahl + 3, and that row feeds the row
                    ' maximum.
                    If StY + Anzahl + 3 > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY + Anzahl + 3
                    ' The column step receives the route index.
                    Call P95_SteuStreckXErhoehen(2, TELLAVELZielIndex)
                    If C1.KzFehler = True Then Exit Sub
                    If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
                    '--------------------------------------*
                End If
            Next

            ' StY and Anzahl here are those of the last route handled. With no started route, StY
            ' is still GSMSAnfangNr and Anzahl keeps its value from the target section.
            SteuStreck_Symbol(StX, StY + Anzahl + 3) = 0
            SteuStreck_Ausrichtung(StX, StY + Anzahl + 3) = 0
            Aus_GAMS_GSRS_X = StX
            Aus_GAMS_GSRS_Y = StY + Anzahl + 3
            ' The GAMS exit is placed on the route start row.
            StY = GSMSAnfangNr
            If C1.KzFehler = True Then Exit Sub

            SteuStreck_Symbol(StX, StY) = 0
            SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 7
            SteuStreck_Ausrichtung(StX + 1, StY) = 0
            SteuStreck_Symbol(StX + 2, StY) = 0
            SteuStreck_Ausrichtung(StX + 2, StY) = 0
            SteuStreck_Symbol(StX + 1, StY + 1) = 1
            SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
            Aus_GAMS_GARE_X = StX + 2
            Aus_GAMS_GARE_Y = StY
            Aus_GARA_GSRA_X = StX + 1
            Aus_GARA_GSRA_Y = StY + 1
            TELLAVELSchaResArbGleis_X = StX
            TELLAVELSchaResArbGleis_Y = StY
            TELLAVELWeicheResArb_X = StX + 1
            TELLAVELWeicheResArb_Y = StY

            ' After the loop TELLAVELZielIndex equals TELLAVEL_WeiStra_Ind, so that value is passed here.
            Call P95_SteuStreckXErhoehen(2, TELLAVELZielIndex)
            If C1.KzFehler = True Then Exit Sub

            ' Each call pairs an exit point with its entry point. A coordinate field not set in
            ' this run, such as those set only inside the target loop, keeps its earlier value.
            Call P46_SprungTabelleVerwalten(Aus_Auto_GSMS_X, Aus_Auto_GSMS_Y, Ein_GSMS_Auto_X, Ein_GSMS_Auto_Y) 'GSMS
            Call P46_SprungTabelleVerwalten(Aus_GSMS_Auto_X, Aus_GSMS_Auto_Y, Ein_Auto_GSMS_X, Ein_Auto_GSMS_Y) 'GSMS
            Call P46_SprungTabelleVerwalten(Aus_GSMS_GSRE_X, Aus_GSMS_GSRE_Y, Ein_GSMS_GSRE_X, Ein_GSMS_GSRE_Y)
            Call P46_SprungTabelleVerwalten(Aus_GSMS_GZMS_X, Aus_GSMS_GZMS_Y, Ein_GZMS_GSMS_X, Ein_GZMS_GSMS_Y)
            Call P46_SprungTabelleVerwalten(Aus_GSMS_GSER_X, Aus_GSMS_GSER_Y, Ein_GSMS_GSER_X, Ein_GSMS_GSER_Y)

            Call P46_SprungTabelleVerwalten(Aus_GZRZ_GSRZ_X, Aus_GZRZ_GSRZ_Y, Ein_GSRZ_GZRZ_X, Ein_GSRZ_GZRZ_Y)

            Call P46_SprungTabelleVerwalten(Aus_GARA_GSRA_X, Aus_GARA_GSRA_Y, Ein_GSRA_GARA_X, Ein_GSRA_GARA_Y)
            Call P46_SprungTabelleVerwalten(Aus_GAMS_GSRS_X, Aus_GAMS_GSRS_Y, Ein_GSRS_GAMS_X, Ein_GSRS_GAMS_Y)

            Call P46_SprungTabelleVerwalten(Aus_GZMS_GZRE_X, Aus_GZMS_GZRE_Y, Ein_GZMS_GZRE_X, Ein_GZMS_GZRE_Y)
            Call P46_SprungTabelleVerwalten(Aus_GZFE_GZFE_X, Aus_GZFE_GZFE_Y, Ein_GZFE_GZFE_X, Ein_GZFE_GZFE_Y)
            Call P46_SprungTabelleVerwalten(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y, Ein_GAMS_GZMS_X, Ein_GAMS_GZMS_Y)
            Call P46_SprungTabelleVerwalten(Aus_GAMS_GARE_X, Aus_GAMS_GARE_Y, Ein_GAMS_GARE_X, Ein_GAMS_GARE_Y)

            '****** Speicherung höchste Adressen f. SteuStreck
            If StY > AdrHoechsteY_InSteu Then AdrHoechsteY_InSteu = StY
            If StX > AdrHoechsteX_InSteu Then AdrHoechsteX_InSteu = StX
            ' On success the error block is skipped.
            GoTo Ende

' Reached only from the knot signal row.
Fehlerbehandlung:
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "A"c
            C1.Fehl_Code = "A-F33-P2520"
            ' The sequence is reported as 1-based text.
            C1.Fehl_Inserts(0) = (FolgeNr + 1).ToString
            C1.Fehl_Detail = True
            C1.P99_FehlerBehandlung()
            .Refresh()
            C1.KzFehler = True
        End With
Ende:
        ' Both the normal and the error path end here, copying the maxima to the form fields and
        ' to C1.AnzSX_Aktuell/AnzSY_Aktuell.
        SteuStr_X_High = AdrHoechsteX_InSteu
        SteuStr_Y_High = AdrHoechsteY_InSteu

        C1.AnzSX_Aktuell = AdrHoechsteX_InSteu
        C1.AnzSY_Aktuell = AdrHoechsteY_InSteu
    End Sub

#End Region

End Class
