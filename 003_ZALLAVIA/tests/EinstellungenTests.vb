' Tests each settings reader of C1 on its own file. A file is written into Einstellungen under a
' temporary directory, C1.Pfad_PlanEx is pointed there, the reader is run and the fields it filled
' are asserted. Because Pfad_PlanEx, Pfad_PDF and the tables are shared C1 state, every test puts
' the changed path back. The WeichenDef test instead reads through the program start.
Imports System.IO
Imports ZALLAVIA

''' <summary>
''' The rules of the settings readers, each on a file of its own in Einstellungen\ of a scratch Pfad_PlanEx.
''' </summary>
Public Class EinstellungenTests

    ''' <summary>
    ''' Pfad_PlanEx is restored in Finally, even when the reader throws, so that later tests read
    ''' the program's own settings again.
    ''' </summary>
    Private Sub Lesen(ByVal Name As String, ByVal Zeilen() As String, ByVal Leser As Action)
        Dim Vorher As String = C1.Pfad_PlanEx
        ' The process id keeps separate test processes apart. Within one process the directory is
        ' reused, and WriteAllLines replaces any earlier file of the same name.
        Dim Verz As String = Path.Combine(Path.GetTempPath(), "zallavia-einst-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Path.Combine(Verz, "Einstellungen"))
        File.WriteAllLines(Path.Combine(Verz, "Einstellungen", Name), Zeilen)
        C1.Pfad_PlanEx = Verz & "\"
        Try
            Leser()
        Finally
            C1.Pfad_PlanEx = Vorher
        End Try
    End Sub

    <Fact>
    Public Sub Parameter_310_Name_bis_Gleichheitszeichen_Wert_bis_Doppelblank()
        ' Clearing Pfad_PDF first means the Assert.Null below shows what this read left, not a
        ' value from an earlier test.
        C1.Pfad_PDF = Nothing
        Lesen("Parameter_310.txt", {"PathReader=C:\Programme\Adobe\Reader 10.0\Reader\AcroRd32.exe", "TELLAVELHoehe=1200  Kommentar", "TELLAVELSynch=7", "BS1DKWLat=j"},
              Sub() C1.P44_ParameterLesen(C1.KzFehler))
        ' The usual Acrobat path leaves the reader to the registry.
        Assert.Null(C1.Pfad_PDF)
        ' The line "TELLAVELHoehe=1200  Kommentar" still gives 1200, because the value stops at
        ' the double blank.
        Assert.Equal(1200.0!, C1.TELLAVEL_Hoehe)
        Assert.Equal(CByte(7), C1.TELLAVEL_SynchronZeit)
        ' Lowercase "j" gives False; the second read with uppercase "J" gives True.
        Assert.False(C1.BS1_DKW_Laterne)
        Lesen("Parameter_310.txt", {"PathReader=/usr/bin/leser", "BS1DKWLat=J"}, Sub() C1.P44_ParameterLesen(C1.KzFehler))
        Assert.Equal("/usr/bin/leser", C1.Pfad_PDF)
        Assert.True(C1.BS1_DKW_Laterne)
        ' Pfad_PDF is reset so the path set by this test does not reach other tests.
        C1.Pfad_PDF = Nothing
    End Sub

    <Fact>
    Public Sub WeichenDef_Spalten_in_die_WeichenTab_Kommentare_ausgelassen()
        Dim Haupt As Form0 = Umgebung.Starten()
        Haupt.Dispose()
        ' File line "040 O MM 001 001   WF       0E0G 0E0G ..." below its comment line.
        Assert.Equal(3S, C1.WeichenTab_Ind)
        ' The columns are joined without the blanks that separate them in the file, and the last
        ' field is padded to 15 characters.
        Assert.Equal("040OMM001001" & "0E0G 0E0G 0E0G 0E0G 0E0G 0E0G" & "WF ".PadRight(15), C1.WeichenTab(0))
    End Sub

    <Fact>
    Public Sub TELLAVEL_Parm_Ziffern_plus_eins_Blank_bleibt_null()
        ' PadRight puts each field at a fixed column: the name field ends at 49, the type field is
        ' 6 wide, and the whole line is padded to 132.
        Dim Zeile As String = "190 Gerade.bmp".PadRight(49) & "W2T".PadRight(6) & "3".PadRight(40) & "0"
        Lesen("TELLAVEL_Parm_V10.txt", {"-Kommentar", Zeile.PadRight(132)}, Sub() C1.P47_TELLAVEL_SymbolTabelleAufbauen(C1.KzFehler, Nothing))
        Assert.Equal("190", C1.TELLAVELSym_Nr(19, 0))
        Assert.Equal("TELLAVEL\Gerade.bmp", C1.TELLAVELSym_Name(19, 0))
        Assert.Equal("W2T", C1.TELLAVELSym_Typ(19, 0))
        ' The single digits are stored plus one: "3" becomes 4 and "0" becomes 1, while a blank
        ' stays 0.
        Assert.Equal(CByte(4), C1.TELLAVELSym_GGA(19, 0))
        Assert.Equal(CByte(0), C1.TELLAVELSym_GWF(19, 0))
        Assert.Equal(CByte(1), C1.TELLAVELSym_RGA(19, 0))
    End Sub

    <Fact>
    Public Sub Validierung2_je_Feld_eine_Ziffer()
        ' "051" addresses ValiTab(5, 1, …). Each digit then fills one element, so "123456" gives 1
        ' at index 0 and 6 at index 5.
        Lesen("Validierung2.txt", {"-ZZJ", "051 123456 654321 12345678"}, AddressOf C1.P58_ValidierungsTabEinlesen)
        Assert.Equal(CByte(1), C1.ValiTab(5, 1, 0))
        Assert.Equal(CByte(6), C1.ValiTab(5, 1, 5))
        Assert.Equal(CByte(6), C1.GlNrTab(5, 1, 0))
        Assert.Equal(CByte(8), C1.GlNrTab_SK(5, 1, 7))
    End Sub

    <Fact>
    Public Sub Blockparm_Komma_als_Dezimaltrenner_und_WALL_Kopie_mit_Gleichheitszeichen()
        Dim Steu As String = "02  1    2    3   0   0   0    1   1    0   0   0   0    0   0   0   4"
        Dim Vorher As String = C1.Pfad_PlanEx
        Dim Verz As String = Path.Combine(Path.GetTempPath(), "zallavia-block-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Path.Combine(Verz, "Einstellungen"))
        File.WriteAllLines(Path.Combine(Verz, "Einstellungen", "Blockparm_WR38.txt"), {"-ZZ", "02 1 2    12,500   100,250"})
        File.WriteAllLines(Path.Combine(Verz, "Einstellungen", "Blockparm_STEU_38.txt"), {"-ZZ", Steu})
        File.WriteAllLines(Path.Combine(Verz, "Einstellungen", "Blockparm_WALL.txt"), {"-ZZ", Steu, "02  3=1"})
        C1.Pfad_PlanEx = Verz & "\"
        Try
            ' P76 reads its three files itself, so this test sets Pfad_PlanEx directly instead of
            ' using Lesen, which writes only one file.
            C1.P76_BlockParameterLesen()
        Finally
            C1.Pfad_PlanEx = Vorher
        End Try
        ' "12,500" is read as 12.5 here, with the comma as decimal separator.
        Assert.Equal(12.5!, C1.SBlock_Adresse(2, 1, 1))
        Assert.Equal(100.25!, C1.SBlock_Laenge(2, 1, 1))
        Assert.Equal(CByte(2), C1.SBlock_LfdGlNr(2, 1, 1))
        Assert.Equal(CByte(3), C1.SBlock_GleisTyp(2, 1, 1))
        Assert.Equal(CByte(4), C1.SBlock_Fol_Koa(2, 1, 1))
        Assert.Equal(CByte(3), C1.GBlock_GleisTyp(2, 3, 1))
        Assert.Equal(CByte(1), C1.GlSym_AnzGlTyp(2, 3))
    End Sub

End Class
