' Works on one fixed plan that PlanAnlegen writes to the Anlagen_ZALLAVIA folder at the start of
' every test, since the tests share that folder and C1's static tables. Most tests start the main
' form, click a menu item and let Umgebung.Antworten answer its dialog with a file name, a new
' name or X for the close box. They then compare the files on disk with Geschrieben's expected
' lines, or read the tables C1 was filled with. Handlers added to the shared Form0.FormEdit are
' removed in Finally so later tests do not count its Load.
Imports System.IO
Imports ZALLAVIA

''' <summary>
''' Load, save and save-as of a TELLAVEL plan from Form0's menu: Form0.P12 reads the .tellavel,
''' C1.P11 the .prx, C1.P13 writes both, on a plan written here in the files' own format.
''' </summary>
Public Class PlanDateiTests

    ''' <summary>
    ''' The .tellavel lines have bounds x 4 to 5 at y 7, one symbol per cell and one EEPGleise line
    ''' per track, so cell (5,7) carries tracks 1 and 2. The EEPGleise lines are padded to 79
    ''' characters, and the round trip expects them back unchanged, padding included.
    ''' </summary>
    Private Shared ReadOnly Tellavel() As String = {
        "Name=Plan",
        "Version=alt",
        "PRXAnlage=Beispiel",
        "GlxLow=004", "GlxHigh=005", "GlyLow=007", "GlyHigh=007",
        "TELLAVELSymbol=X=004,Y=007,Sym=03,Ausr=1,Mark=0,SigNr=00042,FehlNr=000,AnzGleise=001,EEPObjekt=S,PrxSymbol=12,PrxAusricht=3,EEPSymbol=01,00,00,00,EEPAusricht=2,0,0,0,SigRicht=L",
        "TELLAVELSymbol=X=005,Y=007,Sym=10,Ausr=0,Mark=1,SigNr=00000,FehlNr=007,AnzGleise=002,EEPObjekt=R,PrxSymbol=10,PrxAusricht=0,EEPSymbol=00,04,00,00,EEPAusricht=0,0,0,1,SigRicht=O",
        "EEPGleise=X=004,Y=007,LfdNr=001,EEPGleis=00001".PadRight(79),
        "EEPGleise=X=005,Y=007,LfdNr=001,EEPGleis=00001".PadRight(79),
        "EEPGleise=X=005,Y=007,LfdNr=002,EEPGleis=00002".PadRight(79)}

    ''' <summary>
    ''' The .prx lines hold one track (GleisDim=10, NextGleisInd=2), start and target lines, route
    ''' plans with their node and switch references, two contacts and one TELLAVEL plan line. The
    ''' padded lines must come back with their padding.
    ''' </summary>
    Private Shared ReadOnly Prx() As String = {
        "PlxName=Plan", "Version=alt", "EEPName=Beispiel",
        "AnlLOX=-100", "AnlLOY=200", "AnlRUX=300", "AnlRUY=-400", "AktLOX=1", "AktLOY=2", "AktRUX=3", "AktRUY=4",
        "GleisDim=10", "NextGleisInd=2",
        "LfdGlNr=00001", "GleisID=00017", "GleisTyp=W", "KeyID=00005",
        "PosX=000012500000", "PosY=-000003250000", "DirX=000001000000", "DirY=000000000000",
        "NorX=000000000000", "NorY=000001000000", "EndX=000022500000", "EndY=-000003250000", "EEPZ=00000300",
        "WinkelAnfang=000000000000", "WinkelEnde=000015000000", "Kruemmung=000000010000", "Radius=000100000000", "Laenge=000010000000",
        "LageAnfang=Oben", "LageEnde=R90",
        "VerbAnfMitID=00016", "VerbAnfMitAS=A", "VerbEndeMitID=00018", "VerbEndAMitID=00019", "VerbEndKMitID=00000",
        "WeichenTyp=LWe", "AnzWeichVerw=00003", "Kreuzung1Nr=00002", "AnzKreuz1Verw=00003", "Kreuzung2Nr=00004", "AnzKreuz2Verw=00004",
        "SignalKeyId=00042", "SignalRicht=L", "SignalName=Ks-Signal", "SignalKontZiel=00007",
        "SignalPos=00012,50", "SignalWirkDis=00003,25", "SignalLage=R", "SignalStellung=1",
        "SignalStopAt=00150,00", "SignalDelay=0000020", "SignalActDelay=0000005",
        "SignalRiUm=J", "KzStartGleis=J", "KzZielGleis=N",
        "PlxSymbol=12", "PlxAusrichtung=3", "PlxSchaltFolge=",
        "StaZiGleis=X=004,Y=007,Richtung=L,SigTyp=M,Signal=S0042".PadRight(98),
        "StaZiGleis=X=009,Y=007,Richtung=R",
        "AnzStrassenSKM=00002", "WchenGrdStMFuer=00003,A", "WchenGrdStMFuer=00005,F",
        "DienstPlanNextIndex=001",
        "DienstPlanKonflDim=K=002,002,000,000,W=001,001,000,000,P=000,000,000,000",
        "DienstPlanAnzWeiRef=0003", "DienstPlanAnzKnoRef=0002",
        "KnotenReferenz=KReIndex=001,KnoAnz=0002,KnoAX=004,KnoAY=005,KnoBX=006,KnoBY=007,KnoCX=008,KnoCY=009,KnoDX=010,KnoDY=011",
        "WeichenReferenz=WReIndex=002,WeiAnz=0002,WeiX=012,WeiY=013",
        "DienstPlan=Index=000,StartGleis=000", "DienstPlan=Index=000,RichtUmkehr=True",
        "DienstPlan=Index=000,Verzoegerung=0020", "DienstPlan=Index=000,WendeVerz=0010",
        "DienstPlan=Index=000,SigStHalt=1", "DienstPlan=Index=000,SigStFahrt=2", "DienstPlan=Index=000,Sigkmh=080",
        "DienstPlan=Index=000,SFoZiHalt=3", "DienstPlan=Index=000,SFoZiFahrt=4", "DienstPlan=Index=000,SigFokmh=040",
        "DienstPlan=Index=000,SigRicht=L",
        "DienstPlan=Index=000,ZielGleisIndex=000,ZielGleis=001",
        "DienstPlan=Index=000,ZielGleisIndex=000,WegIndex=000,X=004,Y=007,N=1,M=0,S=1,V=A,W=L,R=O,K=000",
        "DienstPlan=Index=000,ZielGleisIndex=000,WegIndex=001,X=255,Y=255,N=0,M=0,S=0,V=X,W=X,R=X,K=000",
        "DienstPlan=Index=000,ZielGleisIndex=000,KKAIndex=001,KnotenNr=001",
        "DienstPlan=Index=000,ZielGleisIndex=000,KKGIndex=002,KnotenNr=001",
        "DienstPlan=Index=000,ZielGleisIndex=000,KK1Index=000,KnotenNr=003",
        "DienstPlan=Index=000,ZielGleisIndex=000,KK2Index=000,KnotenNr=004",
        "DienstPlan=Index=000,ZielGleisIndex=000,KWAIndex=000,WeicheNr=002",
        "DienstPlan=Index=000,ZielGleisIndex=000,KWGIndex=001,WeicheNr=002",
        "DienstPlan=Index=000,ZielGleisIndex=000,KW1Index=000,WeicheNr=005",
        "DienstPlan=Index=000,ZielGleisIndex=000,KW2Index=000,WeicheNr=006",
        "DienstPlan=Index=000,ZielGleisIndex=000,KPAIndex=000,PassZiNr=007",
        "TELLAVELVerfuegbar=J", "TELLAVELGewuenscht=J", "TELLAVELAnzZeilen=005",
        "Kontakt=Nr=00000,ZielTyp=G,KontTyp=S,ZielNr=00003,ZielAdr=00017,KontAdrTyp=G,KontAdr=00017,AdrInGl=12,50,Richt=1,Funkt=H,AOderE=A,Verz=0005,Umkehr=J,BedSchaltNr=0000,BedValue=0,SigHalt=1,SigFahrt=2,Signal=S0042",
        "Kontakt=Nr=00001,ZielTyp=W,KontTyp=K,ZielNr=00004,ZielAdr=00018,KontAdrTyp=G,KontAdr=00018,AdrInGl=01,00,Richt=0,Funkt=R,AOderE=E,Verz=0000,Umkehr=N,BedSchaltNr=0002,BedValue=1",
        "SchAutos=0017",
        "TELLAVELPlan=Nr=0001,TELLAVELGleis=00017,AdrInGl=12,50,SigNr=0042,SigName=S0042".PadRight(119),
        "TELLAVELHoehe=00050".PadRight(119)}

    ''' <summary>Writes the plan as Anlagen_ZALLAVIA\Plan.tellavel and Plan.prx; returns their path without extension.</summary>
    Private Shared Function PlanAnlegen() As String
        Dim Plan As String = Umgebung.Datei("Anlagen_ZALLAVIA", "Plan")
        Directory.CreateDirectory(Path.GetDirectoryName(Plan))
        ' Every file in the folder is deleted first, so no Kopie.* or Bahnhof.prx left by an
        ' earlier test can be found or compared.
        For Each Alt As String In Directory.GetFiles(Path.GetDirectoryName(Plan))
            File.Delete(Alt)
        Next
        File.WriteAllLines(Plan & ".tellavel", Tellavel)
        File.WriteAllLines(Plan & ".prx", Prx)
        ' Callers append .tellavel or .prx to the returned path.
        Return Plan
    End Function

    ''' <summary>The lines of a plan file as P13 writes it under the name Name.</summary>
    Private Shared Function Geschrieben(ByVal Zeilen() As String, ByVal Name As String) As String()
        ' Builds what P13 should write. The line Version=alt becomes the running program's
        ' version, any line ending in =Plan gets the new name in place of Plan, and every other
        ' line stays as it is. For Name Kopie, Name=Plan becomes Name=Kopie and PlxName=Plan
        ' becomes PlxName=Kopie, while PRXAnlage=Beispiel is kept.
        Return Zeilen.Select(Function(z) If(z = "Version=alt", "Version=" & C1.Pgm_Version, If(z.EndsWith("=Plan"), z.Replace("=Plan", "=" & Name), z))).ToArray()
    End Function

    <Fact>
    Public Sub Speichern_schreibt_den_Plan_wie_gelesen_zurueck()
        ' Saving reads the plan back (P12, P11) and writes it again (P13): the round trip.
        Dim Plan As String = PlanAnlegen()
        Dim Haupt As Form0 = Umgebung.Starten()
        Try
            C1.TELLAVEL_Anlage = "Plan"
            ' Flags left from an earlier cancel must not stop the save or end the program.
            C1.RC = 9
            C1.KzAbbruch = True
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem5"))
            Assert.Equal({"H-G00-P1301"}, Umgebung.Meldungen)
            ' Equal line arrays mean every line P12 and P11 read is written back by P13 in the
            ' same place and form.
            Assert.Equal(Geschrieben(Tellavel, "Plan"), File.ReadAllLines(Plan & ".tellavel"))
            Assert.Equal(Geschrieben(Prx, "Plan"), File.ReadAllLines(Plan & ".prx"))
            ' Even with RC 9 and KzAbbruch left set, the main form is still alive after the save.
            Assert.False(Haupt.IsDisposed)
        Finally
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Einlesen_fuellt_Raster_und_Tabellen_vor_dem_Editor()
        Dim Editor As Integer = 0
        Dim Zaehlen As EventHandler = Sub() Editor += 1
        PlanAnlegen()
        Dim Haupt As Form0 = Umgebung.Starten()
        ' FormEdit is shared through Form0, so the counter is added after the start and removed in
        ' Finally; otherwise every later editor Load would count here too.
        AddHandler Form0.FormEdit.Load, Zaehlen
        Try
            ' Answering the file dialog with Plan.tellavel loads the plan and opens the editor
            ' once.
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem4"), "Plan.tellavel")
            Assert.Equal(1, Editor)
            ' The grid values checked next come from the file. Cell (4,7) has Sym=03 and
            ' SigNr=00042. For cell (5,7), Sym=10, EEPSymbol=00,04,00,00 gives 4 at index 1,
            ' EEPAusricht=0,0,0,1 gives 1 at index 3, and the track line LfdNr=002 gives track 2.
            Assert.Equal("Plan", C1.TELLAVEL_Anlage)
            ' The grid of the .tellavel; the editor sets FehlerNr anew (0: the cell has tracks)
            Assert.Equal({3, 42, 10, 0, 4, 1, 2}, {CInt(C1.Edit_Symbol(4, 7)), CInt(C1.Edit_SigNr(4, 7)), CInt(C1.Edit_Symbol(5, 7)),
                CInt(C1.Edit_FehlerNr(5, 7)), CInt(C1.Edit_EEPSymbol(5, 7, 1)), CInt(C1.Edit_EEPAusricht(5, 7, 3)), C1.Edit_GleisNr(5, 7, 1)})
            ' The tables of the .prx: tracks, start and target tracks, plans, references, contacts, TELLAVEL plan
            Assert.Equal({10, 2, 17, -100, 3}, {C1.EEP_Dim, C1.EEP_Ind, C1.EEP_GleisId(1), C1.EEPAnl_LOX, C1.EEP_Z(1)})
            ' PosY -000003250000 gives -3.25 and Kruemmung 000000010000 gives 0.01, so these
            ' fields carry six decimal places. SignalPos 00012,50 gives 12.5, and SignalStopAt
            ' 00150,00 comes back as 1.5.
            Assert.Equal({-3.25F, 12.5F, 0.01F, 1.5F}, {C1.EEP_Pos_Y(1), C1.EEP_SignalPos(1), C1.EEP_Kruemmung(1), C1.EEP_SignalStopAt(1)})
            ' The second StaZiGleis line has no SigTyp or Signal part, so its signal reads back as
            ' an empty string.
            Assert.Equal({"Ks-Signal", "S0042", ""}, {C1.EEP_SignalName(1), C1.StaZi_Signal(0), C1.StaZi_Signal(1)})
            Assert.Equal({"A"c, "X"c}, {C1.WeichenGrundSt_SKM(3), C1.WeichenGrundSt_SKM(5)})
            ' DiPla_Weg_X(0,1) is 255 from X=255 of WegIndex=001. Kno_LoeQD_PosY(1) is 11 from
            ' KnoDY=011 of node reference 1, and Wei_PosY(2) is 13 from WeiY=013 of switch
            ' reference 2.
            Assert.Equal({1, 1, 2, 255, 2, 11, 13, 5}, {CInt(C1.DiPla_ZielGleise(0)), CInt(C1.DiPla_GemKnotenKonflikte(0, 2)), CInt(C1.DiPla_GemWeichenKonflikte(0, 1)),
                CInt(C1.DiPla_Weg_X(0, 1)), CInt(C1.Kno_AnzProKnoten(1)), CInt(C1.Kno_LoeQD_PosY(1)), CInt(C1.Wei_PosY(2)), CInt(C1.TELLAVEL_AnzZeilen)})
            ' Two Kontakt lines give Tak_Index 2. The one TELLAVELPlan line gives TELLAVEL_Index 1
            ' and is stored at index 1, where the next assert reads it.
            Assert.Equal({2, 1}, {CInt(C1.Tak_Index), CInt(C1.TELLAVEL_Index)})
            Assert.Equal({"S0042", "S0042"}, {C1.Tak_Signal(0), C1.TELLAVEL_Name(1)})
            ' AdrInGl 12,50 gives 12.5 in both tables, and TELLAVELHoehe=00050 gives 50.
            Assert.Equal({12.5F, 12.5F, 50.0F}, {C1.Tak_AdrInGleis(0), C1.TELLAVEL_PosInGleis(1), C1.TELLAVEL_Hoehe})
            ' The editor closed with [X] (RC 9) leaves the program running, as after the button.
            Assert.True(Haupt.Visible)
        Finally
            RemoveHandler Form0.FormEdit.Load, Zaehlen
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Einlesen_abgebrochen_oder_ohne_prx_bleibt_im_Hauptfenster()
        Dim Editor As Integer = 0
        Dim Zaehlen As EventHandler = Sub() Editor += 1
        ' The .prx is deleted right after the plan is written, so only the .tellavel exists.
        File.Delete(PlanAnlegen() & ".prx")
        Dim Haupt As Form0 = Umgebung.Starten()
        AddHandler Form0.FormEdit.Load, Zaehlen
        Try
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem4"), "X")
            Assert.True(C1.KzAbbruch)
            Assert.Empty(Umgebung.Meldungen)
            ' The next load is not stopped by the cancel before; the missing .prx stops it.
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem4"), "Plan.tellavel")
            ' With the .prx missing, the load reports A-G00-P1101 and stops before the editor, so
            ' the Load counter stays 0.
            Assert.Equal({"A-G00-P1101"}, Umgebung.Meldungen)
            Assert.True(C1.KzAbbruch)
            Assert.Equal(0, Editor)
            Assert.True(Haupt.Visible)
        Finally
            RemoveHandler Form0.FormEdit.Load, Zaehlen
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Speichern_unter_schreibt_unter_dem_neuen_Namen_Abbrechen_beendet_das_Programm()
        Dim Plan As String = PlanAnlegen()
        Dim Haupt As Form0 = Umgebung.Starten()
        Try
            C1.TELLAVEL_Anlage = "Plan"
            ' ToolStripMenuItem6 is save-as; the answer Kopie writes Kopie.tellavel and Kopie.prx
            ' next to Plan.* and makes Kopie the current plan name.
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem6"), "Kopie")
            Assert.Equal({"H-G00-P1301"}, Umgebung.Meldungen)
            Assert.Equal("Kopie", C1.TELLAVEL_Anlage)
            Assert.Equal(Geschrieben(Tellavel, "Kopie"), File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Plan), "Kopie.tellavel")))
            Assert.Equal(Geschrieben(Prx, "Kopie"), File.ReadAllLines(Path.Combine(Path.GetDirectoryName(Plan), "Kopie.prx")))
            ' The plan was just read again, so there is nothing unsaved to ask about.
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem6"), "X")
            ' Closing save-as with X shows no message, keeps the name and disposes the main form,
            ' which ends the program.
            Assert.Empty(Umgebung.Meldungen)
            Assert.Equal("Kopie", C1.TELLAVEL_Anlage)
            Assert.True(Haupt.IsDisposed)
        Finally
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Leere_StartZiel_Tabelle_schreibt_keine_StaZiGleis_Zeile()
        Dim Plan As String = PlanAnlegen()
        ' P11 is called here without starting the program, so the PlanEx root is set by hand. The
        ' other tests join paths to it by concatenation, hence the trailing backslash.
        C1.Pfad_PlanEx = Umgebung.Datei("") & "\"
        C1.PRX_PfadUndAnl = Plan & ".prx"
        ' Loads Plan.prx into the tables, including its two StaZiGleis lines.
        C1.P11_PlanExAnlageLaden()
        ' Setting the start/target count to 0 after the load empties that table for the save.
        C1.StaZi_Ind = 0
        C1.TELLAVEL_Anlage = "Plan"
        C1.P13_TELLAVELPlanTabelleSpeichern("O")
        Assert.DoesNotContain(File.ReadAllLines(Plan & ".prx"), Function(z) z.StartsWith("StaZiGleis"))
    End Sub

End Class
