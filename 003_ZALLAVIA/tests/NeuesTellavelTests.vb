Imports System.IO
Imports ZALLAVIA

''' <summary>
''' "Neues TELLAVEL erstellen" from Form0's menu: Form1 (name and PlanEx layout), step 2 (Form4),
''' which brings the sample PlanEx layout Anlagen_310\Beispiel.prx into the EEP track table, and the
''' steps after it as Form0 calls them.
''' </summary>
Public Class NeuesTellavelTests

    Private Const Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Private Shared ReadOnly Weg As New List(Of Action)

    ''' <summary>Runs Schritte on the dialog each time it comes up (Load comes on every ShowDialog, they run once its loop runs).</summary>
    Private Shared Sub Bedienen(ByVal Dialog As Form, ByVal Schritte As Action(Of Form))
        Dim Zeigen As EventHandler = Sub() Dialog.BeginInvoke(Schritte, Dialog)
        AddHandler Dialog.Load, Zeigen
        Weg.Add(Sub() RemoveHandler Dialog.Load, Zeigen)
    End Sub

    Private Shared Sub Klick(ByVal f As Form, ByVal Knopf As String)
        CType(f.Controls(Knopf), Button).PerformClick()
    End Sub

    ''' <summary>Starts the program, clicks "Neues TELLAVEL erstellen" and counts the steps shown.</summary>
    Private Shared Function NeuesTellavel(ByRef Schritt2 As Integer, ByRef Editor As Integer) As Form0
        Dim S2 As Integer = 0, Ed As Integer = 0
        Dim Haupt As Form0 = Umgebung.Starten()
        Dim Zaehlen2 As EventHandler = Sub() S2 += 1
        Dim ZaehlenEd As EventHandler = Sub() Ed += 1
        AddHandler Form0.FormSchritt2.Load, Zaehlen2
        AddHandler Form0.FormEdit.Load, ZaehlenEd
        Try
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "ToolStripMenuItem3"))
        Finally
            RemoveHandler Form0.FormSchritt2.Load, Zaehlen2
            RemoveHandler Form0.FormEdit.Load, ZaehlenEd
            For Each Aufraeumen As Action In Weg
                Aufraeumen()
            Next
            Weg.Clear()
        End Try
        Schritt2 = S2 : Editor = Ed
        Return Haupt
    End Function

    <Fact>
    Public Sub Abbrechen_im_ersten_Schritt_bleibt_im_Hauptfenster()
        Dim Schritt2, Editor As Integer
        Bedienen(Form0.FormNeuTELLAVEL, Sub(f) Klick(f, "Button2"))
        C1.KzAbbruch = False
        Using Haupt As Form0 = NeuesTellavel(Schritt2, Editor)
            Assert.True(C1.KzAbbruch)
            Assert.Equal(0, Schritt2)
            Assert.True(Haupt.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Weiter_fuehrt_zu_Schritt2_dessen_Abbruch_zeigt_das_Hauptfenster_wieder()
        Dim Schritt2, Editor As Integer
        ' Step 2 is closed with its close box.
        Bedienen(Form0.FormNeuTELLAVEL, Sub(f)
                                            f.Controls("TextBox1").Text = " Bahnhof "
                                            Klick(f, "Button1")
                                        End Sub)
        C1.KzAbbruch = True
        Using Haupt As Form0 = NeuesTellavel(Schritt2, Editor)
            Assert.Equal("Bahnhof", C1.TELLAVEL_Anlage)
            Assert.Equal(C1.Pfad_PlanEx & "Anlagen_310\Beispiel.prx", C1.PRX_PfadUndAnl)
            Assert.False(C1.KzAbbruch)
            Assert.Equal({1, 0}, {Schritt2, Editor})
            Assert.True(Haupt.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Schritt2_bringt_die_Gleise_der_PlanEx_Anlage_in_die_Gleistabelle()
        Dim Schritt2, Editor As Integer
        Bedienen(Form0.FormNeuTELLAVEL, Sub(f)
                                            f.Controls("TextBox1").Text = "Bahnhof"
                                            Klick(f, "Button1")
                                        End Sub)
        Bedienen(Form0.FormSchritt2, Sub(f) Klick(f, "Button1"))
        C1.EEP_Ind = 0
        Using Haupt As Form0 = NeuesTellavel(Schritt2, Editor)
            Assert.Empty(Umgebung.Meldungen)
            Assert.Equal(1, Editor)
            Assert.Equal({10, 6, -10, 3, 7}, {C1.EEP_Dim, C1.EEP_Ind, C1.EEPAnl_LOX, C1.EEP_GleisId(3), CInt(C1.EEP_SignalKeyId(5))})
            Assert.Equal({"W"c, "B"c}, {C1.EEP_GleisTyp(2), C1.EEP_GleisTyp(4)})
            Assert.Equal({"12", "Hauptsignal_Ks"}, {C1.EEP_WeichenTyp(2), C1.EEP_SignalName(3)})
            Assert.Equal(10.471976F, C1.EEP_Laenge(4))
            Assert.Equal("Bahnhof", C1.TELLAVEL_Anlage)
            Assert.True(Haupt.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Neuer_Plan_wird_gezeichnet_und_nach_Schritt3_gespeichert()
        Dim Schritt2, Editor As Integer
        Bedienen(Form0.FormNeuTELLAVEL, Sub(f)
                                            f.Controls("TextBox1").Text = "Bahnhof"
                                            Klick(f, "Button1")
                                        End Sub)
        Bedienen(Form0.FormSchritt2, Sub(f) Klick(f, "Button1"))
        ' The start signal on track 1 leads over the switch (track 2) to the target signals on track
        ' 3 and, through the curve (track 4), on track 5: symbol, orientation, cell and track index.
        Bedienen(Form0.FormEdit, Sub(f)
                                     For Each Feld As Integer() In {New Integer() {120, 1, 1, 1}, New Integer() {40, 2, 1, 2}, New Integer() {120, 3, 1, 3}, New Integer() {10, 3, 0, 4}, New Integer() {120, 4, 0, 5}}
                                         GetType(Control).GetMethod("OnMouseClick", Privat).Invoke(f.Controls("PictureBox1"), {New MouseEventArgs(MouseButtons.Left, 1, Feld(1) * 35 + 5, Feld(2) * 35 + 5, 0)})
                                         CType(f.Controls("ListBox1"), ListBox).SelectedIndex = CType(f.Controls("ListBox1"), ListBox).FindString(Feld(0).ToString("000"))
                                         Klick(f, "Button1")
                                         CType(f.Controls("ListBox2"), ListBox).ClearSelected()
                                         CType(f.Controls("ListBox2"), ListBox).SelectedIndex = CType(f.Controls("ListBox2"), ListBox).FindString(Feld(3).ToString("00000"))
                                         Klick(f, "Button3")
                                     Next
                                     Klick(f, "Button5")
                                 End Sub)
        Bedienen(Form0.FormSchritt3, Sub(f)
                                         Klick(f, "Button1")
                                         Klick(f, "Button3")
                                     End Sub)
        Bedienen(Form0.FormSchritt4, Sub(f) Klick(f, "Button2"))
        ' A new program's grid bounds: the editor shows the plan from cell (0, 0).
        C1.Glx_Low = 100 : C1.Glx_High = 0 : C1.Gly_Low = 100 : C1.Gly_High = 0
        Using Haupt As Form0 = NeuesTellavel(Schritt2, Editor)
            Assert.Empty(Umgebung.Meldungen)
            Assert.True(C1.KzZuweisungen)
            ' Step 3's contacts are in the plan's .prx: it is saved again after step 3.
            Assert.Contains(File.ReadAllLines(Umgebung.Datei("Anlagen_ZALLAVIA", "Bahnhof.prx")), Function(z) z.StartsWith("Kontakt="))
            Assert.Equal(9, CInt(C1.RC))
            Assert.True(Haupt.Visible)
        End Using
    End Sub

End Class
