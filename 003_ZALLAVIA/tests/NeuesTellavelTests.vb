Imports ZALLAVIA

''' <summary>
''' "Neues TELLAVEL erstellen" from Form0's menu: Form1 (name and PlanEx layout) and step 2 (Form4),
''' which brings the sample PlanEx layout Anlagen_310\Beispiel.prx into the EEP track table.
''' </summary>
Public Class NeuesTellavelTests

    ''' <summary>Clicks the button Knopf of the dialog each time it comes on screen; Text goes into its name field first.</summary>
    Private Shared Function Bedienen(ByVal Dialog As Form, ByVal Knopf As String, Optional ByVal Text As String = Nothing) As EventHandler
        Dim Handler As EventHandler = Sub()
                                          If Not Dialog.Visible Then Return
                                          If Text IsNot Nothing Then Dialog.Controls("TextBox1").Text = Text
                                          CType(Dialog.Controls(Knopf), Button).PerformClick()
                                      End Sub
        AddHandler Dialog.VisibleChanged, Handler
        Return Handler
    End Function

    ''' <summary>Starts the program, clicks "Neues TELLAVEL erstellen" and counts the steps shown.</summary>
    Private Shared Sub NeuesTellavel(ByRef Haupt As Form0, ByRef Schritt2 As Integer, ByRef Editor As Integer)
        Dim S2 As Integer = 0, Ed As Integer = 0
        Dim Zaehlen2 As EventHandler = Sub() S2 += 1
        Dim ZaehlenEd As EventHandler = Sub() Ed += 1
        Haupt = Umgebung.Starten()
        Dim H As Form0 = Haupt
        AddHandler Form0.FormSchritt2.Load, Zaehlen2
        AddHandler Form0.FormEdit.Load, ZaehlenEd
        Try
            Umgebung.Antworten(Sub() Umgebung.Klicken(H, "ToolStripMenuItem3"))
        Finally
            RemoveHandler Form0.FormSchritt2.Load, Zaehlen2
            RemoveHandler Form0.FormEdit.Load, ZaehlenEd
        End Try
        Schritt2 = S2 : Editor = Ed
    End Sub

    <Fact>
    Public Sub Abbrechen_im_ersten_Schritt_bleibt_im_Hauptfenster()
        Dim Haupt As Form0 = Nothing, Schritt2, Editor As Integer
        Dim Knopf As EventHandler = Bedienen(Form0.FormNeuTELLAVEL, "Button2")
        Try
            C1.KzAbbruch = False
            NeuesTellavel(Haupt, Schritt2, Editor)
            Assert.True(C1.KzAbbruch)
            Assert.Equal(0, Schritt2)
            Assert.True(Haupt.Visible)
        Finally
            RemoveHandler Form0.FormNeuTELLAVEL.VisibleChanged, Knopf
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Weiter_fuehrt_zu_Schritt2_dessen_Abbruch_zeigt_das_Hauptfenster_wieder()
        Dim Haupt As Form0 = Nothing, Schritt2, Editor As Integer
        ' Step 2 is closed with its close box.
        Dim Knopf As EventHandler = Bedienen(Form0.FormNeuTELLAVEL, "Button1", " Bahnhof ")
        Try
            C1.KzAbbruch = True
            NeuesTellavel(Haupt, Schritt2, Editor)
            Assert.Equal("Bahnhof", C1.TELLAVEL_Anlage)
            Assert.Equal(C1.Pfad_PlanEx & "Anlagen_310\Beispiel.prx", C1.PRX_PfadUndAnl)
            Assert.False(C1.KzAbbruch)
            Assert.Equal({1, 0}, {Schritt2, Editor})
            Assert.True(Haupt.Visible)
        Finally
            RemoveHandler Form0.FormNeuTELLAVEL.VisibleChanged, Knopf
            Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Schritt2_bringt_die_Gleise_der_PlanEx_Anlage_in_die_Gleistabelle()
        Dim Haupt As Form0 = Nothing, Schritt2, Editor As Integer
        Dim Knopf1 As EventHandler = Bedienen(Form0.FormNeuTELLAVEL, "Button1", "Bahnhof")
        Dim Knopf2 As EventHandler = Bedienen(Form0.FormSchritt2, "Button1")
        Try
            C1.EEP_Ind = 0
            NeuesTellavel(Haupt, Schritt2, Editor)
            Assert.Empty(Umgebung.Meldungen)
            Assert.Equal(1, Editor)
            Assert.Equal({10, 6, -10, 3, 7}, {C1.EEP_Dim, C1.EEP_Ind, C1.EEPAnl_LOX, C1.EEP_GleisId(3), CInt(C1.EEP_SignalKeyId(5))})
            Assert.Equal({"W"c, "B"c}, {C1.EEP_GleisTyp(2), C1.EEP_GleisTyp(4)})
            Assert.Equal({"12", "Hauptsignal_Ks"}, {C1.EEP_WeichenTyp(2), C1.EEP_SignalName(3)})
            Assert.Equal(10.471976F, C1.EEP_Laenge(4))
            Assert.Equal("Bahnhof", C1.TELLAVEL_Anlage)
            Assert.True(Haupt.Visible)
        Finally
            RemoveHandler Form0.FormNeuTELLAVEL.VisibleChanged, Knopf1
            RemoveHandler Form0.FormSchritt2.VisibleChanged, Knopf2
            Haupt.Dispose()
        End Try
    End Sub

End Class
