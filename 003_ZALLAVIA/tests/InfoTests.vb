' Checks that the Information menu item opens exactly one dialog, recorded as Form12 with
' PlanEx_TELLAVEL and the version string, and that the main window stays visible.
Imports ZALLAVIA

Public Class InfoTests

    <Fact>
    Public Sub Information_zeigt_Programm_und_Version()
        Dim Haupt As Form0 = Umgebung.Starten()
        Try
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "InformationToolStripMenuItem"))
            Assert.Single(Umgebung.Dialoge)
            Assert.StartsWith("Form12|", Umgebung.Dialoge(0))
            Assert.Contains("|PlanEx_TELLAVEL", Umgebung.Dialoge(0))
            Assert.Contains("|ZALLAVIA-V3.10.041/13.05.2014", Umgebung.Dialoge(0))
            Assert.True(Haupt.Visible)
        Finally
            Haupt.Dispose()
        End Try
    End Sub

End Class
