' Checks the program end. While KzAenderungen is set, the button, the close box and the menu item
' each ask F-G00-P9900. "Nein" keeps Form0 visible and "Ja" disposes it. Without changes, Close
' ends the program with no message.
Imports ZALLAVIA

Public Class EndeTests

    <Fact>
    Public Sub Ende_mit_Aenderungen_fragt_erst_und_bleibt_bei_Nein()
        Dim Haupt As Form0 = Umgebung.Starten()
        Try
            C1.KzAenderungen = True
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "Button1"), "Nein")
            Assert.Equal({"F-G00-P9900"}, Umgebung.Meldungen)
            Assert.True(Haupt.Visible)
            ' The window's close box asks the same question.
            Umgebung.Antworten(Sub() Haupt.Close(), "Nein")
            Assert.Equal({"F-G00-P9900"}, Umgebung.Meldungen)
            Assert.True(Haupt.Visible)
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem8"), "Ja")
            Assert.Equal({"F-G00-P9900"}, Umgebung.Meldungen)
            Assert.True(Haupt.IsDisposed)
        Finally
            ' KzAenderungen is shared state. It is reset so that the next test's end does not ask
            ' the question.
            C1.KzAenderungen = False
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Ende_ohne_Aenderungen_schliesst_ohne_Frage()
        Dim Haupt As Form0 = Umgebung.Starten()
        Umgebung.Antworten(Sub() Haupt.Close())
        Assert.Empty(Umgebung.Meldungen)
        Assert.True(Haupt.IsDisposed)
    End Sub

End Class
