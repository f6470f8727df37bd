' Checks the program's start through Umgebung.Starten in two cases. With the sample installation,
' only the missing PDF reader is reported, and the settings and symbol tables come out loaded.
' With the TELLAVEL symbol table moved away, a second message names that file and KzFehler is set.
' Each test disposes the main form in Finally.
Imports System.IO
Imports ZALLAVIA

Public Class StartTests

    <Fact>
    Public Sub Start_zeigt_das_Hauptfenster_mit_Einstellungen_und_Symbolen()
        Dim Haupt As Form0 = Umgebung.Starten()
        Try
            ' Without a PDF reader in the registry or Parameter_310.txt the start reports it, and only that.
            Assert.Equal({"E-G01-P9300"}, Umgebung.Meldungen)
            Assert.False(C1.KzFehler)
            Assert.True(Haupt.Visible)
            Assert.Equal({"Datei", "Hilfe"}, Haupt.MainMenuStrip.Items.Cast(Of ToolStripItem)().Select(Function(m) m.Text))
            Assert.EndsWith("ZALLAVIA\", C1.Pfad_PlanEx)
            Assert.Equal("Beispiel", C1.EEPAnl_Name)
            Assert.Equal("Beispiel", C1.TELLAVEL_Anlage)
            Assert.Equal(1000.0!, C1.TELLAVEL_Hoehe)
            Assert.Equal("TELLAVEL\TELLAVEL_EinAus.bmp", C1.TELLAVELSym_Name(19, 0))
            Assert.NotNull(C1.TELLAVEL_Bild(3, 15, 4))
            Assert.NotNull(C1.GlSym_Steu(12, 1))
            Assert.NotNull(C1.DrSym_Bild(15, 3))
            Assert.NotNull(C1.Sym_CursorHaken)
        Finally
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Start_ohne_TELLAVEL_Symboltabelle_meldet_die_Datei()
        Dim Tabelle As String = Umgebung.Datei("Einstellungen", "TELLAVEL_Parm_V10.txt")
        Dim Haupt As Form0 = Nothing
        ' The table is renamed, not deleted, so that Finally can put it back; every test in the
        ' process shares the one installation from Umgebung.Installation, so a table left moved
        ' would break later starts.
        File.Move(Tabelle, Tabelle & ".weg")
        Try
            Haupt = Umgebung.Starten()
            Assert.Equal({"E-G01-P9300", "A-G00-P0102"}, Umgebung.Meldungen)
            ' Dialoge(1) is the second dialog answered, the P0102 message after the PDF one; its
            ' control texts carry the full path of the missing table.
            Assert.Contains(C1.Pfad_PlanEx & "Einstellungen\TELLAVEL_Parm_V10.txt", Umgebung.Dialoge(1))
            Assert.True(C1.KzFehler)
        Finally
            File.Move(Tabelle & ".weg", Tabelle)
            If Haupt IsNot Nothing Then Haupt.Dispose()
        End Try
    End Sub

End Class
