' Saves an open layout to two text files, and loads the track, plan and contact tables back from
' one of them; all the data lives in shared class-level tables. P13_TELLAVELPlanTabelleSpeichern
' writes a .tellavel file of grid-cell symbols and a .prx file of name=value lines. It builds most
' of those lines by overwriting fixed columns of a template string with Mid. P11_PlanExAnlageLaden
' reads a .prx file line by line, splits each line into name and value through P92_ParmSeparieren,
' and takes fields from the same fixed columns, so writer and reader columns must be changed
' together. Lines that size a table are written before the lines that fill it, and the reader
' relies on that order.
Partial Public Class C1

    ''' <summary>
    ''' Reads the layout file PRX_PfadUndAnl, as P13_TELLAVELPlanTabelleSpeichern writes it, back into
    ''' the tables it came from: the EEP track table, start and target tracks, service plans with
    ''' their conflicts, node and switch references, contacts and TELLAVELPlan entries. A missing
    ''' file is reported and sets KzAbbruch; otherwise KzAbbruch is False.
    ''' </summary>
    Public Shared Sub P11_PlanExAnlageLaden()
        '**********************************************************************
        'Subroutine:    P11_PlanExAnlageLaden
        'Funktion: - Lesen der Anlagendaten aus der PRX-Datei in die Tabellen,
        '            Gegenstück zu P13_TELLAVELPlanTabelleSpeichern
        'Input:         PRX_PfadUndAnl
        'Output:        KzAbbruch
        'Aufruf:        Ruft auf   - P14_StaZiIndexErhoehen
        '                           - P55_DienstPlanLoeschen
        '                           - P92_ParmSeparieren
        '                           - P97_Naechster_TELLAVEL_Index
        '                           - P98_FehlerBehandlungGrundstellen
        '                           - P99_FehlerBehandlung
        '**********************************************************************
        Dim Datei As IO.StreamReader
        ' sParm and sParmWert take the name and value of each file line, while sTeil and sTeilWert
        ' take the inner name=value pair found inside a DienstPlan value.
        Dim sParm, sParmWert, sZeile, sTeil, sTeilWert As String
        ' x is the slot that the current line fills, whether track, plan, node, switch or contact;
        ' w is the second index inside a plan's path or conflict table.
        Dim x, w As Integer

        ' Reset first, so a caller sees False after any successful load, whatever an earlier call
        ' left behind.
        KzAbbruch = False
        ' The path is copied to PRXFile, the name the error insert and the open call below both
        ' use.
        PRXFile = PRX_PfadUndAnl
        ' A missing file is caught before any table is touched, so the tables still hold the
        ' previously loaded layout after an abort.
        If Not IO.File.Exists(PRXFile) Then
            ' P98 clears the error fields before Fehl_Art, Fehl_Code and the first insert are set;
            ' P99 then reports them, so this order must be kept.
            Call C1.P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-G00-P1101"
            Fehl_Inserts(0) = PRXFile
            Call C1.P99_FehlerBehandlung()
            KzAbbruch = True
            Exit Sub
        End If

        '* Tabellen grundstellen, die nur teilweise aus der Datei gefüllt werden
        Call P55_DienstPlanLoeschen(False)
        ' The start and target table is refilled from slot 0; each StaZiGleis line writes at
        ' StaZi_Ind and then calls P14 to advance it.
        StaZi_Ind = 0
        ' Each Kontakt line sets Tak_Index to its own number plus one, so after the last contact
        ' Tak_Index is the count of contacts read.
        Tak_Index = 0
        ' TELLAVEL_Index starts at 0 again; P97 runs before each TELLAVELPlan entry is stored at
        ' TELLAVEL_Index, matching the writer's numbering from 1.
        TELLAVEL_Index = 0
        ' The switch default table shrinks to the single slot 0; WchenGrdStMFuer lines later grow
        ' it with Preserve up to the highest switch number read.
        WeiGruSt_SKM_Dim = 0
        ReDim WeichenGrundSt_SKM(WeiGruSt_SKM_Dim)

        ' OpenText gives a UTF-8 text reader, and every line of the file is handled as one record.
        Datei = IO.File.OpenText(PRXFile)
        ' Peek returns -1 at the end of the stream, so the loop reads up to and including the last
        ' line.
        Do While Datei.Peek > -1
            PRXSatz = Datei.ReadLine
            ' PRXSatz keeps the raw line; only the split parts are examined below.
            Call P92_ParmSeparieren(PRXSatz, sParm, sParmWert)
            ' A line that ends with "=" has an empty value, but P92 then returns the name as value.
            If sParmWert = sParm Then sParmWert = ""
            ' A name with no matching case, such as Version, TELLAVELVerfuegbar or
            ' TELLAVELGewuenscht, is passed over without effect.
            Select Case sParm
                Case "PlxName"
                    ' Values are assigned as read; a numeric target converts the string
                    ' implicitly, and text that is not a number raises an exception there.
                    PRXName = sParmWert
                Case "EEPName"
                    EEPAnl_Name = sParmWert
                Case "AnlLOX"
                    EEPAnl_LOX = sParmWert
                Case "AnlLOY"
                    EEPAnl_LOY = sParmWert
                Case "AnlRUX"
                    EEPAnl_RUX = sParmWert
                Case "AnlRUY"
                    EEPAnl_RUY = sParmWert
                Case "AktLOX"
                    EEPAkt_LOX = sParmWert
                Case "AktLOY"
                    EEPAkt_LOY = sParmWert
                Case "AktRUX"
                    EEPAkt_RUX = sParmWert
                Case "AktRUY"
                    EEPAkt_RUY = sParmWert
                Case "GleisDim"
                    ' ReDim without Preserve also clears the optional fields of every track.
                    EEP_Dim = sParmWert
                    ReDim EEP_GleisId(EEP_Dim)
                    ReDim EEP_GleisTyp(EEP_Dim)
                    ReDim EEP_KeyId(EEP_Dim)
                    ReDim EEP_Pos_X(EEP_Dim)
                    ReDim EEP_Pos_Y(EEP_Dim)
                    ReDim EEP_Dir_X(EEP_Dim)
                    ReDim EEP_Dir_Y(EEP_Dim)
                    ReDim EEP_Nor_X(EEP_Dim)
                    ReDim EEP_Nor_Y(EEP_Dim)
                    ReDim EEP_End_X(EEP_Dim)
                    ReDim EEP_End_Y(EEP_Dim)
                    ReDim EEP_Z(EEP_Dim)
                    ReDim EEP_WinkelAnfang(EEP_Dim)
                    ReDim EEP_WinkelEnde(EEP_Dim)
                    ReDim EEP_Kruemmung(EEP_Dim)
                    ReDim EEP_Radius(EEP_Dim)
                    ReDim EEP_Laenge(EEP_Dim)
                    ReDim EEP_LageAnfang(EEP_Dim)
                    ReDim EEP_LageEnde(EEP_Dim)
                    ReDim EEP_VerbAnf_MitID(EEP_Dim)
                    ReDim EEP_VerbAnf_MitAS(EEP_Dim)
                    ReDim EEP_VerbEnde_MitID(EEP_Dim)
                    ReDim EEP_VerbEndA_MitID(EEP_Dim)
                    ReDim EEP_VerbEndK_MitID(EEP_Dim)
                    ReDim EEP_WeichenTyp(EEP_Dim)
                    ReDim EEP_AnzWeichVerw(EEP_Dim)
                    ReDim EEP_Kreuzung1Nr(EEP_Dim)
                    ReDim EEP_AnzKreuz1Verw(EEP_Dim)
                    ReDim EEP_Kreuzung2Nr(EEP_Dim)
                    ReDim EEP_AnzKreuz2Verw(EEP_Dim)
                    ReDim EEP_SignalKeyId(EEP_Dim)
                    ReDim EEP_SignalRicht(EEP_Dim)
                    ReDim EEP_SignalLage(EEP_Dim)
                    ReDim EEP_SignalName(EEP_Dim)
                    ReDim EEP_SignalPos(EEP_Dim)
                    ReDim EEP_SignalKontZiel(EEP_Dim)
                    ReDim EEP_SignalRiUm(EEP_Dim)
                    ReDim EEP_SignalStellung(EEP_Dim)
                    ReDim EEP_SignalWirkDis(EEP_Dim)
                    ReDim EEP_SignalStopAt(EEP_Dim)
                    ReDim EEP_SignalDelay(EEP_Dim)
                    ReDim EEP_SignalActDelay(EEP_Dim)
                    ReDim EEP_KzStartGleis(EEP_Dim)
                    ReDim EEP_KzZielSignalInd(EEP_Dim)
                    ReDim EEP_AnzMerker(EEP_Dim)
                    ReDim EEP_Plx_Symbol(EEP_Dim)
                    ReDim EEP_Plx_Ausrichtung(EEP_Dim)
                    ReDim EEP_Plx_SchaltFolge(EEP_Dim)
                Case "NextGleisInd"
                    ' EEP_Ind is the next free track slot; the writer covers slots 0 to EEP_Ind -
                    ' 1, but only those with a track id.
                    EEP_Ind = sParmWert
                Case "LfdGlNr"
                    ' All following track lines up to the next LfdGlNr belong to this slot.
                    x = sParmWert
                Case "GleisID"
                    EEP_GleisId(x) = sParmWert
                Case "GleisTyp"
                    EEP_GleisTyp(x) = sParmWert
                Case "KeyID"
                    EEP_KeyId(x) = sParmWert
                Case "PosX"
                    ' Coordinates were written as the value times 1,000,000, rounded into twelve
                    ' digits, so "000012345678" comes back as 12.345678, with six decimals kept.
                    EEP_Pos_X(x) = sParmWert / 1000000
                Case "PosY"
                    EEP_Pos_Y(x) = sParmWert / 1000000
                Case "DirX"
                    EEP_Dir_X(x) = sParmWert / 1000000
                Case "DirY"
                    EEP_Dir_Y(x) = sParmWert / 1000000
                Case "NorX"
                    EEP_Nor_X(x) = sParmWert / 1000000
                Case "NorY"
                    EEP_Nor_Y(x) = sParmWert / 1000000
                Case "EndX"
                    EEP_End_X(x) = sParmWert / 1000000
                Case "EndY"
                    EEP_End_Y(x) = sParmWert / 1000000
                Case "EEPZ"
                    ' Height is stored in hundredths: "00000250" becomes 2.5.
                    EEP_Z(x) = sParmWert / 100
                Case "WinkelAnfang"
                    EEP_WinkelAnfang(x) = sParmWert / 1000000
                Case "WinkelEnde"
                    EEP_WinkelEnde(x) = sParmWert / 1000000
                Case "Kruemmung"
                    EEP_Kruemmung(x) = sParmWert / 1000000
                Case "Radius"
                    EEP_Radius(x) = sParmWert / 1000000
                Case "Laenge"
                    EEP_Laenge(x) = sParmWert / 1000000
                Case "LageAnfang"
                    EEP_LageAnfang(x) = sParmWert
                Case "LageEnde"
                    EEP_LageEnde(x) = sParmWert
                Case "VerbAnfMitID"
                    EEP_VerbAnf_MitID(x) = sParmWert
                Case "VerbAnfMitAS"
                    EEP_VerbAnf_MitAS(x) = sParmWert
                Case "VerbEndeMitID"
                    EEP_VerbEnde_MitID(x) = sParmWert
                Case "VerbEndAMitID"
                    EEP_VerbEndA_MitID(x) = sParmWert
                Case "VerbEndKMitID"
                    EEP_VerbEndK_MitID(x) = sParmWert
                Case "WeichenTyp"
                    EEP_WeichenTyp(x) = sParmWert
                Case "AnzWeichVerw"
                    EEP_AnzWeichVerw(x) = sParmWert
                Case "Kreuzung1Nr"
                    EEP_Kreuzung1Nr(x) = sParmWert
                Case "AnzKreuz1Verw"
                    EEP_AnzKreuz1Verw(x) = sParmWert
                Case "Kreuzung2Nr"
                    EEP_Kreuzung2Nr(x) = sParmWert
                Case "AnzKreuz2Verw"
                    EEP_AnzKreuz2Verw(x) = sParmWert
                Case "SignalKeyId"
                    EEP_SignalKeyId(x) = sParmWert
                Case "SignalRicht"
                    EEP_SignalRicht(x) = sParmWert
                Case "SignalName"
                    EEP_SignalName(x) = sParmWert
                Case "SignalKontZiel"
                    EEP_SignalKontZiel(x) = sParmWert
                Case "SignalPos"
                    ' The "00000.00" fields carry the decimal separator of the culture that wrote them.
                    EEP_SignalPos(x) = sParmWert
                Case "SignalWirkDis"
                    EEP_SignalWirkDis(x) = sParmWert
                Case "SignalLage"
                    EEP_SignalLage(x) = sParmWert
                Case "SignalStellung"
                    EEP_SignalStellung(x) = sParmWert
                Case "SignalStopAt"
                    ' The writer multiplies StopAt by 100 and formats it as "00000.00", so 1.5 is
                    ' stored as "00150.00" and divided back to 1.5 here.
                    EEP_SignalStopAt(x) = sParmWert / 100
                Case "SignalDelay"
                    EEP_SignalDelay(x) = sParmWert
                Case "SignalActDelay"
                    EEP_SignalActDelay(x) = sParmWert
                Case "SignalRiUm"
                    ' Only the letter "J" gives True; "N", an empty value or anything else gives
                    ' False.
                    EEP_SignalRiUm(x) = (sParmWert = "J")
                Case "KzStartGleis"
                    EEP_KzStartGleis(x) = (sParmWert = "J")
                Case "KzZielGleis"
                    EEP_KzZielSignalInd(x) = (sParmWert = "J")
                Case "PlxSymbol"
                    EEP_Plx_Symbol(x) = sParmWert
                Case "PlxAusrichtung"
                    EEP_Plx_Ausrichtung(x) = sParmWert
                Case "PlxSchaltFolge"
                    EEP_Plx_SchaltFolge(x) = sParmWert

                Case "StaZiGleis"
                    ' X=nnn,Y=nnn,Richtung=x[,SigTyp=M|E,Signal=name]
                    StaZi_Gleis_X(StaZi_Ind) = Mid(sParmWert, 3, 3)
                    StaZi_Gleis_Y(StaZi_Ind) = Mid(sParmWert, 9, 3)
                    StaZi_SignalRicht(StaZi_Ind) = Mid(sParmWert, 22, 1)
                    StaZi_SigKzFunc(StaZi_Ind) = (Mid(sParmWert, 31, 1) = "M")
                    StaZi_Signal(StaZi_Ind) = Mid(sParmWert, 40)
                    ' P14 is called after the entry is stored, so the next StaZiGleis line fills
                    ' the following slot.
                    Call P14_StaZiIndexErhoehen()
                Case "AnzStrassenSKM"
                    ' The writer also uses this count to decide whether any WchenGrdStMFuer lines
                    ' are written at all.
                    AnzSteuerGleise = sParmWert
                Case "WchenGrdStMFuer"
                    ' The first five characters are the switch number and column 7 holds the mark;
                    ' for example, "00012,F" selects switch 12.
                    x = Mid(sParmWert, 1, 5)
                    ' Preserve keeps the marks already read, so lines for lower switch numbers can
                    ' come before or after higher ones.
                    If x > WeiGruSt_SKM_Dim Then
                        WeiGruSt_SKM_Dim = x
                        ReDim Preserve WeichenGrundSt_SKM(WeiGruSt_SKM_Dim)
                    End If
                    ' P13 writes the mark "X" as "F".
                    If Mid(sParmWert, 7, 1) = "F" Then WeichenGrundSt_SKM(x) = "X" Else WeichenGrundSt_SKM(x) = "A"
                Case "DienstPlanNextIndex"
                    DiPla_Index = sParmWert
                Case "DienstPlanKonflDim"
                    ' K=nnn,nnn,nnn,nnn,W=nnn,nnn,nnn,nnn,P=nnn,000,000,000
                    DiPla_DimKnoten = Mid(sParmWert, 3, 3)
                    DiPla_DimGemKnoten = Mid(sParmWert, 7, 3)
                    DiPla_DimKnoWeg1 = Mid(sParmWert, 11, 3)
                    DiPla_DimKnoWeg2 = Mid(sParmWert, 15, 3)
                    DiPla_DimWeichen = Mid(sParmWert, 21, 3)
                    DiPla_DimGemWeichen = Mid(sParmWert, 25, 3)
                    DiPla_DimWeichWeg1 = Mid(sParmWert, 29, 3)
                    DiPla_DimWeichWeg2 = Mid(sParmWert, 33, 3)
                    DiPla_DimPassZie = Mid(sParmWert, 39, 3)
                    ' The first dimension is fixed at 100, giving plan rows 0 to 100. ReDim
                    ' without Preserve empties every conflict table, so this line must come before
                    ' the DienstPlan lines that fill them.
                    ReDim DiPla_KonfliktKnoten(100, DiPla_DimKnoten)
                    ReDim DiPla_GemKnotenKonflikte(100, DiPla_DimGemKnoten)
                    ReDim DiPla_KonfliktKnoWeg1(100, DiPla_DimKnoWeg1)
                    ReDim DiPla_KonfliktKnoWeg2(100, DiPla_DimKnoWeg2)
                    ReDim DiPla_KonfliktWeichen(100, DiPla_DimWeichen)
                    ReDim DiPla_GemWeichenKonflikte(100, DiPla_DimGemWeichen)
                    ReDim DiPla_KonfliktWeichWeg1(100, DiPla_DimWeichWeg1)
                    ReDim DiPla_KonfliktWeichWeg2(100, DiPla_DimWeichWeg2)
                    ReDim DiPla_KonfliktPassZie(100, DiPla_DimPassZie)
                Case "DienstPlanAnzWeiRef"
                    ' The switch reference arrays are recreated empty; only WeichenReferenz lines
                    ' that follow fill them.
                    Wei_Dim = sParmWert
                    ReDim Wei_AnzProWeiche(Wei_Dim)
                    ReDim Wei_PosX(Wei_Dim)
                    ReDim Wei_PosY(Wei_Dim)
                Case "DienstPlanAnzKnoRef"
                    ' As with switches, the node arrays start empty, and only nodes with a
                    ' KnotenReferenz line get a count and positions.
                    Kno_Dim = sParmWert
                    ReDim Kno_AnzProKnoten(Kno_Dim)
                    ReDim Kno_LoeQA_PosX(Kno_Dim)
                    ReDim Kno_LoeQA_PosY(Kno_Dim)
                    ReDim Kno_LoeQB_PosX(Kno_Dim)
                    ReDim Kno_LoeQB_PosY(Kno_Dim)
                    ReDim Kno_LoeQC_PosX(Kno_Dim)
                    ReDim Kno_LoeQC_PosY(Kno_Dim)
                    ReDim Kno_LoeQD_PosX(Kno_Dim)
                    ReDim Kno_LoeQD_PosY(Kno_Dim)
                    ReDim Kno_KzFrei(Kno_Dim)
                Case "KnotenReferenz"
                    ' The value starts "KReIndex=nnn,KnoAnz=nnnn,", so the node index is at column
                    ' 10, the four-digit count at 21, and the four coordinate pairs follow every
                    ' ten columns from 32.
                    x = Mid(sParmWert, 10, 3)
                    Kno_AnzProKnoten(x) = Mid(sParmWert, 21, 4)
                    Kno_LoeQA_PosX(x) = Mid(sParmWert, 32, 3)
                    Kno_LoeQA_PosY(x) = Mid(sParmWert, 42, 3)
                    Kno_LoeQB_PosX(x) = Mid(sParmWert, 52, 3)
                    Kno_LoeQB_PosY(x) = Mid(sParmWert, 62, 3)
                    Kno_LoeQC_PosX(x) = Mid(sParmWert, 72, 3)
                    Kno_LoeQC_PosY(x) = Mid(sParmWert, 82, 3)
                    Kno_LoeQD_PosX(x) = Mid(sParmWert, 92, 3)
                    Kno_LoeQD_PosY(x) = Mid(sParmWert, 102, 3)
                Case "WeichenReferenz"
                    ' The value is "WReIndex=nnn,WeiAnz=nnnn,WeiX=nnn,WeiY=nnn": index at 10,
                    ' count at 21, X at 31, Y at 40.
                    x = Mid(sParmWert, 10, 3)
                    Wei_AnzProWeiche(x) = Mid(sParmWert, 21, 4)
                    Wei_PosX(x) = Mid(sParmWert, 31, 3)
                    Wei_PosY(x) = Mid(sParmWert, 40, 3)

                Case "DienstPlan"
                    ' Index=nnn, then one field, or ZielGleisIndex=000, and one field of the target
                    x = Mid(sParmWert, 7, 3)
                    sZeile = Mid(sParmWert, 11)
                    ' The remaining text is split again, so sTeil names the plan field and
                    ' sTeilWert holds its value.
                    Call P92_ParmSeparieren(sZeile, sTeil, sTeilWert)
                    If sTeil = "ZielGleisIndex" Then
                        ' "ZielGleisIndex=nnn," is 19 characters long, so the text from column 20
                        ' is the target field that follows it.
                        sZeile = Mid(sZeile, 20)
                        Call P92_ParmSeparieren(sZeile, sTeil, sTeilWert)
                    End If
                    Select Case sTeil
                        Case "StartGleis"
                            DiPla_StartGleis(x) = sTeilWert
                        Case "RichtUmkehr"
                            DiPla_RichtUmkehr(x) = sTeilWert
                        Case "Verzoegerung"
                            DiPla_Verzoegerung(x) = sTeilWert
                        Case "WendeVerz"
                            DiPla_WendeVerz(x) = sTeilWert
                        Case "SigStHalt"
                            DiPla_SigStHalt(x) = sTeilWert
                        Case "SigStFahrt"
                            DiPla_SigStFahrt(x) = sTeilWert
                        Case "Sigkmh"
                            DiPla_Sigkmh(x) = sTeilWert
                        Case "SFoZiHalt"
                            DiPla_SigStFoZiHalt(x) = sTeilWert
                        Case "SFoZiFahrt"
                            DiPla_SigStFoZiFahrt(x) = sTeilWert
                        Case "SigFokmh"
                            DiPla_SigFokmh(x) = sTeilWert
                        Case "SigRicht"
                            DiPla_SigRichtung(x) = sTeilWert
                        Case "ZielGleis"
                            DiPla_ZielGleise(x) = sTeilWert
                        Case "WegIndex"
                            ' WegIndex=nnn,X=nnn,Y=nnn,N=n,M=n,S=n,V=x,W=x,R=x,K=000
                            w = Mid(sZeile, 10, 3)
                            ' P13 writes the path rows 0 to DiPla_DimWeg - 1, so the bound covers the
                            ' highest row read.
                            If w >= DiPla_DimWeg Then
                                DiPla_DimWeg = w + 1
                                ' ReDim Preserve on a two-dimensional array may change only the
                                ' last bound, so the plan rows stay at 0 to 100 and only the path
                                ' length grows.
                                ReDim Preserve DiPla_Weg_X(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_Y(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_N(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_M(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_S(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_V(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_W(100, DiPla_DimWeg)
                                ReDim Preserve DiPla_Weg_R(100, DiPla_DimWeg)
                            End If
                            ' A path row reads "WegIndex=nnn,X=nnn,Y=nnn,N=n,M=n,S=n,V=x,W=x,R=x",
                            ' so X and Y are at 16 and 22, the three flags at 28, 32 and 36, and
                            ' the letters V, W and R at 40, 44 and 48.
                            DiPla_Weg_X(x, w) = Mid(sZeile, 16, 3)
                            DiPla_Weg_Y(x, w) = Mid(sZeile, 22, 3)
                            ' The flags are written as "0" or "1"; only "1" gives True.
                            DiPla_Weg_N(x, w) = (Mid(sZeile, 28, 1) = "1")
                            DiPla_Weg_M(x, w) = (Mid(sZeile, 32, 1) = "1")
                            DiPla_Weg_S(x, w) = (Mid(sZeile, 36, 1) = "1")
                            DiPla_Weg_V(x, w) = Mid(sZeile, 40, 1)
                            DiPla_Weg_W(x, w) = Mid(sZeile, 44, 1)
                            DiPla_Weg_R(x, w) = Mid(sZeile, 48, 1)
                        Case "KKAIndex"
                            ' Every conflict line has the form "KKAIndex=nnn,KnotenNr=nnn", with
                            ' the index at column 10 and the number at 23. The index must lie
                            ' within the bound read from DienstPlanKonflDim, or the assignment
                            ' throws.
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktKnoten(x, w) = Mid(sZeile, 23, 3)
                        Case "KKGIndex"
                            w = Mid(sZeile, 10, 3)
                            DiPla_GemKnotenKonflikte(x, w) = Mid(sZeile, 23, 3)
                        Case "KK1Index"
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktKnoWeg1(x, w) = Mid(sZeile, 23, 3)
                        Case "KK2Index"
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktKnoWeg2(x, w) = Mid(sZeile, 23, 3)
                        Case "KWAIndex"
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktWeichen(x, w) = Mid(sZeile, 23, 3)
                        Case "KWGIndex"
                            w = Mid(sZeile, 10, 3)
                            DiPla_GemWeichenKonflikte(x, w) = Mid(sZeile, 23, 3)
                        Case "KW1Index"
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktWeichWeg1(x, w) = Mid(sZeile, 23, 3)
                        Case "KW2Index"
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktWeichWeg2(x, w) = Mid(sZeile, 23, 3)
                        Case "KPAIndex"
                            w = Mid(sZeile, 10, 3)
                            DiPla_KonfliktPassZie(x, w) = Mid(sZeile, 23, 3)
                    End Select

                Case "TELLAVELAnzZeilen"
                    TELLAVEL_AnzZeilen = sParmWert
                Case "Kontakt"
                    ' The contacts are numbered from 0 without gaps.
                    x = Mid(sParmWert, 4, 5)
                    ' The tables grow by ten slots at a time. For example, with Tak_Dimension at
                    ' 10, contact 10 raises it to 20, giving slots 0 to 20.
                    If x >= Tak_Dimension Then Call P71A_TakTabelleErhoehen()
                    Tak_ZielTyp(x) = Mid(sParmWert, 18, 1)
                    Tak_Typ(x) = Mid(sParmWert, 28, 1)
                    Tak_ZielNr(x) = Mid(sParmWert, 37, 5)
                    Tak_ZielAdresse(x) = Mid(sParmWert, 51, 5)
                    Tak_KontaktAdresseTyp(x) = Mid(sParmWert, 68, 1)
                    Tak_KontaktAdresse(x) = Mid(sParmWert, 78, 5)
                    Tak_AdrInGleis(x) = Mid(sParmWert, 92, 5)
                    Tak_Richtung(x) = Mid(sParmWert, 104, 1)
                    Tak_Funktion(x) = Mid(sParmWert, 112, 1)
                    Tak_AnfangOderEnde(x) = Mid(sParmWert, 121, 1)
                    ' Delay is read from four digits; the reverse flag below is True only for "J".
                    Tak_Verzoegerung(x) = Mid(sParmWert, 128, 4)
                    Tak_Umkehr(x) = (Mid(sParmWert, 140, 1) = "J")
                    Tak_BedSchaltNr(x) = Mid(sParmWert, 154, 4)
                    Tak_BedValue(x) = Mid(sParmWert, 168, 1)
                    ' Only contact types S, Y and O carry the signal part.
                    If Mid(sParmWert, 169, 9) = ",SigHalt=" Then
                        ' The signal part starts at value column 169, right after BedValue: the
                        ' stop state is at 178, the go state at 189, and the name runs from 198 to
                        ' the end of the line.
                        Tak_SigHalt(x) = Mid(sParmWert, 178, 1)
                        Tak_SigFahrt(x) = Mid(sParmWert, 189, 1)
                        Tak_Signal(x) = Mid(sParmWert, 198)
                    End If
                    ' Tak_Index follows the last contact read rather than counting lines, so with
                    ' contacts numbered 0 to n - 1 it ends at n.
                    Tak_Index = x + 1
                Case "SchAutos"
                    ' The value is stored in the Form7 grid cell addressed by the current
                    ' AdrSchaltAuto_X and AdrSchaltAuto_Y, the same cell the writer reads from.
                    Form7.SteuStreck_WSGleisNr(Form7.AdrSchaltAuto_X, Form7.AdrSchaltAuto_Y) = sParmWert
                Case "TELLAVELPlan"
                    ' Nr=nnnn,TELLAVELGleis=nnnnn,AdrInGl=nn.nn,SigNr=nnnn,SigName=name; Nr counts from 1
                    Call P97_Naechster_TELLAVEL_Index()
                    ' The Nr field is not read; the entry goes to whatever index P97 produced. The
                    ' track number is at 23, the position at 37, the signal number at 49 and the
                    ' name from 62.
                    TELLAVEL_GleisNr(TELLAVEL_Index) = Mid(sParmWert, 23, 5)
                    TELLAVEL_PosInGleis(TELLAVEL_Index) = Mid(sParmWert, 37, 5)
                    TELLAVEL_SigNr(TELLAVEL_Index) = Mid(sParmWert, 49, 4)
                    TELLAVEL_Name(TELLAVEL_Index) = Mid(sParmWert, 62)
                Case "TELLAVELHoehe"
                    ' The writer puts the height line last, and the loop continues until the end
                    ' of the file.
                    TELLAVEL_Hoehe = sParmWert
            End Select
        Loop
        ' The reader is closed only after the final line; an exception while reading leaves it
        ' unclosed.
        Datei.Close()

    End Sub

    ''' <summary>
    ''' Grows every contact table by ten slots while keeping the entries already stored. All Tak_
    ''' arrays must grow together, because the reader and the writer index them with the same
    ''' contact number.
    ''' </summary>
    Public Shared Sub P71A_TakTabelleErhoehen()
        ' Because ReDim uses Tak_Dimension as the upper bound, each table then holds Tak_Dimension
        ' + 1 slots.
        Tak_Dimension = Tak_Dimension + 10
        ReDim Preserve Tak_ZielTyp(Tak_Dimension)
        ReDim Preserve Tak_Typ(Tak_Dimension)
        ReDim Preserve Tak_ZielNr(Tak_Dimension)
        ReDim Preserve Tak_ZielAdresse(Tak_Dimension)
        ReDim Preserve Tak_EEPKontaktZiel(Tak_Dimension)
        ReDim Preserve Tak_EEPKeyId(Tak_Dimension)
        ReDim Preserve Tak_KontaktAdresseTyp(Tak_Dimension)
        ReDim Preserve Tak_KontaktAdresse(Tak_Dimension)
        ReDim Preserve Tak_AdrInGleis(Tak_Dimension)
        ReDim Preserve Tak_Richtung(Tak_Dimension)
        ReDim Preserve Tak_Funktion(Tak_Dimension)
        ReDim Preserve Tak_AnfangOderEnde(Tak_Dimension)
        ReDim Preserve Tak_Verzoegerung(Tak_Dimension)
        ReDim Preserve Tak_Umkehr(Tak_Dimension)
        ReDim Preserve Tak_Filter(Tak_Dimension)
        ReDim Preserve Tak_Route(Tak_Dimension)
        ReDim Preserve Tak_Signal(Tak_Dimension)
        ReDim Preserve Tak_SigHalt(Tak_Dimension)
        ReDim Preserve Tak_SigFahrt(Tak_Dimension)
        ReDim Preserve Tak_BedSchaltNr(Tak_Dimension)
        ReDim Preserve Tak_BedValue(Tak_Dimension)
    End Sub

    ''' <summary>
    ''' Writes the open layout to Anlagen_ZALLAVIA\&lt;TELLAVEL_Anlage&gt;.tellavel and .prx below Pfad_PlanEx,
    ''' replacing both files. The .tellavel holds the header, one TELLAVELSymbol line per used grid cell, then
    ''' its EEPGleise lines. The .prx holds tracks, start and target tracks, plans with conflicts,
    ''' contacts and TELLAVELPlan entries, with TELLAVELHoehe last.
    ''' </summary>
    Public Shared Sub P13_TELLAVELPlanTabelleSpeichern(ByVal FU As Char)
        '**********************************************************************
        'Subroutine:    P13_TELLAVELPlanTabelleSpeichern
        'erstellt am:   31.12.12
        'Funktion: - Schreiben von Anlagendaten und Anlagensymbole in eine 
        '            TELLAVELFile mit der Extension - .tellavel         
        'Input:         TELLAVEL_Anlage
        'Output:
        'Aufruf:        Ruft auf   - P90_LowUndHighVerwendungFeststellen
        '                           - P98_FehlerBehandlungGrundstellen
        '                           - P99_FehlerBehandlung
        '**********************************************************************
        Dim a, b, c, d, e, f, g, h, i, j, k, l, m, n, o, p, q, r, s As String
        ' t numbers the tracks inside one grid cell; x and y walk the grid and the other tables.
        Dim t, x, y As Integer
        ' As a Byte, DiPla_Ind holds 0 to 255 only, which limits the path and conflict loops it
        ' drives.
        Dim DiPla_Ind As Byte
        ' w holds the line template that Mid overwrites column by column, and later whole header
        ' lines.
        Dim w As String

        ' The plan's bounds are set even when the save stops below: step 3 reads them.
        Call C1.P90_LowUndHighVerwendungFeststellen()

        ' Comparing a String with Nothing in Visual Basic is also true for an empty string, so a
        ' blank layout name aborts here as well.
        If TELLAVEL_Anlage = Nothing Then
            Call C1.P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "E"
            Fehl_Code = "E-G00-P1300"
            Call C1.P99_FehlerBehandlung()
            KzAbbruch = True
            Exit Sub
        End If

        ' The empty Then branch leaves an existing folder as it is; only a missing folder is
        ' created.
        If System.IO.Directory.Exists(Pfad_PlanEx & "Anlagen_ZALLAVIA") Then
        Else
            My.Computer.FileSystem.CreateDirectory(Pfad_PlanEx & "Anlagen_ZALLAVIA")
        End If

        '**********************************************************************
        '* Daten der TELLAVEL.prj schreiben
        '**********************************************************************
        TELLAVELFile = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & TELLAVEL_Anlage & ".tellavel"
        ' FileMode.Create empties an existing file of that name, so every save fully replaces the
        ' .tellavel file.
        Dim s1 As New IO.FileStream(TELLAVELFile, IO.FileMode.Create)
        ' The writer uses UTF-8 by default, which is also what OpenText in the loader expects.
        Dim SW As New IO.StreamWriter(s1)
        w = "Name=" & TELLAVEL_Anlage
        SW.WriteLine(w)
        w = "Version=" & Pgm_Version
        SW.WriteLine(w)
        w = "PRXAnlage=" & EEPAnl_Name
        SW.WriteLine(w)
        ' The "000" format pads to three digits, so 7 is written as "007".
        w = "GlxLow=" & Glx_Low.ToString("000")
        SW.WriteLine(w)
        w = "GlxHigh=" & Glx_High.ToString("000")
        SW.WriteLine(w)
        w = "GlyLow=" & Gly_Low.ToString("000")
        SW.WriteLine(w)
        w = "GlyHigh=" & Gly_High.ToString("000")
        SW.WriteLine(w)
        ' Each cell overwrites every field of this one template, so all lines share the same
        ' columns: X at 18, Y at 24, symbol at 32, and so on up to the signal direction at 176.
        w = "TELLAVELSymbol=X=nnn,Y=nnn,Sym=nn,Ausr=n,Mark=n,SigNr=nnnnn,FehlNr=nnn,AnzGleise=nnn,EEPObjekt=x,PrxSymbol=00,PrxAusricht=0,EEPSymbol=00,00,00,00,EEPAusricht=0,0,0,0,SigRicht=O"
        For x = 0 To 100
            For y = 0 To 100
                ' The grid runs from 0 to 100 in both directions. Cells are scanned x first, all y
                ' for x = 0, then x = 1, and a symbol of 255 marks an unused cell that writes no
                ' line.
                If Not Edit_Symbol(x, y) = 255 Then                                 'Verwendet  '16.11.13
                    Mid(w, 18, 3) = x.ToString("000")                               'Xkoordinate
                    Mid(w, 24, 3) = y.ToString("000")                               'Ykoordinate
                    Mid(w, 32, 2) = Edit_Symbol(x, y).ToString("00")                'Symbol
                    Mid(w, 40, 1) = Edit_Ausrichtung(x, y).ToString("0")            'Ausrichtung 
                    Mid(w, 47, 1) = Edit_Markiert(x, y).ToString("0")               'Markiert
                    Mid(w, 55, 5) = Edit_SigNr(x, y).ToString("00000")              'Signalnummer
                    Mid(w, 68, 3) = Edit_FehlerNr(x, y).ToString("000")             'FehlerNummer
                    Mid(w, 82, 3) = Edit_AnzGleise(x, y).ToString("000")            'Anzahl der Gleise
                    Mid(w, 96, 1) = Edit_Objekt(x, y)                               'EEP Objecttyp
                    Mid(w, 108, 2) = Edit_PrxSymbol(x, y).ToString("00")            'PrRailXP Symbol
                    Mid(w, 123, 1) = Edit_PrxAusricht(x, y).ToString("0")           'PrRailXP Ausrichtung
                    ' The four EEP symbols are joined as "nn,nn,nn,nn", exactly eleven columns;
                    ' for example, 1, 2, 0, 0 gives "01,02,00,00".
                    Mid(w, 135, 11) = Edit_EEPSymbol(x, y, 0).ToString("00") & "," _
                                       & Edit_EEPSymbol(x, y, 1).ToString("00") & "," _
                                       & Edit_EEPSymbol(x, y, 2).ToString("00") & "," _
                                       & Edit_EEPSymbol(x, y, 3).ToString("00")     'EEP Symbol
                    Mid(w, 159, 7) = Edit_EEPAusricht(x, y, 0).ToString("0") & "," _
                                      & Edit_EEPAusricht(x, y, 1).ToString("0") & "," _
                                      & Edit_EEPAusricht(x, y, 2).ToString("0") & "," _
                                      & Edit_EEPAusricht(x, y, 3).ToString("0")     'EEP Ausrichtung
                    Mid(w, 176, 1) = Edit_SigRicht(x, y)                            'Signalrichtung                       
                    SW.WriteLine(w)
                End If
            Next
        Next
        ' The trailing blanks are written with each line. X goes to 13, Y to 19, the running
        ' number to 29 and the track id to 42.
        w = "EEPGleise=X=nnn,Y=nnn,LfdNr=nnn,EEPGleis=nnnnn                                 "
        '* Für jedes Feld bearbeiten
        For x = 0 To 100
            For y = 0 To 100
                ' A cell writes track lines only if it is used and holds at least one track.
                If Not Edit_Symbol(x, y) = 255 And Not Edit_AnzGleise(x, y) = 0 Then      'Verwendet    
                    Mid(w, 13, 3) = x.ToString("000")         'Xkoordinate
                    Mid(w, 19, 3) = y.ToString("000")         'Ykoordinate
                    ' Only the counts 1, 2 and 4 have a case; a cell with any other count writes
                    ' no EEPGleise line.
                    Select Case Edit_AnzGleise(x, y)
                        Case 1
                            Mid(w, 29, 3) = "001"             'lfd Nummer
                            Mid(w, 42, 5) = Edit_GleisNr(x, y, 0).ToString("00000") 'EEP Gleis_Id
                            SW.WriteLine(w)
                        Case Is = 2
                            For t = 0 To 1
                                ' The running number counts from 1 while the track index counts
                                ' from 0, so t = 0 is written as "001".
                                Mid(w, 29, 3) = (t + 1).ToString("000")           'lfd Nummer
                                Mid(w, 42, 5) = Edit_GleisNr(x, y, t).ToString("00000") 'EEP Gleis_Id
                                SW.WriteLine(w)
                            Next
                        Case Is = 4
                            For t = 0 To 3
                                Mid(w, 29, 3) = (t + 1).ToString("000")           'lfd Nummer
                                Mid(w, 42, 5) = Edit_GleisNr(x, y, t).ToString("00000") 'EEP Gleis_Id
                                SW.WriteLine(w)
                            Next
                    End Select

                End If
            Next
        Next

        ' The change flag is reset as soon as the .tellavel file is closed, before the .prx file is
        ' written.
        SW.Close()
        ' This flag is cleared before the .prx file is opened, so it is already False if writing
        ' the .prx fails.
        KzAenderungen = False
        '**********************************************************************
        '* Daten der PRX.prj schreiben
        '**********************************************************************
        PRXFile = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & TELLAVEL_Anlage & ".prx"
        ' As with the .tellavel file, FileMode.Create replaces any earlier .prx file completely.
        Dim s2 As New IO.FileStream(PRXFile, IO.FileMode.Create)
        Dim SW1 As New IO.StreamWriter(s2)

        ' The header lines come first; the loader reads only PlxName, EEPName and the eight corner
        ' values among them.
        w = "PlxName=" & TELLAVEL_Anlage
        SW1.WriteLine(w)
        w = "Version=" & Pgm_Version
        SW1.WriteLine(w)
        w = "EEPName=" & EEPAnl_Name
        SW1.WriteLine(w)
        ' ToString without a format uses the current culture, so the corner values are written as
        ' the culture formats them.
        w = "AnlLOX=" & EEPAnl_LOX.ToString
        SW1.WriteLine(w)
        w = "AnlLOY=" & EEPAnl_LOY.ToString
        SW1.WriteLine(w)
        w = "AnlRUX=" & EEPAnl_RUX.ToString
        SW1.WriteLine(w)
        w = "AnlRUY=" & EEPAnl_RUY.ToString
        SW1.WriteLine(w)
        w = "AktLOX=" & EEPAkt_LOX.ToString
        SW1.WriteLine(w)
        w = "AktLOY=" & EEPAkt_LOY.ToString
        SW1.WriteLine(w)
        w = "AktRUX=" & EEPAkt_RUX.ToString
        SW1.WriteLine(w)
        w = "AktRUY=" & EEPAkt_RUY.ToString
        SW1.WriteLine(w)
        w = "GleisDim=" & EEP_Dim.ToString
        SW1.WriteLine(w)
        w = "NextGleisInd=" & EEP_Ind.ToString
        SW1.WriteLine(w)
        ' GleisDim is written before the tracks, because the loader sizes its track arrays from
        ' it. Only slots below EEP_Ind are checked.
        For x = 0 To EEP_Ind - 1
            ' A numeric id compared with Nothing means zero, so a slot with track id 0 writes no
            ' lines and is left empty in the loader.
            If Not EEP_GleisId(x) = Nothing Then
                w = "LfdGlNr=" & x.ToString("00000")                                    'Lfd Nummer 
                SW1.WriteLine(w)
                w = "GleisID=" & EEP_GleisId(x).ToString("00000")                       'EEPGleisId  5.11
                SW1.WriteLine(w)
                w = "GleisTyp=" & EEP_GleisTyp(x)                                       'EEPGleisTyp  
                SW1.WriteLine(w)
                w = "KeyID=" & EEP_KeyId(x).ToString("00000")                           'EEPKeyID
                SW1.WriteLine(w)
                ' The value is scaled by 1,000,000 and formatted as twelve digits with no decimal
                ' point, so it is rounded. For example, 12.345678 becomes "000012345678".
                w = "PosX=" & (EEP_Pos_X(x) * 1000000).ToString("000000000000")         'EEPX_Pos_X
                SW1.WriteLine(w)
                w = "PosY=" & (EEP_Pos_Y(x) * 1000000).ToString("000000000000")         'EEPY_Pos_Y
                SW1.WriteLine(w)
                w = "DirX=" & (EEP_Dir_X(x) * 1000000).ToString("000000000000")         'EEP_Dir_X
                SW1.WriteLine(w)
                w = "DirY=" & (EEP_Dir_Y(x) * 1000000).ToString("000000000000")         'EEP_Dir_Y
                SW1.WriteLine(w)
                w = "NorX=" & (EEP_Nor_X(x) * 1000000).ToString("000000000000")         'EEP_Nor_X
                SW1.WriteLine(w)
                w = "NorY=" & (EEP_Nor_Y(x) * 1000000).ToString("000000000000")         'EEP_Nor_Y
                SW1.WriteLine(w)
                w = "EndX=" & (EEP_End_X(x) * 1000000).ToString("000000000000")         'EEP_End_X
                SW1.WriteLine(w)
                w = "EndY=" & (EEP_End_Y(x) * 1000000).ToString("000000000000")         'EEP_End_Y
                SW1.WriteLine(w)
                ' Height is kept in hundredths as eight digits, so 2.5 is written as "00000250".
                w = "EEPZ=" & (EEP_Z(x) * 100).ToString("00000000")
                SW1.WriteLine(w)
                w = "WinkelAnfang=" & (EEP_WinkelAnfang(x) * 1000000).ToString("000000000000") 'EEP_WinkelAnfang
                SW1.WriteLine(w)
                w = "WinkelEnde=" & (EEP_WinkelEnde(x) * 1000000).ToString("000000000000") 'EEP_WinkelEnde
                SW1.WriteLine(w)
                w = "Kruemmung=" & (EEP_Kruemmung(x) * 1000000).ToString("000000000000") 'EEP_Kruemmung
                SW1.WriteLine(w)
                w = "Radius=" & (EEP_Radius(x) * 1000000).ToString("000000000000")      'EEP_Radius
                SW1.WriteLine(w)
                w = "Laenge=" & (EEP_Laenge(x) * 1000000).ToString("000000000000")      'EEP_Laenge
                SW1.WriteLine(w)
                w = "LageAnfang=" & EEP_LageAnfang(x)                                   'EEP_LageAnfang
                SW1.WriteLine(w)
                w = "LageEnde=" & EEP_LageEnde(x)                                       'EEP_LageEnde
                SW1.WriteLine(w)
                w = "VerbAnfMitID=" & EEP_VerbAnf_MitID(x).ToString("00000")            'EEP_VerbAnf_MitID
                SW1.WriteLine(w)
                w = "VerbAnfMitAS=" & EEP_VerbAnf_MitAS(x)                              'EEP_VerbAnf_MitAS
                SW1.WriteLine(w)
                w = "VerbEndeMitID=" & EEP_VerbEnde_MitID(x).ToString("00000")          'EEP_VerbEnde_MitID
                SW1.WriteLine(w)
                w = "VerbEndAMitID=" & EEP_VerbEndA_MitID(x).ToString("00000")          'EEP_VerbEndA_MitID
                SW1.WriteLine(w)
                w = "VerbEndKMitID=" & EEP_VerbEndK_MitID(x).ToString("00000")          'EEP_VerbEndK_MitID
                SW1.WriteLine(w)

                '********************************************************************
                'Optionale Inhalte
                '********************************************************************

                If Not EEP_WeichenTyp(x) = Nothing Then                                 'optional - nur bei Weichen
                    ' The switch, crossing and signal blocks are written only when their key value
                    ' is set; the loader leaves missing fields at the defaults of its GleisDim
                    ' ReDim.
                    w = "WeichenTyp=" & EEP_WeichenTyp(x)                               'EEP_WeichenTyp BlWe,IWe,CWe,LWe,RWe
                    SW1.WriteLine(w)
                    w = "AnzWeichVerw=" & EEP_AnzWeichVerw(x).ToString("00000")          'EEP_AnzWeichVerw Normale Weiche B=1 I,C=2 L,R=3
                    SW1.WriteLine(w)
                End If

                If Not EEP_Kreuzung1Nr(x) = Nothing Then                                'optional
                    w = "Kreuzung1Nr=" & EEP_Kreuzung1Nr(x).ToString("00000")           'EEP_Kreuzung1Nr
                    SW1.WriteLine(w)
                    w = "AnzKreuz1Verw=" & EEP_AnzKreuz1Verw(x).ToString("00000")       'EEP_AnzKreuz1Verw = immer 3
                    SW1.WriteLine(w)
                End If

                If Not EEP_Kreuzung2Nr(x) = Nothing Then                                'optional
                    w = "Kreuzung2Nr=" & EEP_Kreuzung2Nr(x).ToString("00000")           'EEP_Kreuzung2Nr
                    SW1.WriteLine(w)
                    w = "AnzKreuz2Verw=" & EEP_AnzKreuz2Verw(x).ToString("00000")       'EEP_AnzKreuz2Verw = immer 4 
                    SW1.WriteLine(w)
                End If

                If Not EEP_SignalKeyId(x) = Nothing Then                                'optional - gibt nur bei Signalen
                    w = "SignalKeyId=" & EEP_SignalKeyId(x).ToString("00000")           'EEP_SignalKeyId
                    SW1.WriteLine(w)
                    w = "SignalRicht=" & EEP_SignalRicht(x)                             'EEP_SignalRicht 
                    SW1.WriteLine(w)
                    ' Trim drops surrounding blanks, so the loaded name is the name without
                    ' padding.
                    w = "SignalName=" & Trim(EEP_SignalName(x))                         'EEP_SignalName
                    SW1.WriteLine(w)
                    w = "SignalKontZiel=" & EEP_SignalKontZiel(x).ToString("00000")     'EEP_SignalKontZiel
                    SW1.WriteLine(w)
                    ' The "00000.00" format keeps two decimals, so 12.5 is written as "00012.50".
                    w = "SignalPos=" & EEP_SignalPos(x).ToString("00000.00")            'EEP_SignalPos 
                    SW1.WriteLine(w)
                    w = "SignalWirkDis=" & EEP_SignalWirkDis(x).ToString("00000.00")    'EEP_SignalWirkDis
                    SW1.WriteLine(w)
                    w = "SignalLage=" & EEP_SignalLage(x)                               'EEP_SignalLage
                    SW1.WriteLine(w)
                    w = "SignalStellung=" & EEP_SignalStellung(x)                       'EEP_SignalStellung
                    SW1.WriteLine(w)
                    ' StopAt is scaled by 100 here and divided by 100 in the loader.
                    w = "SignalStopAt=" & (EEP_SignalStopAt(x) * 100).ToString("00000.00")  'EEP_SignalStopAt   '1.12
                    SW1.WriteLine(w)
                    w = "SignalDelay=" & EEP_SignalDelay(x).ToString("0000000")         'EEP_SignalDelay      '0.2.12
                    SW1.WriteLine(w)
                    w = "SignalActDelay=" & EEP_SignalActDelay(x).ToString("0000000")   '0.2.12
                    SW1.WriteLine(w)
                End If

                ' These three flags are written for every track, as J or N, even though they sit
                ' in the optional section.
                If EEP_SignalRiUm(x) Then                                               'optional
                    w = "SignalRiUm=J"
                Else
                    w = "SignalRiUm=N"
                End If
                SW1.WriteLine(w)

                If EEP_KzStartGleis(x) Then                                           'optional
                    w = "KzStartGleis=J"
                Else
                    w = "KzStartGleis=N"
                End If
                SW1.WriteLine(w)
                If EEP_KzZielSignalInd(x) Then                                          'optional
                    w = "KzZielGleis=J"
                Else
                    w = "KzZielGleis=N"
                End If
                SW1.WriteLine(w)

                '********************************************************************
                'Ende Optionale Inhalte
                '********************************************************************

                w = "PlxSymbol=" & EEP_Plx_Symbol(x).ToString("00")                     'EEP_Plx_Symbol
                ' These three Plx fields close each track's block, so the loader's next LfdGlNr
                ' line starts a new track slot.
                SW1.WriteLine(w)
                w = "PlxAusrichtung=" & EEP_Plx_Ausrichtung(x).ToString("0")            'EEP_Plx_Ausrichtung
                SW1.WriteLine(w)
                w = "PlxSchaltFolge=" & EEP_Plx_SchaltFolge(x)                          'EEP_Plx_SchaltFolge
                SW1.WriteLine(w)
            End If
        Next x
        '********************************************************************
        'SteuerStrecken
        '********************************************************************
        w = "StartGleis"                                                        'Für procedure Delete Weichenset   22.9.11

        '********************************************************************
        '* Startzielgleise
        '********************************************************************
        a = "StaZiGleis=X=nnn,Y=nnn,Richtung=W"
        ' Entries are written up to the first X of 255, the end marker, at most the StaZi_Ind
        ' entries filled; an empty table writes no line.
        For x = 0 To StaZi_Ind - 1
            ' X = 255 ends the table, and everything after the first such entry is dropped. With
            ' StaZi_Ind at 0, the loop does not run and no line is written.
            If StaZi_Gleis_X(x) = 255 Then Exit For
            ' The template is reset for each entry, because an earlier entry with a signal left a
            ' longer string behind.
            a = "StaZiGleis=X=nnn,Y=nnn,Richtung=x"
            Mid(a, 14, 3) = StaZi_Gleis_X(x).ToString("000")
            Mid(a, 20, 3) = StaZi_Gleis_Y(x).ToString("000")
            Mid(a, 33, 1) = StaZi_SignalRicht(x)
            If Not StaZi_Signal(x) = Nothing Then
                ' Mid cannot lengthen a string, so blanks are appended first to make room for the
                ' signal type at 42 and the name from 51.
                a = a & "                                                                 "
                Mid(a, 34, 8) = ",SigTyp="
                If StaZi_SigKzFunc(x) = True Then Mid(a, 42, 1) = "M" Else Mid(a, 42, 1) = "E"
                Mid(a, 43, 8) = ",Signal="
                ' Only as many characters as the trimmed name holds are copied, and the appended
                ' blanks stay after it in the written line.
                Mid(a, 51, Len(Trim(StaZi_Signal(x)))) = StaZi_Signal(x)
            End If
            SW1.WriteLine(a)
        Next
        ' The count is written even when it is zero; the switch marks below follow only when it is
        ' not.
        a = "AnzStrassenSKM=" & AnzSteuerGleise.ToString("00000")
        SW1.WriteLine(a)
        If Not AnzSteuerGleise = Nothing Then
            ' Only marks "A" and "X" produce a line, and "X" is written as "F"; slots holding
            ' anything else are skipped.
            For x = 0 To WeiGruSt_SKM_Dim
                If WeichenGrundSt_SKM(x) = "A" Then
                    a = "WchenGrdStMFuer=" & x.ToString("00000") & "," & "A"
                    SW1.WriteLine(a)
                End If
                If WeichenGrundSt_SKM(x) = "X" Then
                    a = "WchenGrdStMFuer=" & x.ToString("00000") & "," & "F"
                    SW1.WriteLine(a)
                End If
            Next
        End If
        ' The next free plan index is written in three digits, for example 5 as "005".
        a = "DienstPlanNextIndex=" & DiPla_Index.ToString("000")
        SW1.WriteLine(a)

        '********************************************************************
        '* DienstPlanKopfDaten
        '********************************************************************
        b = "DienstPlan=Index=nnn,"
        ' b is the "DienstPlan=Index=nnn," prefix repeated before each plan field, and c adds the
        ' target index that the loader skips over.
        c = "ZielGleisIndex=nnn,"
        d = "WegIndex=nnn,X=nnn,Y=nnn,N=n,M=n,S=n,V=x,W=x,R=x,K=nnn"
        e = "K=nnn,nnn,nnn,nnn,W=nnn,nnn,nnn,nnn,P=nnn,nnn,nnn,nnn"
        f = "KKAIndex=nnn,KnotenNr=nnn"
        g = "KKGIndex=nnn,KnotenNr=nnn"
        h = "KK1Index=nnn,KnotenNr=nnn"
        i = "KK2Index=nnn,KnotenNr=nnn"
        j = "KWAIndex=nnn,WeicheNr=nnn"
        k = "KWGIndex=nnn,WeicheNr=nnn"
        l = "KW1Index=nnn,WeicheNr=nnn"
        m = "KW2Index=nnn,WeicheNr=nnn"
        n = "KPAIndex=nnn,PassZiNr=nnn"
        o = "KPGIndex=nnn,PassZiNr=nnn"
        p = "KP1Index=nnn,PassZiNr=nnn"
        q = "KP2Index=nnn,PassZiNr=nnn"
        r = "KReIndex=nnn,KnoAnz=nnnn,KnoAX=nnn,KnoAY=nnn,KnoBX=nnn,KnoBY=nnn,KnoCX=nnn,KnoCY=nnn,KnoDX=nnn,KnoDY=nnn"
        s = "WReIndex=nnn,WeiAnz=nnnn,WeiX=nnn,WeiY=nnn"

        'K=nnn,nnn,nnn,nnn,W=nnn,nnn,nnn,nnn,P=nnn,nnn,nnn,nnn"
        Mid(e, 3, 3) = DiPla_DimKnoten.ToString("000")
        ' The nine bounds are written at the columns the loader reads them from, so
        ' DienstPlanKonflDim sizes the conflict tables before any conflict line arrives.
        Mid(e, 7, 3) = DiPla_DimGemKnoten.ToString("000")
        Mid(e, 11, 3) = DiPla_DimKnoWeg1.ToString("000")
        Mid(e, 15, 3) = DiPla_DimKnoWeg2.ToString("000")
        Mid(e, 21, 3) = DiPla_DimWeichen.ToString("000")
        Mid(e, 25, 3) = DiPla_DimGemWeichen.ToString("000")
        Mid(e, 29, 3) = DiPla_DimWeichWeg1.ToString("000")
        Mid(e, 33, 3) = DiPla_DimWeichWeg2.ToString("000")
        Mid(e, 39, 3) = DiPla_DimPassZie.ToString("000")
        Mid(e, 43, 3) = "000"
        Mid(e, 47, 3) = "000"
        Mid(e, 51, 3) = "000"
        ' This line precedes every KnotenReferenz, WeichenReferenz and DienstPlan line, since the
        ' loader's ReDim here would otherwise empty tables it has already filled.
        a = "DienstPlanKonflDim=" & e
        SW1.WriteLine(a)
        a = "DienstPlanAnzWeiRef=" & Wei_Dim.ToString("0000")
        SW1.WriteLine(a)
        a = "DienstPlanAnzKnoRef=" & Kno_Dim.ToString("0000")
        SW1.WriteLine(a)
        ' Nodes are scanned from 0 up to and including Kno_Dim, but only nodes with a count above
        ' 1 are written.
        If Kno_Dim > 0 Then
            For x = 0 To Kno_Dim
                If Kno_AnzProKnoten(x) > 1 Then
                    Mid(r, 10, 3) = x.ToString("000")
                    Mid(r, 21, 4) = Kno_AnzProKnoten(x).ToString("0000")
                    Mid(r, 32, 3) = Kno_LoeQA_PosX(x).ToString("000")
                    Mid(r, 42, 3) = Kno_LoeQA_PosY(x).ToString("000")
                    Mid(r, 52, 3) = Kno_LoeQB_PosX(x).ToString("000")
                    Mid(r, 62, 3) = Kno_LoeQB_PosY(x).ToString("000")
                    Mid(r, 72, 3) = Kno_LoeQC_PosX(x).ToString("000")
                    Mid(r, 82, 3) = Kno_LoeQC_PosY(x).ToString("000")
                    Mid(r, 92, 3) = Kno_LoeQD_PosX(x).ToString("000")
                    Mid(r, 102, 3) = Kno_LoeQD_PosY(x).ToString("000")
                    a = "KnotenReferenz=" & r
                    SW1.WriteLine(a)
                End If
            Next
        End If
        ' Switches follow the same rule as nodes: a count above 1 is needed for a WeichenReferenz
        ' line.
        If Wei_Dim > 0 Then
            For x = 0 To Wei_Dim
                If Wei_AnzProWeiche(x) > 1 Then
                    Mid(s, 10, 3) = x.ToString("000")
                    Mid(s, 21, 4) = Wei_AnzProWeiche(x).ToString("0000")
                    Mid(s, 31, 3) = Wei_PosX(x).ToString("000")
                    Mid(s, 40, 3) = Wei_PosY(x).ToString("000")
                    a = "WeichenReferenz=" & s
                    SW1.WriteLine(a)
                End If
            Next
        End If
        '********************************************************************
        '* K=nnn,nnn,nnn,nnn,W=nnn,nnn,nnn,nnn,P=nnn,nnn,nnn,nnn"
        '********************************************************************
        'Markierten Weg und Dienstset bestimmen und übertragen
        '********************************************************************

        If Not DiPla_Index = 0 Then
            ' Plans are written from 0 up to DiPla_Index - 1; when DiPla_Index is 0, the enclosing
            ' If skips the whole block.
            For x = 0 To DiPla_Index - 1                  'Mit 0 beginnen und bis DiPla -1 suchen auch, wenn kein markierter Weg vorhanden ist
                ' A start track of 255 ends the list, and no later plan is written.
                If DiPla_StartGleis(x) = 255 Then Exit For
                ' The plan number goes to columns 18 to 20 of b, right after "DienstPlan=Index=".
                Mid(b, 18, 3) = x.ToString("000")
                a = b & "StartGleis=" & DiPla_StartGleis(x).ToString("000")
                SW1.WriteLine(a)
                a = b & "RichtUmkehr=" & DiPla_RichtUmkehr(x)
                SW1.WriteLine(a)
                a = b & "Verzoegerung=" & DiPla_Verzoegerung(x).ToString("0000")
                SW1.WriteLine(a)
                a = b & "WendeVerz=" & DiPla_WendeVerz(x).ToString("0000")
                SW1.WriteLine(a)
                a = b & "SigStHalt=" & DiPla_SigStHalt(x).ToString("0")
                SW1.WriteLine(a)
                a = b & "SigStFahrt=" & DiPla_SigStFahrt(x).ToString("0")
                SW1.WriteLine(a)
                a = b & "Sigkmh=" & DiPla_Sigkmh(x).ToString("000")
                SW1.WriteLine(a)
                a = b & "SFoZiHalt=" & DiPla_SigStFoZiHalt(x).ToString("0")
                SW1.WriteLine(a)
                a = b & "SFoZiFahrt=" & DiPla_SigStFoZiFahrt(x).ToString("0")
                SW1.WriteLine(a)
                a = b & "SigFokmh=" & DiPla_SigFokmh(x).ToString("000")
                SW1.WriteLine(a)
                a = b & "SigRicht=" & DiPla_SigRichtung(x)
                SW1.WriteLine(a)
                ' The target index is written as "000" for every plan, and the loader cuts it off
                ' without reading it.
                Mid(c, 16, 3) = "000"
                a = b & c & "ZielGleis=" & DiPla_ZielGleise(x).ToString("000")
                SW1.WriteLine(a)
                'max  = 28, gesamt = 30, aber mit 5. Dimension 31
                For DiPla_Ind = 0 To DiPla_DimWeg - 1
                    ' Path rows run from 0 to DiPla_DimWeg - 1, each with its row number at column
                    ' 10 of the path part.
                    Mid(d, 10, 3) = DiPla_Ind.ToString("000")
                    Mid(d, 16, 3) = DiPla_Weg_X(x, DiPla_Ind).ToString("000")
                    Mid(d, 22, 3) = DiPla_Weg_Y(x, DiPla_Ind).ToString("000")
                    If DiPla_Weg_N(x, DiPla_Ind) = False Then Mid(d, 28, 1) = "0" Else Mid(d, 28, 1) = "1"
                    If DiPla_Weg_M(x, DiPla_Ind) = False Then Mid(d, 32, 1) = "0" Else Mid(d, 32, 1) = "1"
                    If DiPla_Weg_S(x, DiPla_Ind) = False Then Mid(d, 36, 1) = "0" Else Mid(d, 36, 1) = "1"
                    Mid(d, 40, 1) = DiPla_Weg_V(x, DiPla_Ind)
                    Mid(d, 44, 1) = DiPla_Weg_W(x, DiPla_Ind)
                    Mid(d, 48, 1) = DiPla_Weg_R(x, DiPla_Ind)
                    ' The K field is written as "000"; the loader does not read that column.
                    Mid(d, 52, 3) = "000"

                    a = b & c & d
                    SW1.WriteLine(a)
                    ' The row with X = 255 is written and then ends the path, so the end marker is
                    ' also in the file.
                    If DiPla_Weg_X(x, DiPla_Ind) = 255 Then Exit For
                Next
                ' Each conflict table is scanned up to its bound inclusive, and only entries that
                ' are not zero are written. For example, node 15 at index 2 gives
                ' "KKAIndex=002,KnotenNr=015".
                For DiPla_Ind = 0 To DiPla_DimKnoten
                    If Not DiPla_KonfliktKnoten(x, DiPla_Ind) = Nothing Then
                        Mid(f, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(f, 23, 3) = DiPla_KonfliktKnoten(x, DiPla_Ind).ToString("000")
                        a = b & c & f
                        SW1.WriteLine(a)
                    End If
                Next
                    ' The shared node conflicts use the same columns as the others, so the loader
                    ' handles every conflict type with index at 10 and number at 23.
                    For DiPla_Ind = 0 To DiPla_DimGemKnoten
                        If Not DiPla_GemKnotenKonflikte(x, DiPla_Ind) = Nothing Then
                            Mid(g, 10, 3) = DiPla_Ind.ToString("000")
                            Mid(g, 23, 3) = DiPla_GemKnotenKonflikte(x, DiPla_Ind).ToString("000")
                            a = b & c & g
                            SW1.WriteLine(a)
                        End If
                    Next
                For DiPla_Ind = 0 To DiPla_DimKnoWeg1
                    If Not DiPla_KonfliktKnoWeg1(x, DiPla_Ind) = Nothing Then
                        Mid(h, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(h, 23, 3) = DiPla_KonfliktKnoWeg1(x, DiPla_Ind).ToString("000")
                        a = b & c & h
                        SW1.WriteLine(a)
                    End If
                Next
                For DiPla_Ind = 0 To DiPla_DimKnoWeg2
                    If Not DiPla_KonfliktKnoWeg2(x, DiPla_Ind) = Nothing Then
                        Mid(i, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(i, 23, 3) = DiPla_KonfliktKnoWeg2(x, DiPla_Ind).ToString("000")
                        a = b & c & i
                        SW1.WriteLine(a)
                    End If
                Next
                For DiPla_Ind = 0 To DiPla_DimWeichen
                    If Not DiPla_KonfliktWeichen(x, DiPla_Ind) = Nothing Then
                        Mid(j, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(j, 23, 3) = DiPla_KonfliktWeichen(x, DiPla_Ind).ToString("000")
                        a = b & c & j
                        SW1.WriteLine(a)
                    End If
                Next
                    For DiPla_Ind = 0 To DiPla_DimGemWeichen
                        If Not DiPla_GemWeichenKonflikte(x, DiPla_Ind) = Nothing Then
                            Mid(k, 10, 3) = DiPla_Ind.ToString("000")
                            Mid(k, 23, 3) = DiPla_GemWeichenKonflikte(x, DiPla_Ind).ToString("000")
                            a = b & c & k
                            SW1.WriteLine(a)
                        End If
                    Next
                For DiPla_Ind = 0 To DiPla_DimWeichWeg1
                    If Not DiPla_KonfliktWeichWeg1(x, DiPla_Ind) = Nothing Then
                        Mid(l, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(l, 23, 3) = DiPla_KonfliktWeichWeg1(x, DiPla_Ind).ToString("000")
                        a = b & c & l
                        SW1.WriteLine(a)
                    End If
                Next
                For DiPla_Ind = 0 To DiPla_DimWeichWeg2
                    If Not DiPla_KonfliktWeichWeg2(x, DiPla_Ind) = Nothing Then
                        Mid(m, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(m, 23, 3) = DiPla_KonfliktWeichWeg2(x, DiPla_Ind).ToString("000")
                        a = b & c & m
                        SW1.WriteLine(a)
                    End If
                Next
                For DiPla_Ind = 0 To DiPla_DimPassZie
                    If Not DiPla_KonfliktPassZie(x, DiPla_Ind) = Nothing Then
                        Mid(n, 10, 3) = DiPla_Ind.ToString("000")
                        Mid(n, 23, 3) = DiPla_KonfliktPassZie(x, DiPla_Ind).ToString("000")
                        a = b & c & n
                        SW1.WriteLine(a)
                    End If
                Next

            Next
        End If
        '********************************************************************
        '* Ende der Konfliktliste
        '********************************************************************
        a = "TELLAVELVerfuegbar=J"
        ' Both availability lines are always written as J, and the loader has no case for either
        ' of them.
        SW1.WriteLine(a)
        a = "TELLAVELGewuenscht=J"
        SW1.WriteLine(a)
        ' The line count is written in three digits, and the loader reads it back into
        ' TELLAVEL_AnzZeilen.
        a = "TELLAVELAnzZeilen=" & TELLAVEL_AnzZeilen.ToString("000")
        SW1.WriteLine(a)

        '********************************************************************
        '* Steuerstrecken-Kopfdaten
        '********************************************************************
        b = "Kontakt=Nr=nnnnn,ZielTyp=x,KontTyp=x,ZielNr=nnnnn,ZielAdr=nnnnn,KontAdrTyp=x,KontAdr=nnnnn,AdrInGl=nn.nn,Richt=n,Funkt=x,AOderE=x,Verz=nnnn,Umkehr=x,BedSchaltNr=0000,BedValue=n"
        ' c is the signal suffix, with thirty blanks held for the name starting at column 30.
        c = ",SigHalt=n,SigFahrt=n,Signal=                              "
        ' One line is written per contact, from 0 to Tak_Index - 1, with the number in columns 12
        ' to 16; the loader relies on these numbers running without gaps.
        For x = 0 To Tak_Index - 1
            Mid(b, 12, 5) = x.ToString("00000")
            Mid(b, 26, 1) = Tak_ZielTyp(x)
            Mid(b, 36, 1) = Tak_Typ(x)
            Mid(b, 45, 5) = Tak_ZielNr(x).ToString("00000")
            Mid(b, 59, 5) = Tak_ZielAdresse(x).ToString("00000")
            Mid(b, 76, 1) = Tak_KontaktAdresseTyp(x)
            Mid(b, 86, 5) = Tak_KontaktAdresse(x).ToString("00000")
            ' The in-track address uses "00.00", so 3.5 is written as "03.50".
            Mid(b, 100, 5) = Tak_AdrInGleis(x).ToString("00.00")
            Mid(b, 112, 1) = Tak_Richtung(x).ToString("0")
            Mid(b, 120, 1) = Tak_Funktion(x)
            Mid(b, 129, 1) = Tak_AnfangOderEnde(x)
            Mid(b, 136, 4) = Tak_Verzoegerung(x).ToString("0000")
            If Tak_Umkehr(x) = True Then
                Mid(b, 148, 1) = "J"
            Else
                Mid(b, 148, 1) = "N"
            End If
            Mid(b, 162, 4) = Tak_BedSchaltNr(x).ToString("0000")
            Mid(b, 176, 1) = Tak_BedValue(x).ToString("0")
            a = b
            ' Only contact types S, Y and O get the signal suffix, which matches the loader's
            ' check at column 169.
            If Tak_Typ(x) = "S" Or Tak_Typ(x) = "Y" Or Tak_Typ(x) = "O" Then
                Mid(c, 10, 1) = Tak_SigHalt(x).ToString("0")
                Mid(c, 21, 1) = Tak_SigFahrt(x).ToString("0")
                ' The name field is blanked first, because c is reused and a shorter name would
                ' otherwise keep the tail of the previous one.
                Mid(c, 30, 30) = "                              "
                ' Mid writes at most 30 characters here, so a longer signal name is cut to 30.
                Mid(c, 30, 30) = RTrim(Tak_Signal(x))
                a = a & RTrim(c)
            End If

            SW1.WriteLine(a)
        Next
        a = "SchAutos=nnnn"
        Mid(a, 10, 4) = Form7.SteuStreck_WSGleisNr(Form7.AdrSchaltAuto_X, Form7.AdrSchaltAuto_Y).ToString("0000")
        SW1.WriteLine(a)
        '********************************************************************
        'TELLAVELPlan - dieser TELLAVELPlaneintrag ist wichtig den Nachfolgenden
        'Daten ist vor dem Speichern der TELLAVEL voranzustellen                 'Verwendet
        '********************************************************************

        a = "TELLAVELPlan=Nr=nnnn,TELLAVELGleis=nnnnn,AdrInGl=nn.nn,SigNr=nnnn,SigName=x                                            "
        ' Entries are written from index 1 to TELLAVEL_Index, so slot 0 is never saved.
        For x = 1 To TELLAVEL_Index
            ' The name area is blanked first, so a shorter name does not carry over characters of
            ' the previous entry.
            Mid(a, 75, 45) = "                                             "
            ' Nr is written from the loop counter, and the loader ignores it and numbers entries
            ' by their order in the file.
            Mid(a, 17, 4) = x.ToString("0000")
            Mid(a, 36, 5) = TELLAVEL_GleisNr(x).ToString("00000")
            Mid(a, 50, 5) = TELLAVEL_PosInGleis(x).ToString("00.00")
            Mid(a, 62, 4) = TELLAVEL_SigNr(x).ToString("0000")
            ' The name starts at column 75, right after "SigName=".
            Mid(a, 75, Len(Trim(TELLAVEL_Name(x)))) = TELLAVEL_Name(x)
            SW1.WriteLine(a)
        Next

        '********************************************************************
        '* Höhe in String einbauen und speichern
        '********************************************************************

        Mid(a, 1, 99) = "                                                                                                  "
        ' "TELLAVELHoehe=" plus five digits fills exactly 19 characters. A height of 100000 needs 20,
        ' and Mid drops the last digit. The rest of a stays blank, so the line ends in trailing
        ' spaces.
        Mid(a, 1, 19) = "TELLAVELHoehe=" & TELLAVEL_Hoehe.ToString("00000")
        ' The first 99 columns were blanked before the height was placed, so no text from the last
        ' TELLAVELPlan entry remains in this line.
        SW1.WriteLine(a)
        ' KzVeraendert is cleared only after the last line has been written, while KzAenderungen
        ' was already cleared after the .tellavel file.
        KzVeraendert = False

        ' Closing the writer flushes the buffered lines to disk; before this, the .prx file may be
        ' incomplete.
        SW1.Close()

        ' With FU set to "M", a message with code H-G00-P1301 and the layout name as its insert is
        ' passed through P98 and P99 after both files are closed.
        If FU = "M" Then
            Call C1.P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "H"
            Fehl_Code = "H-G00-P1301"
            Fehl_Inserts(0) = TELLAVEL_Anlage
            Call C1.P99_FehlerBehandlung()
        End If

    End Sub

End Class
