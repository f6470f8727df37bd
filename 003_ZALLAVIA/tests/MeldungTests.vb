' Calls the message routine C1.P99 directly through the shared Fehl_* fields. P98 resets them,
' then the test fills type, code, inserts and up to two option texts. Umgebung.Antworten picks a
' button by its text, and the chosen button sets only its own Fehl_RetOpt flag.
Imports ZALLAVIA

Public Class MeldungTests

    <Fact>
    Public Sub Meldung_zeigt_Art_Code_und_Einfuegungen_und_gibt_die_Wahl_bei_jedem_Aufruf_zurueck()
        C1.P98_FehlerBehandlungGrundstellen()
        C1.Fehl_Art = "F"c
        C1.Fehl_Code = "F-G00-P1200"
        C1.Fehl_Inserts(0) = "Bahnhof"
        C1.Fehl_Inserts(1) = "Gleis 3"
        C1.Fehl_KzOpt1 = True
        C1.Fehl_TextOpt1 = "Ja"
        C1.Fehl_KzOpt2 = True
        C1.Fehl_TextOpt2 = "Nein"
        Umgebung.Antworten(AddressOf C1.P99_FehlerBehandlung, "Nein")
        Assert.Equal({"F-G00-P1200"}, Umgebung.Meldungen)
        Assert.Contains("|Art F:  F-G00-P1200", Umgebung.Dialoge(0))
        Assert.Contains("Bahnhof" & vbCrLf & "Gleis 3", Umgebung.Dialoge(0))
        ' The recorded dialog lists option 2's text before option 1's.
        Assert.Contains("|Nein|Ja|", Umgebung.Dialoge(0))
        Assert.False(C1.Fehl_RetOpt1)
        Assert.True(C1.Fehl_RetOpt2)
        Assert.False(C1.Fehl_RetOpt3)

        ' The next message shows none of the earlier inserts, and closed with [X] it hands back no option.
        C1.P98_FehlerBehandlungGrundstellen()
        C1.Fehl_Art = "E"c
        C1.Fehl_Code = "E-C01-P9300"
        ' With Fehl_Detail set, the dialog offers a Detail button.
        C1.Fehl_Detail = True
        Umgebung.Antworten(AddressOf C1.P99_FehlerBehandlung, "X")
        Assert.Equal({"E-C01-P9300"}, Umgebung.Meldungen)
        Assert.DoesNotContain("Gleis 3", Umgebung.Dialoge(0))
        Assert.Contains("|Detail|", Umgebung.Dialoge(0))
        Assert.False(C1.Fehl_RetOpt2)
    End Sub

End Class
