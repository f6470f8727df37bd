Imports System.IO
Imports System.Reflection
Imports ZALLAVIA

''' <summary>
''' Step 3 (Form7, FormSchritt3) on a sample plan: row 1 holds the start signal (symbol 12) at x 1,
''' a track (0), a switch (4), a track and a target signal at x 5; the switch branches up through a
''' curve (1) at (4,0) to a second target signal at (5,0). The Edit_* grid and the EEP_* track table
''' are filled as the editor and the layout loader leave them.
''' </summary>
Public Class Schritt3Tests

    Private Shared ReadOnly Meldungen As New List(Of String)
    Private Shared Knoepfe As Queue(Of String)
    Private Shared Fenster As Form
    Private Shared Bild As Image

    Private Shared Sub Plan(ByVal OhneGleis As Boolean, Optional ByVal OhneSignal As Boolean = False)
        Dim Zellen(,) As Integer = If(OhneSignal, {{4, 1, 0}, {5, 1, 4}, {6, 1, 0}, {6, 0, 1}}, {{1, 1, 12}, {2, 1, 0}, {3, 1, 4}, {4, 1, 0}, {5, 1, 12}, {4, 0, 1}, {5, 0, 12}})
        Dim i, x, y As Integer
        For x = 0 To 100
            For y = 0 To 100
                C1.Edit_Symbol(x, y) = 255 : C1.Edit_PrxSymbol(x, y) = 255 : C1.Edit_GleisNr(x, y, 0) = 255
            Next
        Next
        ' As the layout loader does: ReDim EEP_*(EEP_Dim) for a table of EEP_Dim tracks.
        C1.EEP_Dim = Zellen.GetLength(0) : C1.EEP_Ind = C1.EEP_Dim
        For Each f As FieldInfo In GetType(C1).GetFields(BindingFlags.Public Or BindingFlags.Static)
            If f.Name.StartsWith("EEP_") AndAlso f.FieldType.IsArray Then f.SetValue(Nothing, Array.CreateInstance(f.FieldType.GetElementType, C1.EEP_Dim + 1))
        Next
        For i = 0 To Zellen.GetLength(0) - 1
            x = Zellen(i, 0) : y = Zellen(i, 1)
            C1.Edit_Symbol(x, y) = Zellen(i, 2) : C1.Edit_PrxSymbol(x, y) = Zellen(i, 2)
            C1.Edit_Ausrichtung(x, y) = 0 : C1.Edit_PrxAusricht(x, y) = 0
            C1.Edit_GleisNr(x, y, 0) = i : C1.Edit_AnzGleise(x, y) = 1 : C1.Edit_SigRicht(x, y) = "O"c
            C1.EEP_GleisId(i) = 101 + i : C1.EEP_Laenge(i) = 10 : C1.EEP_LageAnfang(i) = "Oben" : C1.EEP_SignalRicht(i) = "O"
            If Zellen(i, 2) = 4 Then C1.EEP_WeichenTyp(i) = "12"
            If Zellen(i, 2) = 12 Then C1.EEP_SignalKeyId(i) = 11 + i : C1.EEP_SignalName(i) = "Hauptsignal_Ks"
        Next
        If OhneGleis Then C1.Edit_GleisNr(3, 1, 0) = 255
        C1.Glx_Low = 1 : C1.Glx_High = 5 : C1.Gly_Low = 0 : C1.Gly_High = 1
        C1.EEPAnl_Name = "Beispiel" : C1.TELLAVEL_Anlage = "Beispiel"
    End Sub

    ''' <summary>
    ''' Runs Aktion; meanwhile answers each message with its first button, closes the route view and
    ''' clicks the buttons of Form7 one after the other. Mono's timer does not fire again while its
    ''' own Tick runs, so the dialogs that open during a click are answered by a second timer.
    ''' </summary>
    Private Shared Sub Bedienen(ByVal Aktion As Action, ByVal ParamArray Folge() As String)
        Dim Uhr As New Timer With {.Interval = 50}
        Dim Knopfuhr As New Timer With {.Interval = 100}
        Meldungen.Clear()
        Knoepfe = New Queue(Of String)(Folge)
        AddHandler Uhr.Tick, AddressOf Antworten
        AddHandler Knopfuhr.Tick, AddressOf Klicken
        Uhr.Start()
        Knopfuhr.Start()
        Try
            Aktion()
        Finally
            Uhr.Dispose()
            Knopfuhr.Dispose()
            ' A failed run must not leave the step open for the tests after it.
            If Fenster IsNot Nothing AndAlso Fenster.Visible Then Fenster.Hide()
        End Try
    End Sub

    Private Shared Sub Antworten(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If TypeOf f Is Form9 AndAlso f.Visible Then
                Meldungen.Add(C1.Fehl_Code & " " & C1.Fehl_Inserts(0) & "/" & C1.Fehl_Inserts(1))
                CType(f.Controls("Button1"), Button).PerformClick()
            ElseIf TypeOf f Is Form13 AndAlso f.Visible Then
                Bild = CType(f.Controls.Find("PictureBox1", True)(0), PictureBox).Image
                f.Close()
            End If
        Next
    End Sub

    Private Shared Sub Klicken(ByVal sender As Object, ByVal e As EventArgs)
        If Fenster IsNot Nothing AndAlso Fenster.Visible AndAlso Knoepfe.Count <> 0 Then
            CType(Fenster.Controls(Knoepfe.Dequeue()), Button).PerformClick()
        End If
    End Sub

    Private Shared Function Lesen(ByVal Datei As String) As BinaryReader
        Return New BinaryReader(File.OpenRead(C1.Pfad_EEP & "Blocks\Track_objects_control\TELLAVEL\" & Datei))
    End Function

    <Fact>
    Public Sub Schritt3_schreibt_Info_Bloecke_und_Kontakte_und_zeigt_die_Steuerstrecke()
        Dim r As BinaryReader
        Dim Anzahl As Integer
        Umgebung.Starten().Dispose()
        Plan(False)
        Fenster = Form0.FormSchritt3
        Bild = Nothing
        Bedienen(Sub() Fenster.ShowDialog(), "Button1", "Button4", "Button3")

        Assert.Empty(Meldungen)
        Assert.Equal(0, CInt(C1.RC))
        Assert.False(C1.KzFehler)
        Assert.Equal({"Start-/Ziel-Gleise", "------------------", "Nr. 000 X: 005 Y: 000", "Nr. 001 X: 001 Y: 001", "Nr. 002 X: 005 Y: 001",
                      "                     ", "Mögliche Verbindungen", "---------------------",
                      "Nr. 000 Start-Nr. 001  X:001  Y:001   Ziel-Nr. 000  X:005  Y:000",
                      "Nr. 001 Start-Nr. 001  X:001  Y:001   Ziel-Nr. 002  X:005  Y:001"},
                     File.ReadAllLines(C1.Pfad_PlanEx & "Anlagen_ZALLAVIA\Beispiel.info"))

        ' The branch passes the corner between the switch (its corner B) and the curve (its corner C): node 1.
        Assert.Equal({"---001------", "------001---", "------------"}, {C1.GlAnl_Knoten(3, 1), C1.GlAnl_Knoten(4, 0), C1.GlAnl_Knoten(2, 1)})

        ' Each block: "BLK;", width, height, 0, the track count, then one record of 37 four-byte
        ' fields per track: its signature and id at fields 23 and 24, then four links of signature,
        ' id and follow value. Every track has its own id, and each link names a track of the block
        ' by the signature that track carries. In the panel block that track links back.
        For Each Datei As String In {"Beispiel_STA.bl11", "Beispiel_TELLAVEL.bl11"}
            r = Lesen(Datei)
            Assert.Equal("BLK;", New String(r.ReadChars(4)))
            r.ReadBytes(12)
            Anzahl = r.ReadInt32()
            Assert.Equal(20 + 148L * Anzahl, r.BaseStream.Length)
            Dim Felder(Anzahl - 1)() As Integer
            For i = 0 To Anzahl - 1
                Felder(i) = Enumerable.Range(0, 37).Select(Function(k) r.ReadInt32()).ToArray()
            Next
            r.Close()
            Dim Gleis = Felder.ToDictionary(Function(f) f(24))
            Assert.Equal(Enumerable.Range(1, Anzahl), Gleis.Keys.OrderBy(Function(k) k))
            For Each f In Felder
                ' The class id (field 10) is the first part of the track's GUID (field 2).
                Assert.Equal(f(2), f(10))
                For Each k In {25, 28, 31, 34}
                    If f(k + 1) <> 0 Then
                        Assert.Equal(Gleis(f(k + 1))(23), f(k))
                        If Datei.EndsWith("_TELLAVEL.bl11") Then Assert.Contains(f(24), {26, 29, 32, 35}.Select(Function(j) Gleis(f(k + 1))(j)))
                    End If
                Next
            Next
            If Datei.EndsWith("_STA.bl11") Then Assert.Equal(C1.AnzSteuerGleise, Anzahl)
        Next

        ' The switch (track 103, switch 1) is set to 1 for the straight route and to 2 for the branch.
        Dim Weiche = Enumerable.Range(0, C1.Tak_Index).Where(Function(i) C1.Tak_ZielTyp(i) = "G"c AndAlso C1.Tak_Typ(i) = "W"c)
        Assert.Equal({"1/103/1", "1/103/2"}, Weiche.Select(Function(i) C1.Tak_ZielNr(i) & "/" & C1.Tak_ZielAdresse(i) & "/" & C1.Tak_Funktion(i)).Distinct().OrderBy(Function(s) s))
        ' Each target signal is set to halt on its own track: 101, 105 and 107 with the names of their key ids.
        Dim Signale = Enumerable.Range(0, C1.Tak_Index).Where(Function(i) C1.Tak_Typ(i) = "Y"c)
        Assert.Equal({"101 S0011", "105 S0015", "107 S0017"}, Signale.Select(Function(i) C1.Tak_KontaktAdresse(i) & " " & C1.Tak_Signal(i)).OrderBy(Function(s) s))

        ' Route view: one 35-pixel symbol per cell of the control route grid.
        Assert.NotNull(Bild)
        Assert.Equal(New Size((Form7.SteuStr_X_High + 1) * 35, (Form7.SteuStr_Y_High + 1) * 35), Bild.Size)
    End Sub

    <Fact>
    Public Sub Schritt3_zweimal_gibt_dieselben_Kontakte_und_Bloecke()
        ' The contacts, and the blocks whose track heights step 4 reads as control track numbers.
        Dim Kontakte As Func(Of String()) = Function() Enumerable.Range(0, C1.Tak_Index).Select(Function(i) C1.Tak_ZielTyp(i) & C1.Tak_Typ(i) & " " & C1.Tak_ZielNr(i) & "/" & C1.Tak_ZielAdresse(i) & "/" & C1.Tak_Funktion(i) & "/" & C1.Tak_KontaktAdresse(i) & "/" & C1.Tak_BedSchaltNr(i)).
            Concat({"Beispiel_STA.bl11", "Beispiel_TELLAVEL.bl11"}.Select(Function(d) Convert.ToBase64String(File.ReadAllBytes(C1.Pfad_EEP & "Blocks\Track_objects_control\TELLAVEL\" & d)))).ToArray()
        Umgebung.Starten().Dispose()
        Fenster = Form0.FormSchritt3
        Plan(False)
        Bedienen(Sub() Fenster.ShowDialog(), "Button1", "Button4", "Button3")
        Dim Erste = Kontakte()
        Plan(False)
        Bedienen(Sub() Fenster.ShowDialog(), "Button1", "Button4", "Button3")

        Assert.Empty(Meldungen)
        Assert.Equal(Erste, Kontakte())
    End Sub

    <Fact>
    Public Sub Schritt3_ohne_Signal_nach_Speichern_ohne_Namen()
        ' First a run on the plan with signals in the same session: its control route grid must not remain,
        ' nor its first signal at (5,0), a free cell of the second plan.
        Umgebung.Starten().Dispose()
        Fenster = Form0.FormSchritt3
        Plan(False)
        Bedienen(Sub() Fenster.ShowDialog(), "Button1", "Button4", "Button3")
        Plan(False, True)
        ' A new program's grid bounds: the save that Form0 calls before step 3 sets them, and it
        ' stops before writing when the plan has no name.
        C1.Glx_Low = 100 : C1.Glx_High = 0 : C1.Gly_Low = 100 : C1.Gly_High = 0
        C1.TELLAVEL_Anlage = Nothing
        Umgebung.Antworten(Sub() C1.P13_TELLAVELPlanTabelleSpeichern("O"))
        Assert.Equal({"E-G00-P1300"}, Umgebung.Meldungen)
        Bedienen(Sub() Fenster.ShowDialog(), "Button1", "Button3")

        Assert.Empty(Meldungen)
        Assert.Equal({"Start-/Ziel-Gleise", "------------------", "                     ", "Mögliche Verbindungen", "---------------------"},
                     File.ReadAllLines(C1.Pfad_PlanEx & "Anlagen_ZALLAVIA\.info"))
        Assert.Equal(0, CInt(C1.RC))
        Assert.False(Fenster.Visible)
    End Sub

    <Fact>
    Public Sub Schritt3_meldet_ein_Symbol_ohne_Gleis_und_endet_mit_RC9()
        Umgebung.Starten().Dispose()
        Plan(True)
        Fenster = New Form7
        Bedienen(Sub() Fenster.ShowDialog(), "Button1")

        Assert.Equal({"A-G07-P1002 3/1"}, Meldungen)
        Assert.Equal(9, CInt(C1.RC))
        Assert.False(Fenster.Visible)
    End Sub

    <Fact>
    Public Sub Wegsuche_verlaengert_die_Wege_um_neue_Spalten_ohne_die_alten_zu_loeschen()
        ' Route 0 is done, route 1 is being built and has reached column 9 of 0 to 10.
        Dim i As Byte
        C1.DiPla_DimWeg = 10
        ReDim C1.DiPla_Weg_X(100, 10), C1.DiPla_Weg_Y(100, 10), C1.DiPla_Weg_N(100, 10), C1.DiPla_Weg_M(100, 10), C1.DiPla_Weg_S(100, 10)
        ReDim C1.DiPla_Weg_V(100, 10), C1.DiPla_Weg_W(100, 10), C1.DiPla_Weg_R(100, 10)
        C1.DiPla_StartGleis(0) = 0 : C1.DiPla_StartGleis(1) = 1 : C1.DiPla_StartGleis(2) = 255
        C1.DiPla_Index = 2
        For i = 0 To 9
            C1.DiPla_Weg_X(0, i) = i + 1 : C1.DiPla_Weg_X(1, i) = i + 1 : C1.DiPla_Weg_W(1, i) = "M"c
        Next
        C1.P60_DimDiAnpassenWege()

        Assert.Equal(20, CInt(C1.DiPla_DimWeg))
        Assert.Equal(Enumerable.Range(1, 10).Select(Function(x) CByte(x)), Enumerable.Range(0, 10).Select(Function(k) C1.DiPla_Weg_X(1, k)))
        Assert.Equal(CByte(10), C1.DiPla_Weg_X(0, 9))
        Assert.Equal("M"c, C1.DiPla_Weg_W(1, 9))
        Assert.True(Enumerable.Range(11, 10).All(Function(k) C1.DiPla_Weg_X(1, k) = 255 AndAlso C1.DiPla_Weg_W(1, k) = "X"c))
    End Sub

    <Fact>
    Public Sub Schritt3_Abbrechen_endet_mit_RC1()
        Umgebung.Starten().Dispose()
        C1.RC = 0
        Fenster = New Form7
        Bedienen(Sub() Fenster.ShowDialog(), "Button2")

        Assert.Empty(Meldungen)
        Assert.Equal(1, CInt(C1.RC))
        Assert.False(Fenster.Visible)
    End Sub

End Class
