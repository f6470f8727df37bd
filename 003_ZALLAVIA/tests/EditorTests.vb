Imports System.IO
Imports ZALLAVIA

''' <summary>
''' The plan editor FormEdit (Form3) as Form0 shows it, on the empty grid of Form0's reset with the
''' view from cell (10, 20) and a track table of three tracks, the last with signal 42: marking a
''' cell, placing, turning and deleting a symbol, assigning tracks, and what it hands back.
''' </summary>
Public Class EditorTests

    Private Const Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>The program's start, Form0's reset of the grid, symbol 4 in orientations 0 and 2, three tracks.</summary>
    Private Shared Function Vorbereiten() As Form0
        Dim Haupt As Form0 = Umgebung.Starten()
        GetType(Form0).GetMethod("P11_TELLAVELPlanTabelleGrundstellen", Privat).Invoke(Haupt, Nothing)
        C1.Glx_Low = 10 : C1.Glx_High = 10 : C1.Gly_Low = 20 : C1.Gly_High = 20 : C1.ZoomStufe = 2
        C1.TELLAVELSym_Nr(4, 0) = "040" : C1.TELLAVELSym_Nr(4, 2) = "042"
        C1.EEP_Ind = 3
        ReDim C1.EEP_GleisId(3), C1.EEP_GleisTyp(3), C1.EEP_SignalKeyId(3), C1.EEP_Plx_Symbol(3), C1.EEP_Plx_Ausrichtung(3)
        C1.EEP_GleisId(0) = 101 : C1.EEP_GleisId(1) = 102 : C1.EEP_GleisId(2) = 103
        C1.EEP_SignalKeyId(2) = 42 : C1.EEP_Plx_Symbol(2) = 12 : C1.EEP_Plx_Ausrichtung(2) = 1
        Return Haupt
    End Function

    ''' <summary>
    ''' Runs Aktion and, once the dialog f is on screen, Schritte. Shown comes only the first time a form
    ''' is shown, Load each time: Schritte are posted from Load and run when the dialog's loop starts.
    ''' </summary>
    Private Shared Sub Bedienen(ByVal f As Form, ByVal Schritte As Action(Of Form), ByVal Aktion As Action)
        Dim Zeigen As EventHandler = Sub() f.BeginInvoke(Schritte, f)
        AddHandler f.Load, Zeigen
        Try
            Aktion()
        Finally
            RemoveHandler f.Load, Zeigen
        End Try
    End Sub

    ''' <summary>Shows Form0.FormEdit modally and runs Schritte on it; they close it.</summary>
    Private Shared Sub Bearbeiten(ByVal Schritte As Action(Of Form))
        Bedienen(Form0.FormEdit, Schritte, Sub() Form0.FormEdit.ShowDialog())
    End Sub

    ''' <summary>A click on the control (button, picture) of that name.</summary>
    Private Shared Sub Klick(ByVal f As Form, ByVal Name As String)
        GetType(Control).GetMethod("OnClick", Privat).Invoke(f.Controls(Name), {EventArgs.Empty})
    End Sub

    ''' <summary>A click into cell (x, y) of the plan; at ZoomStufe 2 a cell is 35 pixels.</summary>
    Private Shared Sub Feld(ByVal f As Form, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseClick", Privat).Invoke(f.Controls("PictureBox1"), {New MouseEventArgs(MouseButtons.Left, 1, (x - 10) * 35 + 5, (y - 20) * 35 + 5, 0)})
    End Sub

    ''' <summary>Marks cell (x, y) and places the symbol Nr of the symbol table there.</summary>
    Private Shared Sub Setzen(ByVal f As Form, ByVal x As Integer, ByVal y As Integer, ByVal Nr As String)
        Dim Liste As ListBox = f.Controls("ListBox1")
        Feld(f, x, y)
        Liste.SelectedIndex = Liste.FindString(Nr)
        Klick(f, "Button1")
    End Sub

    ''' <summary>Assigns the tracks with these indexes to the marked cell.</summary>
    Private Shared Sub Zuweisen(ByVal f As Form, ByVal ParamArray Gleise() As Integer)
        Dim Liste As ListBox = f.Controls("ListBox2")
        Liste.ClearSelected()
        For Each g As Integer In Gleise
            Liste.SetSelected(g, True)
        Next
        Klick(f, "Button3")
    End Sub

    ''' <summary>Clicks O K and answers the question it may ask (Form9) with the button Antwort; returns its code.</summary>
    Private Shared Function OK(ByVal f As Form, ByVal Antwort As String) As String
        Dim Code As String = Nothing
        Dim Uhr As New Timer With {.Interval = 50}
        AddHandler Uhr.Tick, Sub()
                                 For Each m As Form9 In Application.OpenForms.OfType(Of Form9)().Where(Function(m9) m9.Visible).ToArray()
                                     Code = C1.Fehl_Code
                                     m.Controls.OfType(Of Button)().First(Function(b) b.Text = Antwort).PerformClick()
                                 Next
                             End Sub
        Uhr.Start()
        Klick(f, "Button5")
        Uhr.Dispose()
        Return Code
    End Function

    <Fact>
    Public Sub Setzen_legt_das_Symbol_rot_ins_markierte_Feld_Abbrechen_gibt_RC9()
        Vorbereiten().Dispose()
        C1.KzAenderungen = False
        Bearbeiten(Sub(f)
                       Setzen(f, 12, 21, "040")
                       Klick(f, "Button6")
                   End Sub)
        Assert.Equal({4, 0, 4, 0, 1, 1}, {CInt(C1.Edit_Symbol(12, 21)), CInt(C1.Edit_Ausrichtung(12, 21)), CInt(C1.Edit_PrxSymbol(12, 21)),
                     CInt(C1.Edit_PrxAusricht(12, 21)), CInt(C1.Edit_Markiert(12, 21)), CInt(C1.Edit_FehlerNr(12, 21))})
        Assert.Equal(9, CInt(C1.RC))
        Assert.True(C1.KzGefuellt)
        Assert.False(C1.KzZuweisungen)
        Assert.True(C1.KzAenderungen)
    End Sub

    <Fact>
    Public Sub Drehen_nimmt_die_naechste_Ausrichtung_der_Symboltabelle_Schliessen_gibt_RC9()
        Dim Ausrichtungen As New List(Of Integer)
        Vorbereiten().Dispose()
        Bearbeiten(Sub(f)
                       Setzen(f, 12, 21, "040")
                       Klick(f, "Button2")
                       Ausrichtungen.Add(C1.Edit_Ausrichtung(12, 21))
                       Ausrichtungen.Add(C1.Edit_PrxAusricht(12, 21))
                       Klick(f, "Button2")
                       Ausrichtungen.Add(C1.Edit_Ausrichtung(12, 21))
                       C1.RC = 0
                       f.Close()
                   End Sub)
        Assert.Equal({2, 2, 0}, Ausrichtungen)
        Assert.Equal(9, CInt(C1.RC))
    End Sub

    <Fact>
    Public Sub Loeschen_stellt_das_Feld_wie_Form0_zurueck()
        Vorbereiten().Dispose()
        Bearbeiten(Sub(f)
                       Setzen(f, 12, 21, "040")
                       Zuweisen(f, 2)
                       Klick(f, "PictureBox8")
                       OK(f, Nothing)
                   End Sub)
        Assert.Equal({255, 255, 0, 255, 0}, {CInt(C1.Edit_Symbol(12, 21)), CInt(C1.Edit_PrxSymbol(12, 21)), CInt(C1.Edit_AnzGleise(12, 21)),
                     C1.Edit_GleisNr(12, 21, 0), CInt(C1.Edit_SigNr(12, 21))})
        Assert.Equal(0, CInt(C1.RC))
        Assert.False(C1.KzGefuellt)
    End Sub

    <Fact>
    Public Sub Zuweisen_traegt_den_Index_der_Gleistabelle_und_das_Signal_ein()
        Dim Frage As String = "-"
        Vorbereiten().Dispose()
        Bearbeiten(Sub(f)
                       Setzen(f, 12, 21, "040")
                       Zuweisen(f, 0, 2)
                       Klick(f, "Button4")
                       Frage = OK(f, Nothing)
                   End Sub)
        Assert.Null(Frage)
        Assert.Equal({2, 0, 2, 255, 42, 12, 1, 0}, {CInt(C1.Edit_AnzGleise(12, 21)), C1.Edit_GleisNr(12, 21, 0), C1.Edit_GleisNr(12, 21, 1), C1.Edit_GleisNr(12, 21, 2),
                     CInt(C1.Edit_SigNr(12, 21)), CInt(C1.Edit_EEPSymbol(12, 21, 1)), CInt(C1.Edit_EEPAusricht(12, 21, 1)), CInt(C1.Edit_FehlerNr(12, 21))})
        Assert.Equal({"S"c, "W"c}, {C1.Edit_Objekt(12, 21), C1.Edit_SigRicht(12, 21)})
        Assert.Equal(0, CInt(C1.RC))
        Assert.True(C1.KzGefuellt)
        Assert.True(C1.KzZuweisungen)
    End Sub

    <Fact>
    Public Sub OK_mit_roten_Feldern_fragt_Nein_bricht_ab_Ja_uebernimmt()
        Dim Codes As New List(Of String)
        Vorbereiten().Dispose()
        Bearbeiten(Sub(f)
                       Setzen(f, 12, 21, "040")
                       Codes.Add(OK(f, "Nein"))
                   End Sub)
        Assert.Equal(9, CInt(C1.RC))
        Bearbeiten(Sub(f) Codes.Add(OK(f, "Ja")))
        Assert.Equal({"F-G03-P0501", "F-G03-P0501"}, Codes)
        Assert.Equal(0, CInt(C1.RC))
        Assert.True(C1.KzGefuellt)
        Assert.False(C1.KzZuweisungen)
    End Sub

    <Fact>
    Public Sub Geladener_Plan_wird_geaendert_zugewiesen_und_geht_zu_Schritt3()
        Dim Plan As String = Umgebung.Datei("Anlagen_ZALLAVIA", "Editor")
        Dim Vorher As Integer
        Dim Schritt3 As Integer = 0
        Directory.CreateDirectory(Path.GetDirectoryName(Plan))
        File.WriteAllLines(Plan & ".tellavel", {"Name=Editor", "GlxLow=010", "GlxHigh=010", "GlyLow=020", "GlyHigh=020",
            "TELLAVELSymbol=X=010,Y=020,Sym=04,Ausr=0,Mark=0,SigNr=00000,FehlNr=000,AnzGleise=000,EEPObjekt= ,PrxSymbol=04,PrxAusricht=0,EEPSymbol=00,00,00,00,EEPAusricht=0,0,0,0,SigRicht=O"})
        File.WriteAllLines(Plan & ".prx", {"GleisDim=3", "NextGleisInd=3", "LfdGlNr=00000", "GleisID=00101", "LfdGlNr=00001", "GleisID=00102",
            "LfdGlNr=00002", "GleisID=00103", "SignalKeyId=00042"})
        Dim Haupt As Form0 = Vorbereiten()
        Try
            ' In the editor: assign track 0 to the loaded cell, place symbol 4 beside it with track 2, O K.
            ' Step 3 is left with Abbrechen.
            Bedienen(Form0.FormEdit, Sub(f)
                                         Vorher = C1.Edit_GleisNr(10, 20, 0)
                                         Feld(f, 10, 20)
                                         Zuweisen(f, 0)
                                         Setzen(f, 11, 20, "040")
                                         Zuweisen(f, 2)
                                         Klick(f, "Button5")
                                     End Sub,
                     Sub() Bedienen(Form0.FormSchritt3, Sub(f)
                                                            Schritt3 += 1
                                                            Klick(f, "Button2")
                                                        End Sub,
                                    Sub() Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem4"), "Editor.tellavel")))
        Finally
            Haupt.Dispose()
        End Try
        ' The cell loaded without a track holds 255, the "no track" value of step 3.
        Assert.Equal(255, Vorher)
        Assert.Equal(1, Schritt3)
        Dim Zeilen() As String = File.ReadAllLines(Plan & ".tellavel")
        Assert.Contains(Zeilen, Function(z) z.StartsWith("TELLAVELSymbol=X=011,Y=020,Sym=04,Ausr=0"))
        Assert.Contains(Zeilen, Function(z) z.StartsWith("EEPGleise=X=010,Y=020,LfdNr=001,EEPGleis=00000"))
        Assert.Contains(Zeilen, Function(z) z.StartsWith("EEPGleise=X=011,Y=020,LfdNr=001,EEPGleis=00002"))
    End Sub

End Class
