' Opens the main window on the sample installation and checks what the start reads: the EEP
' folders from the registry, the splash texts, the category tree and the model lists. Two menu
' commands are driven through Meldung, which catches the message boxes they show.
Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Disposing the default instance makes the next Hauptfenster call build a fresh window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Schliessen()
    End Sub

    <Fact>
    Public Sub Start_liest_EEP_Ordner_Konstrukteure_und_Baum()
        Dim f = Hauptfenster()
        Assert.StartsWith("Eigenschaften-Explorer", f.Text)
        Assert.Equal(Path.Combine(Stub, "Resourcen"), EEP_ResourcenPfad)
        Assert.Equal(Stub & "/Resourcen\Categories", EEP_Categories)
        ' Dummy is joined with a backslash, so it is compared with slashes.
        Assert.Equal(Path.Combine(Stub, "Resourcen", "Dummy.3dm"), Replace(Dummy, "\", "/"))
        ' The splash shows main version 10 and the minor version derived from VERSION, here 0.
        Assert.Equal("für EEP 10.0", Global.Eigenschaften_Explorer.My.MyProject.Forms.frm_Begruessung.Label3.Text)
        Assert.Equal("Einlesen der Verzeichnisse", Global.Eigenschaften_Explorer.My.MyProject.Forms.frm_Begruessung.Label5.Text)
        Assert.Same(f.TreeView1.Nodes(0), f.TreeView1.SelectedNode)
    End Sub

    <Fact>
    Public Sub Baum_folgt_CDIn_und_CDOut()
        Dim f = Hauptfenster()
        Dim Pfade As New List(Of String)
        Dim Sammeln As Action(Of TreeNodeCollection) =
            Sub(Nodes)
                For Each n As TreeNode In Nodes
                    Pfade.Add(n.FullPath)
                    Sammeln(n.Nodes)
                Next
            End Sub
        Sammeln(f.TreeView1.Nodes)
        ' CDIn nests the following headings one level deeper and CDOut returns one level, so
        ' Triebwagen sits under Lokomotiven and Wagen again under Rollmaterial.
        Assert.Equal({"Rollmaterial",
                      "Rollmaterial-#-Lokomotiven",
                      "Rollmaterial-#-Lokomotiven-#-Dampflokomotiven",
                      "Rollmaterial-#-Lokomotiven-#-Diesellokomotiven",
                      "Rollmaterial-#-Lokomotiven-#-Triebwagen",
                      "Rollmaterial-#-Lokomotiven-#-Triebwagen-#-Dieseltriebwagen",
                      "Rollmaterial-#-Wagen",
                      "Rollmaterial-#-Wagen-#-Güterwagen",
                      "Rollmaterial-#-Wagen-#-Personenwagen"}, Pfade)
        ' The ImageIndex is the Icon of Loks.inf.
        Assert.Equal(12, Knoten(f, "Rollmaterial-#-Lokomotiven").ImageIndex)
    End Sub

    <Fact>
    Public Sub Kategorie_listet_ihre_Modelle()
        Dim f = Hauptfenster()
        f.TreeView1.SelectedNode = Knoten(f, "Rollmaterial-#-Lokomotiven-#-Diesellokomotiven")
        Assert.Equal({"Diesellok V 100", "Diesellok V 200"}, Namen(f))
        Assert.Equal("\Rollmaterial\Schiene\Dieselloks\V100.3dm", f.ListView1.Items(0).SubItems(1).Text)
        ' A name with a "g" is taken from [FileInfo] Name_GER of the model's INI.
        f.TreeView1.SelectedNode = Knoten(f, "Rollmaterial-#-Lokomotiven-#-Triebwagen-#-Dieseltriebwagen")
        Assert.Equal({"Schienenbus VT 95"}, Namen(f))
        f.TreeView1.SelectedNode = Knoten(f, "Rollmaterial-#-Wagen")
        ' A heading is not a sub-entry, so it lists no models.
        Assert.Empty(Namen(f))
    End Sub

    <Fact>
    Public Sub Upgrade_suchen_meldet_neuere_Version()
        Dim f = Hauptfenster()
        Dim Feed As String = Path.GetTempFileName
        Try
            Environment.SetEnvironmentVariable("UPDATE_URL", New Uri(Feed).AbsoluteUri)
            File.WriteAllText(Feed, "9.0.0.0 final" & vbLf)
            Assert.StartsWith("Eine neuere Version ist verfügbar: 9.0.0.0", Meldung(AddressOf f.mnu_Upgrade.PerformClick))
        Finally
            ' Cleared so that no later test reads the feed.
            Environment.SetEnvironmentVariable("UPDATE_URL", Nothing)
            File.Delete(Feed)
        End Try
    End Sub

    <Fact>
    Public Sub Dokumentation_ohne_PDF_Reader_meldet_es()
        Dim f = Hauptfenster()
        Assert.StartsWith("Sie haben wahrscheinlich keinen PDF-Reader", Meldung(AddressOf f.mnu_Doku.PerformClick))
    End Sub
End Class
