Imports System.IO
Imports System.Xml.Linq
Imports ZALLAVIA

Public Class Schritt4Tests
    Implements IDisposable

    Private Shared Ordner As String

    ' A small EEP layout: track 1 (railway) carries the contacts, track 10 (stil 36, circuit M 5) is the
    ' switch and switching-car track, track 11 (stil 5323, circuit B 5) is the TELLAVEL symbol track.
    ' The panel system 6 is empty, as in the sample layout.
    Private Shared Function Anlage() As XElement
        Return <sutrackp>
                   <Version EEP="10.0"/>
                   <Gleissystem GleissystemID="1">
                       <Gleis GleisID="1" Key_Id="1" stil="1">
                           <Dreibein><Vektor x="1000.5" y="2000" z="0">Pos</Vektor><Vektor x="1" y="0" z="0">Dir</Vektor></Dreibein>
                           <Charakteristik Kruemmung="0" Torsion="0" Fuehrungsv="0" Laenge="2000"/>
                           <KontaktZiel>3</KontaktZiel>
                       </Gleis>
                   </Gleissystem>
                   <Gleissystem GleissystemID="5">
                       <Gleis GleisID="10" Key_Id="2" stil="36">
                           <Dreibein><Vektor x="100" y="100" z="-2000.5">Pos</Vektor><Vektor x="1" y="0" z="0">Dir</Vektor></Dreibein>
                           <Charakteristik Kruemmung="0" Torsion="0" Fuehrungsv="0" Laenge="1000"/>
                           <KontaktZiel>0</KontaktZiel>
                       </Gleis>
                       <Gleis GleisID="11" Key_Id="3" stil="5323">
                           <Dreibein><Vektor x="300.25" y="400" z="-6000.5">Pos</Vektor><Vektor x="1" y="0" z="0">Dir</Vektor></Dreibein>
                           <Charakteristik Kruemmung="0" Torsion="0" Fuehrungsv="0" Laenge="600"/>
                       </Gleis>
                       <Gleisverbindung Gleis1="10" Gleis2="11"/>
                   </Gleissystem>
                   <Gleissystem GleissystemID="6"></Gleissystem>
                   <Fuhrpark FuhrparkID="1">
                       <Zugverband ZugID="1" name="#Zug1"><Gleisort gleissystemID="1" gleisID="1"/></Zugverband>
                   </Fuhrpark>
                   <Gleisbildstellpultsammlung/>
               </sutrackp>
    End Function

    ' Step 3's tables for the layout: a switch contact (W) and a TELLAVEL symbol contact (B) on track 1,
    ' both aimed at track M 5, a TELLAVEL symbol on track B 5 and a second one whose track B 6 is not laid.
    Private Shared Sub Vorbereiten(Optional zuege As Boolean = True, Optional ziel As Boolean = True, Optional punkt As Boolean = False, Optional pult As Boolean = False)
        Ordner = Path.Combine(Path.GetTempPath(), "schritt4" & If(punkt, ".", "-") & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Ordner, "TempFile"))
        Dim a = Anlage()
        If Not zuege Then a.Element("Fuhrpark").Remove()
        If pult Then a.Element("Gleisbildstellpultsammlung").Add(<Gleisbildstellpult kollektorID="7" left="0" top="0" right="10" bottom="10"/>)
        If Not ziel Then a.Descendants("KontaktZiel").Last().Remove()
        a.Save(Path.Combine(Ordner, "Anlage.anl3"))
        C1.Pfad_PlanEx = Ordner & "/"
        C1.EEPAnl_PfadUndName = Path.Combine(Ordner, "Anlage.anl3")
        C1.EEPAnl_LOX = 0 : C1.EEPAnl_LOY = 0 : C1.EEPAnl_RUX = 100 : C1.EEPAnl_RUY = 50
        C1.TELLAVEL_AnzZeilen = 1 : C1.TELLAVEL_Hoehe = 50 : C1.WeiGruSt_SKM_Dim = 0
        C1.RC = 0 : C1.KzFehler = False : C1.KzAbbruch = False
        Form7.AdrSchaltAuto_X = 0 : Form7.AdrSchaltAuto_Y = 0 : Form7.SteuStreck_WSGleisNr(0, 0) = 5
        For Each f In GetType(C1).GetFields()
            If f.Name.StartsWith("Tak_") AndAlso f.FieldType.IsArray Then f.SetValue(Nothing, Array.CreateInstance(f.FieldType.GetElementType, 11))
        Next
        ' The tables' bound as the arrays now have it: a later step 3 grows them from there.
        C1.Tak_Dimension = 10
        Zeile(0, "W"c, "A"c, 5, 0, 0)
        Zeile(1, "B"c, "3"c, 1, 1, 3)
        C1.Tak_Index = 2
        C1.TELLAVEL_Index = 0
        C1.P97_Naechster_TELLAVEL_Index()
        C1.TELLAVEL_GleisNr(1) = 5 : C1.TELLAVEL_PosInGleis(1) = 1.5! : C1.TELLAVEL_Name(1) = "Sig1"
        C1.TELLAVEL_Typ(1) = "Sig" : C1.TELLAVEL_SigNr(1) = 1
        C1.P97_Naechster_TELLAVEL_Index()
        C1.TELLAVEL_GleisNr(2) = 6 : C1.TELLAVEL_SigNr(2) = 2
    End Sub

    Private Shared Sub Zeile(i As Integer, typ As Char, funktion As Char, zielNr As Short, bedNr As Short, bedValue As Byte)
        C1.Tak_Typ(i) = typ : C1.Tak_Funktion(i) = funktion : C1.Tak_ZielTyp(i) = "M"c : C1.Tak_ZielNr(i) = zielNr
        C1.Tak_ZielAdresse(i) = 5 : C1.Tak_KontaktAdresseTyp(i) = "G"c : C1.Tak_KontaktAdresse(i) = 1
        C1.Tak_AdrInGleis(i) = 0.5! : C1.Tak_AnfangOderEnde(i) = "A"c : C1.Tak_Filter(i) = "" : C1.Tak_Route(i) = ""
        C1.Tak_BedSchaltNr(i) = bedNr : C1.Tak_BedValue(i) = bedValue
    End Sub

    ' Shows the form as Form0 does and clicks the buttons once it is on screen; messages (Form9) are
    ' closed at once and their codes kept in Umgebung.Meldungen. Two timers, as a timer does not tick
    ' inside its own handler.
    Private Shared Sub Zeigen(f As Form, ParamArray knoepfe() As String)
        Meldungen.Clear()
        Dim klicker As New Timer With {.Interval = 50}, schliesser As New Timer With {.Interval = 50}
        AddHandler klicker.Tick, Sub()
                                     If Not f.Visible Then Return
                                     klicker.Stop()
                                     For Each k In knoepfe
                                         CType(f.Controls(k), Button).PerformClick()
                                     Next
                                     ' A form the buttons did not close is closed as with [X].
                                     If f.Visible Then f.Close()
                                 End Sub
        AddHandler schliesser.Tick, Sub()
                                        For Each m In Application.OpenForms.OfType(Of Form9)().ToList()
                                            Meldungen.Add(C1.Fehl_Code) : m.Close()
                                        Next
                                    End Sub
        klicker.Start() : schliesser.Start()
        f.ShowDialog()
        schliesser.Stop()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Ordner, True)
    End Sub

    <Fact>
    Public Sub Schritt4_Abbrechen_gibt_RC9()
        Vorbereiten()
        ' Button1 does nothing until Button3 has armed it; Button2 cancels.
        Zeigen(Form0.FormSchritt4, "Button1", "Button2")
        Assert.Equal(9, CInt(C1.RC))
        Assert.False(File.Exists(Path.Combine(Ordner, "TempFile", "PlxTemp1.Xml")))
        Assert.False(File.Exists(Path.Combine(Ordner, "Anlage_TELLAVEL.anl3")))
        ' Closing with [X] is an abort as well.
        C1.RC = 0
        Zeigen(Form0.FormSchritt4)
        Assert.Equal(9, CInt(C1.RC))
        Assert.True(C1.KzAbbruch)
    End Sub

    <Fact>
    Public Sub Schritt4_SchreibtAnlageMitTELLAVEL()
        Vorbereiten()
        Dim aus As String = Path.Combine(Ordner, "Anlage_TELLAVEL.anl3")
        Zeigen(Form0.FormSchritt4, "Button3", "Button1")
        Assert.Empty(Meldungen)
        Assert.Equal(0, CInt(C1.RC))
        Assert.False(C1.KzAbbruch Or C1.KzFehler)
        Dim x = XDocument.Load(aus).Root
        Dim gleis = Function(id As String) x.Descendants("Gleis").First(Function(g) g.@GleisID = id)
        ' Contacts on track 1: the switch contact aims at the target the switch track got, the symbol
        ' contact at the TELLAVEL symbol's target with its key in SignalData.
        Dim k = gleis("1").Elements("Kontakt").ToList()
        Assert.Equal(2, k.Count)
        Assert.Equal(gleis("10").Element("KontaktZiel").Value, k(0).@KontaktZiel)
        Assert.Equal({"50", "1", "0", "2"}, {k(0).@Position, k(0).@fireOnPara, k(0).@fireOnAnti, k(0).@zuStellung})
        Dim mel = gleis("11").Element("Meldung")
        Assert.Equal({"150", "Sig1"}, {mel.@Position, mel.@name})
        Assert.Equal(mel.Element("KontaktZiel").Value, k(1).@KontaktZiel)
        Assert.Equal(CStr(CInt(mel.@Key_Id) + 131072), k(1).@SignalData)
        ' The TELLAVEL tracks are now in system 6, moved to the world centre, under a new collector.
        Dim sys6 = x.Elements("Gleissystem").First(Function(g) g.@GleissystemID = "6")
        Assert.Equal({"10", "11"}, sys6.Elements("Gleis").Select(Function(g) g.@GleisID).ToArray())
        Assert.Equal("10", sys6.Element("Gleisverbindung").@Gleis1)
        Dim pos = gleis("11").Descendants("Vektor").First()
        Assert.Equal({"5000", "2500"}, {pos.@x, pos.@y})
        Assert.Equal(396.41, Double.Parse(pos.@z, Globalization.CultureInfo.InvariantCulture), 2)
        Dim koll = x.Element("Kollektor")
        Assert.Equal({"11", "0"}, {koll.Element("Gleis").@gleisID, koll.Descendants("Vektor").First().@z})
        Assert.Equal(koll.@id, x.Element("Gleisbildstellpultsammlung").Element("Gleisbildstellpult").@kollektorID)
        ' The switching car stands on the switch track.
        Dim auto = x.Element("Fuhrpark").Elements("Zugverband").Last()
        Assert.Equal({"#SchaltAuto", "2", "10"}, {auto.@name, auto.@ZugID, auto.Element("Gleisort").@gleisID})
        ' The end dialog names the new layout.
        Dim ende As Form10 = Form0.FormEnde
        Zeigen(ende, "Button1")
        Assert.Contains(aus, ende.Controls("Label1").Text)
    End Sub

    <Fact>
    Public Sub Schritt4_OhneZuege_SchreibtAnlageOhneSchaltauto()
        Vorbereiten(zuege:=False)
        Zeigen(Form0.FormSchritt4, "Button3", "Button1")
        Assert.Equal(0, CInt(C1.RC))
        Dim x = XDocument.Load(Path.Combine(Ordner, "Anlage_TELLAVEL.anl3")).Root
        Assert.Empty(x.Descendants("Zugverband"))
        Assert.Equal(2, x.Elements("Gleissystem").Last().Elements("Gleis").Count())
    End Sub

    <Fact>
    Public Sub Schritt4_Ordner_mit_Punkt_und_vorhandenem_Stellpult()
        ' The layout lies in a folder with a dot in its name and already has a control panel.
        Vorbereiten(punkt:=True, pult:=True)
        Dim aus As String = Path.Combine(Ordner, "Anlage_TELLAVEL.anl3")
        Zeigen(Form0.FormSchritt4, "Button3", "Button1")
        Assert.Empty(Meldungen)
        Assert.Equal(0, CInt(C1.RC))
        ' The existing panel stays in the collection beside the new one.
        Dim pulte = XDocument.Load(aus).Root.Element("Gleisbildstellpultsammlung").Elements("Gleisbildstellpult")
        Assert.Equal(2, pulte.Count())
        Assert.Contains("7", pulte.Select(Function(p) p.@kollektorID))
        Dim ende As Form10 = Form0.FormEnde
        Zeigen(ende, "Button1")
        Assert.Contains(aus, ende.Controls("Label1").Text)
    End Sub

    <Fact>
    Public Sub Schritt4_Zielgleis_ohne_KontaktZiel_meldet_P1901()
        ' The switch track has no KontaktZiel element, so the switch contact's target is carried nowhere.
        Vorbereiten(ziel:=False)
        Zeigen(Form0.FormSchritt4, "Button3", "Button1")
        Assert.Equal({"A-G08-P1901"}, Meldungen)
        Assert.Equal(9, CInt(C1.RC))
        Assert.Equal("4", C1.Fehl_Inserts(0))
    End Sub

End Class
