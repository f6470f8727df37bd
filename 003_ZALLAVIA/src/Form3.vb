''' <summary>
''' FormEdit: the TELLAVEL plan editor. The user marks a cell of the Edit_* grid, places, turns or
''' deletes a symbol of the TELLAVEL symbol table there and assigns up to four tracks of the EEP_*
''' track table to it. On every way out it hands back RC (9 = abort), KzGefuellt, KzZuweisungen and
''' KzAenderungen.
''' </summary>
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    '*************************************************************
    'Deklaration von form-lokalen Variablen
    '*************************************************************
    Private KzEnde As Boolean = False
    Private AnzFehler As Short = 0          'Symbole ohne Gleis (rot)
    Private Ansicht_X As Byte = 0           'erste angezeigte Spalte
    Private Ansicht_Y As Byte = 0           'erste angezeigte Zeile
    Private Mark_X As Byte = 0              'markiertes Feld
    Private Mark_Y As Byte = 0
    Private FeldGroesse() As Short = {12, 17, 35, 51}   'Pixel je Feld in ZoomStufe 0 bis 3

    '*************************************************************
    'Proceduren des formulars
    '*************************************************************
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim c, u, x, y As Byte
        Dim i As Integer

        KzEnde = False
        Me.Text = "TELLAVEL-Plan bearbeiten: " & TELLAVEL_Anlage

        'Symbolauswahl aus der TELLAVEL-Symboltabelle (P47); Bilder gibt es für die Symbole 0 bis 15
        ListBox1.Items.Clear()
        For c = 0 To UBound(TELLAVEL_Bild, 2)
            For u = 0 To 3
                If TELLAVELSym_Nr(c, u) <> Nothing Then
                    ListBox1.Items.Add(TELLAVELSym_Nr(c, u) & "  " & TELLAVELSym_Typ(c, u) & "  " & TELLAVELSym_Name(c, u))
                End If
            Next
        Next

        'EEP-Gleise: die ersten 5 Stellen sind der Index in die EEP-Tabellen
        ListBox2.Items.Clear()
        For i = 0 To EEP_Ind - 1
            If EEP_GleisId(i) <> 0 Then
                ListBox2.Items.Add(i.ToString("00000") & "  ID " & EEP_GleisId(i).ToString("00000") & "  " & EEP_GleisTyp(i) _
                                   & IIf(EEP_SignalKeyId(i) <> 0, "  S" & EEP_SignalKeyId(i).ToString("0000"), ""))
            End If
        Next

        'Ansicht auf den benutzten Bereich, Markierung auf das erste Feld der Ansicht
        If Glx_Low <= Glx_High Then
            Ansicht_X = Glx_Low
            Ansicht_Y = Gly_Low
        Else
            Ansicht_X = 0
            Ansicht_Y = 0
        End If
        For x = 0 To 100
            For y = 0 To 100
                Edit_Markiert(x, y) = 0
            Next
        Next
        Mark_X = Ansicht_X
        Mark_Y = Ansicht_Y
        Edit_Markiert(Mark_X, Mark_Y) = 1

        P01_PlanPruefen()
        P02_Anzeigen()
    End Sub

    Private Sub Form3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Kennzeichen auf jedem Weg hinaus setzen; ohne KzEnde wurde mit [X] abgebrochen
        P01_PlanPruefen()
        If KzEnde = False Then
            RC = 9
        End If
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        'Feld markieren
        Edit_Markiert(Mark_X, Mark_Y) = 0
        Mark_X = Math.Min(100, Ansicht_X + e.X \ FeldGroesse(ZoomStufe))
        Mark_Y = Math.Min(100, Ansicht_Y + e.Y \ FeldGroesse(ZoomStufe))
        Edit_Markiert(Mark_X, Mark_Y) = 1
        P02_Anzeigen()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Gewähltes Symbol in das markierte Feld setzen; PlanEx-Symbol und -Ausrichtung sind die gezeichneten
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Edit_Symbol(Mark_X, Mark_Y) = CByte(Mid(ListBox1.SelectedItem, 1, 2))
        Edit_Ausrichtung(Mark_X, Mark_Y) = CByte(Mid(ListBox1.SelectedItem, 3, 1))
        Edit_PrxSymbol(Mark_X, Mark_Y) = Edit_Symbol(Mark_X, Mark_Y)
        Edit_PrxAusricht(Mark_X, Mark_Y) = Edit_Ausrichtung(Mark_X, Mark_Y)
        P03_Geaendert()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Symbol im markierten Feld auf die nächste Ausrichtung drehen, die die Symboltabelle kennt
        If Edit_Symbol(Mark_X, Mark_Y) = 255 Then Exit Sub
        For i As Byte = 1 To 4
            Edit_Ausrichtung(Mark_X, Mark_Y) = (Edit_Ausrichtung(Mark_X, Mark_Y) + 1) Mod 4
            If TELLAVELSym_Nr(Edit_Symbol(Mark_X, Mark_Y), Edit_Ausrichtung(Mark_X, Mark_Y)) <> Nothing Then Exit For
        Next
        Edit_PrxAusricht(Mark_X, Mark_Y) = Edit_Ausrichtung(Mark_X, Mark_Y)
        P03_Geaendert()
    End Sub

    Private Sub PictureBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        'Markiertes Feld löschen (Grundstellung wie P11_TELLAVELPlanTabelleGrundstellen)
        Edit_Symbol(Mark_X, Mark_Y) = 255
        Edit_Ausrichtung(Mark_X, Mark_Y) = 0
        Edit_PrxSymbol(Mark_X, Mark_Y) = 255
        Edit_PrxAusricht(Mark_X, Mark_Y) = 0
        Edit_SigRicht(Mark_X, Mark_Y) = "O"
        ListBox2.ClearSelected()
        Button3_Click(sender, e)
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        'Die gewählten EEP-Gleise (höchstens 4) dem markierten Feld zuweisen; ohne Auswahl wird die Zuweisung gelöscht
        Dim ysg, n As Integer

        Edit_AnzGleise(Mark_X, Mark_Y) = 0
        Edit_SigNr(Mark_X, Mark_Y) = 0
        Edit_Objekt(Mark_X, Mark_Y) = " "
        For ysg = 0 To 3
            Edit_GleisNr(Mark_X, Mark_Y, ysg) = 255
            Edit_EEPSymbol(Mark_X, Mark_Y, ysg) = 0
            Edit_EEPAusricht(Mark_X, Mark_Y, ysg) = 0
        Next
        For Each Eintrag As String In ListBox2.SelectedItems
            If Edit_AnzGleise(Mark_X, Mark_Y) > 3 Then Exit For
            n = CInt(Mid(Eintrag, 1, 5))
            ysg = Edit_AnzGleise(Mark_X, Mark_Y)
            Edit_GleisNr(Mark_X, Mark_Y, ysg) = n
            Edit_EEPSymbol(Mark_X, Mark_Y, ysg) = EEP_Plx_Symbol(n)
            Edit_EEPAusricht(Mark_X, Mark_Y, ysg) = EEP_Plx_Ausrichtung(n)
            If EEP_SignalKeyId(n) <> 0 Then
                Edit_SigNr(Mark_X, Mark_Y) = EEP_SignalKeyId(n)
                Edit_Objekt(Mark_X, Mark_Y) = "S"
            End If
            Edit_AnzGleise(Mark_X, Mark_Y) = ysg + 1
        Next
        P03_Geaendert()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        'Richtung des Signals im markierten Start-/Zielfeld wechseln (O = Osten, W = Westen)
        If Edit_SigRicht(Mark_X, Mark_Y) = "O" Then
            Edit_SigRicht(Mark_X, Mark_Y) = "W"
        Else
            Edit_SigRicht(Mark_X, Mark_Y) = "O"
        End If
        P03_Geaendert()
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        'O K: Bei roten Symbolen (ohne Gleis) fragen, ob der Plan trotzdem übernommen wird; "Nein" bricht ab
        P01_PlanPruefen()
        RC = 0
        If AnzFehler > 0 Then
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"
            Fehl_Code = "F-G03-P0501"
            Fehl_Inserts(0) = AnzFehler.ToString
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt1 = False Then
                RC = 9
            End If
        End If
        P99_FormSchliessen()
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        'Abbruch durch den Anwender
        RC = 9
        P99_FormSchliessen()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        PictureBox9.Invalidate()
    End Sub

    Private Sub PictureBox9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox9.Paint
        'Vorschau des gewählten Symbols in seiner Ausrichtung
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        Dim u As Byte = CByte(Mid(ListBox1.SelectedItem, 3, 1))
        P04_SymbolZeichnen(e.Graphics, DrSym_Bild(CByte(Mid(ListBox1.SelectedItem, 1, 2)), u), 0, 0, PictureBox9.Width, u)
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        'Gleisplan der Ansicht zeichnen: leere Felder mit dem Grundbild, Symbole normal, markiert oder rot (ohne Gleis)
        Dim f As Short = FeldGroesse(ZoomStufe)
        Dim x, y, Ebene As Integer

        For x = Ansicht_X To Math.Min(100, Ansicht_X + PictureBox1.Width \ f - 1)
            For y = Ansicht_Y To Math.Min(100, Ansicht_Y + PictureBox1.Height \ f - 1)
                If Edit_Symbol(x, y) = 255 Then
                    e.Graphics.DrawImage(GlSym_Grund(ZoomStufe), (x - Ansicht_X) * f, (y - Ansicht_Y) * f, f, f)
                Else
                    Ebene = IIf(Edit_FehlerNr(x, y) <> 0, 3, Edit_Markiert(x, y))
                    P04_SymbolZeichnen(e.Graphics, TELLAVEL_Bild(ZoomStufe, Edit_Symbol(x, y), Ebene), (x - Ansicht_X) * f, (y - Ansicht_Y) * f, f, Edit_Ausrichtung(x, y))
                End If
            Next
        Next
        e.Graphics.DrawImage(IIf(Edit_AnzGleise(Mark_X, Mark_Y) = 0, Sym_CursorFrage, Sym_CursorHaken), (Mark_X - Ansicht_X) * f, (Mark_Y - Ansicht_Y) * f)
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If Ansicht_X > 0 Then Ansicht_X -= 1
        P02_Anzeigen()
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If Ansicht_X + PictureBox1.Width \ FeldGroesse(ZoomStufe) <= 100 Then Ansicht_X += 1
        P02_Anzeigen()
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        If Ansicht_Y > 0 Then Ansicht_Y -= 1
        P02_Anzeigen()
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        If Ansicht_Y + PictureBox1.Height \ FeldGroesse(ZoomStufe) <= 100 Then Ansicht_Y += 1
        P02_Anzeigen()
    End Sub

    Private Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        If ZoomStufe < 3 Then ZoomStufe += 1
        P02_Anzeigen()
    End Sub

    Private Sub PictureBox7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        If ZoomStufe > 0 Then ZoomStufe -= 1
        P02_Anzeigen()
    End Sub

    Private Sub P01_PlanPruefen()
        'Rote Symbole (ohne Gleis) kennzeichnen und zählen, KzGefuellt und KzZuweisungen feststellen
        Dim x, y As Byte

        AnzFehler = 0
        KzGefuellt = False
        KzZuweisungen = False
        For x = 0 To 100
            For y = 0 To 100
                Edit_FehlerNr(x, y) = 0
                If Edit_Symbol(x, y) <> 255 Then
                    KzGefuellt = True
                    If Edit_AnzGleise(x, y) = 0 Then
                        Edit_FehlerNr(x, y) = 1
                        AnzFehler += 1
                    Else
                        KzZuweisungen = True
                    End If
                End If
            Next
        Next
        Label2.Text = AnzFehler & " Symbole ohne Gleis"
    End Sub

    Private Sub P02_Anzeigen()
        'Pfeile, Zoom, Löschen und Angaben zum markierten Feld aktualisieren, Gleisplan neu zeichnen
        Dim ysg As Integer

        PictureBox2.Image = IIf(Ansicht_X > 0, Pfeil_links_Aktiv, Pfeil_links_Deakt)
        PictureBox3.Image = IIf(Ansicht_X + PictureBox1.Width \ FeldGroesse(ZoomStufe) <= 100, Pfeil_rechts_Aktiv, Pfeil_rechts_Deakt)
        PictureBox4.Image = IIf(Ansicht_Y > 0, Pfeil_oben_Aktiv, Pfeil_oben_Deakt)
        PictureBox5.Image = IIf(Ansicht_Y + PictureBox1.Height \ FeldGroesse(ZoomStufe) <= 100, Pfeil_unten_Aktiv, Pfeil_unten_Deakt)
        PictureBox6.Image = IIf(ZoomStufe < 3, Sym_ZoomPlus_Aktiv, Sym_ZoomPlus_Deakt)
        PictureBox7.Image = IIf(ZoomStufe > 0, Sym_ZoomMinus_Aktiv, Sym_ZoomMinus_Deakt)
        PictureBox8.Image = IIf(Edit_Symbol(Mark_X, Mark_Y) <> 255, Sym_Loesch_Aktiv, Sym_Loesch_Deakt)

        Label1.Text = "Feld X=" & Mark_X.ToString("000") & " Y=" & Mark_Y.ToString("000")
        If Edit_Symbol(Mark_X, Mark_Y) <> 255 Then
            Label1.Text &= vbCrLf & "Symbol " & Edit_Symbol(Mark_X, Mark_Y).ToString("00") & "-" & Edit_Ausrichtung(Mark_X, Mark_Y) _
                         & "  Signal " & Edit_SigRicht(Mark_X, Mark_Y)
        End If
        Label1.Text &= vbCrLf & "Gleise:"
        For ysg = 0 To Edit_AnzGleise(Mark_X, Mark_Y) - 1
            Label1.Text &= " " & Edit_GleisNr(Mark_X, Mark_Y, ysg).ToString("00000")
        Next
        PictureBox1.Invalidate()
    End Sub

    Private Sub P03_Geaendert()
        KzAenderungen = True
        P01_PlanPruefen()
        P02_Anzeigen()
    End Sub

    Private Sub P04_SymbolZeichnen(ByVal g As Graphics, ByVal Bild As Image, ByVal x As Integer, ByVal y As Integer, ByVal f As Integer, ByVal Ausrichtung As Byte)
        'Bild in ein Feld der Größe f zeichnen, um Ausrichtung * 90 Grad gedreht
        g.TranslateTransform(x + f / 2, y + f / 2)
        g.RotateTransform(90 * Ausrichtung)
        g.DrawImage(Bild, New RectangleF(-f / 2, -f / 2, f, f))
        g.ResetTransform()
    End Sub

    Private Sub P99_FormSchliessen()
        KzEnde = True
        Me.Close()
    End Sub

End Class
