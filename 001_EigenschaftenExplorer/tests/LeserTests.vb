' Checks Class1's readers against the sample category folder under EEP_STUB and against an empty
' temporary folder. The readers are called directly on files, without the main window.
Imports System.IO

''' <summary>
''' The rules of MyFunc.Class1's readers that the tree and the start rest on.
''' </summary>
Public Class LeserTests

    Private ReadOnly MC As New MyFunc.Class1
    Private ReadOnly Kategorien As String = Stub & "/Resourcen\Categories\Rolling_Stock"

    <Fact>
    Public Sub Index_liefert_Eintraege_und_zuletzt_ihren_Pfad()
        ' Reading from 0 walks the keys 0, 1, 2, ... up to the first gap. The depth markers CDIn
        ' and CDOut stay in file order, and the path of index.ini comes last.
        Dim b As List(Of String) = MC.INI_Einlesen(Kategorien, 0, 10)
        Assert.Equal({"Rollmaterial.inf", "CDIn", "Loks.inf", "CDIn", "Triebwagen.inf", "CDOut", "Wagen.inf", Kategorien & "\index.ini"}, b)
        ' Starting at 2 skips Rollmaterial.inf and CDIn, so the first entry is Loks.inf.
        Assert.Equal({"Loks.inf"}, MC.INI_Einlesen(Kategorien, 2, 10).Take(1))
    End Sub

    <Fact>
    Public Sub Inf_liefert_Namen_der_Sprache_Untereintraege_und_Schluessel()
        Assert.Equal({"Lokomotiven", "Dampflokomotiven", "Diesellokomotiven", "Loks"}, MC.INF_Lesen(Kategorien & "\Loks.inf", "de-DE"))
        Assert.Equal({"Locomotives", "Steam locomotives", "Diesel locomotives", "Loks"}, MC.INF_Lesen(Kategorien & "\Loks.inf", "en-GB"))
        ' CDOut has no file, so the reader returns only the part after the last backslash.
        Assert.Equal({"CDOut"}, MC.INF_Lesen(Kategorien & "\CDOut", "de-DE"))
        Assert.Equal("12", MC.INF_Icon_Lesen(Kategorien & "\Loks.inf", "Loks"))
        ' A missing file gives no lines, so the icon falls back to 0.
        Assert.Equal("0", MC.INF_Icon_Lesen(Kategorien & "\CDIn", "CDIn"))
        Assert.Equal({"Loks02", "Dieselloks", "2", "Diesellokomotiven", "Diesel locomotives"}, MC.ScanPath(Kategorien & "\Loks.inf", "Loks02"))
    End Sub

    <Fact>
    Public Sub Fehlende_Dateien_geben_leere_Ergebnisse()
        Dim Leer As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
        Try
            Assert.Empty(MC.KonLesen(Leer & "\Filters\creator_model.inf"))
            Assert.False(MC.ResourcenEntpakt(Leer))
            Assert.True(MC.ResourcenEntpakt(Stub & "/Resourcen"))
            Assert.Equal("", MC.DummyErmitteln(Leer))
        Finally
            Directory.Delete(Leer)
        End Try
    End Sub
End Class
