Partial Public Class Form7
    Inherits System.Windows.Forms.Form

#Region "Variablendeklaration"

    ' Bedingungen
  
    ' normale Variablen und Konstanten

    ' Dimensions

#End Region


#Region "Deklaration der Befehle für die Steuerstrecken"

#End Region


#Region "Module zur Steuerung der Phase 6 (P68)"

    Private Sub P68A_MoeglicheVerbindung(ByVal vs As Byte, ByVal vz As Byte, ByVal rs As Char)

        Dim fehlerLokal As Boolean
        fehlerLokal = False

        'gleisweg-startposition festlegen
        Form5.TELLAVEL_WeiStra_Start(Form5.TELLAVEL_WeiStra_Ind) = vs
        Form5.TELLAVEL_WeiStra_Ziel(Form5.TELLAVEL_WeiStra_Ind) = vz
        Form5.TELLAVEL_WeiStra_Richt(Form5.TELLAVEL_WeiStra_Ind) = rs
        Form5.TELLAVEL_WeiStra_ErstStep(Form5.TELLAVEL_WeiStra_Ind) = 0
        Form5.TELLAVEL_WeiStra_AnmWeich_X(Form5.TELLAVEL_WeiStra_Ind) = 0
        Form5.TELLAVEL_WeiStra_AnmWeich_Y(Form5.TELLAVEL_WeiStra_Ind) = 0
        Form5.GlAnl_Ziel(Form5.StaZi_Gleis_X(vz), Form5.StaZi_Gleis_Y(vz)) = True
        ' The target track cell is marked before the index moves on, so it stays marked even when
        ' the overflow error follows.
        Form5.TELLAVEL_WeiStra_Ind = Form5.TELLAVEL_WeiStra_Ind + 1 'Gleisweg-Suchergebnisindex

        ' The entry is written before this check, so indexes 0 to 50 pass and writing index 51
        ' raises E-G07-P68A1; the arrays must reach index 51.
        If Form5.TELLAVEL_WeiStra_Ind > 51 Then
            Form5.P98_FehlerBehandlungGrundstellen()
            Form5.Fehl_Art = "E"
            Form5.Fehl_Code = "E-G07-P68A1"
            Form5.P99_FehlerBehandlung()
            Form5.KzFehler = True
        End If


    End Sub

    ''' <summary>
    ''' Grows all eight step arrays by 5 together, so their upper bounds stay equal; ReDim Preserve
    ''' keeps the steps already stored.
    ''' </summary>
    Private Sub P68B_TELLAVEL_WeiStep_IndErhoehen()

        Form5.TELLAVEL_WeiStep_Ind = Form5.TELLAVEL_WeiStep_Ind + 1

        If Form5.TELLAVEL_WeiStep_Ind > Form5.TELLAVEL_WeiStep_Dim Then

            ' Example: with Dim 10, Ind reaching 11 raises Dim to 15, giving room up to Ind 15.
            Form5.TELLAVEL_WeiStep_Dim = Form5.TELLAVEL_WeiStep_Dim + 5

            ReDim Preserve Form5.TELLAVEL_WeiStep_X(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_Y(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_N(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_M(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_S(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_V(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_W(Form5.TELLAVEL_WeiStep_Dim)
            ReDim Preserve Form5.TELLAVEL_WeiStep_R(Form5.TELLAVEL_WeiStep_Dim)

        End If

    End Sub

#End Region


#Region "Module zur Aufbereitung der Kontakte für die Strecken und Weichen"

    Private Sub P70_KontakteGenerieren()

        Dim o As Short

        ' Dimensionierung Grundstellung Weichen Hilfsvariable 
        For o = 0 To Form5.WeiGleisNrDim

            ' Zero means no track and is skipped; the largest track number sets the bound, because
            ' the array is indexed directly by track number.
            If Form5.WeiGleisNr(o) <> 0 Then
                If Form5.WeiGleisNr(o) > Form5.WeiGruSt_SKM_Dim Then
                    Form5.WeiGruSt_SKM_Dim = Form5.WeiGleisNr(o)
                End If
            End If

        Next o

        ' ReDim without Preserve clears every base position before the loop below fills it.
        ReDim Form5.WeichenGrundSt_SKM(Form5.WeiGruSt_SKM_Dim)


        ' Grundstellung Weichen bestimmen (Hilfsvariable)
        For o = 0 To Form5.WeiGleisNrDim

            If Form5.WeiGleisNr(o) <> 0 Then
                ' An entry already marked "F" keeps its mark; otherwise a later entry with the
                ' same track number overwrites an earlier one.
                If Form5.WeichenGrundSt_SKM(Form5.WeiGleisNr(o)) <> "F" Then
                    Form5.WeichenGrundSt_SKM(Form5.WeiGleisNr(o)) = Form5.WeiGleisGrust(o)
                End If
            End If

        Next o

        'Fahrstrassenschreibschutz zum Erstellen der restlichen
        Form5.WeichenGrundSt_SKM(SteuStreck_WSGleisNr(1, 2)) = "X"

        'Kontakt-Arbeitsindex
        Form5.Tak_Index = 0

        ' The shared StX and StY are the loop counters; they stay at their last values after the
        ' loops end.
        For StX = 0 To SteuStr_X_High
            For StY = 0 To SteuStr_Y_High

                'Steuerdatei Typ
                Select Case SteuStreck_Typ(StX, StY)

                    Case "A"
                        P7010_AllgemeineSteuerstrecken(StX, StY)

                    Case "G"
                        P7080_TELLAVELSteuerstrecken(StX, StY)

                    Case "W"
                        P7085_TELLAVELSteuerstreckenTeil2(StX, StY)

                End Select

           Next StY
       Next StX

        ProgressBar1.Value = 6

        ' These steps run only after every control-route entry has produced its contacts.
        P7020_StreckenSignaleSchalten()

        ProgressBar1.Value = 7

        P7040_ResourcenFreigeben()

        P7050_StartSignalUndSchaltauto()

        P7092_TELLAVEL_ResourcenFreigeben()

        ProgressBar1.Value = 8

    End Sub

    Private Sub P7010_AllgemeineSteuerstrecken(ByVal x As Byte, ByVal y As Byte)

        'Steuerdatei nur verarbeiten, wenn gültiges Diagramm
        If Form5.DiPla_StartGleis(DA) <> 255 Then
            'Beschaltungsart
            BedArt = SteuStreck_BedArt(x, y)
            BedValue1 = SteuStreck_BedValue1(x, y)
            BedValue2 = SteuStreck_BedValue2(x, y)

            Select Case BedArt

                Case "A"
                    P7010A_AnmeldungUndAbmeldung(x, y, BedValue1, BedValue2)

                Case "K"
                    P7010K_BedingungKnoten(x, y, BedValue1, BedValue2)

                Case "Q"
                    P7010Q_PrioWeichenGrundstellung(x, y, BedValue1, BedValue2)

                Case "S"
                    P7010S_SchalterSignale(x, y, BedValue1, BedValue2)

                Case "W"
                    P7010W_BedingungWeichen(x, y, BedValue1, BedValue2)

                ' F, V and Z conditions share one handler.
                Case "F", "V", "Z"
                    P7010Z_BedingungZiele(x, y, BedValue1, BedValue2)

                Case "G"
                    P7010G_DienstanweisungFreiSchalten(x, y, BedValue1, BedValue2)

            End Select

        End If
    End Sub

    ''' <summary>
    ''' The parameter DA shadows the field DA and receives BedValue1 from the caller.
    ''' </summary>
    Private Sub P7010A_AnmeldungUndAbmeldung(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        'Gleisnummer und Weiche aus Tabelle auslesen
        WSGleisNr = SteuStreck_WSGleisNr(x, y)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y)

        'Startkontakt des Gleises für die Anmeldung der Weiche
        AnmeldGleisNr = WSGleisNr
        AnmeldWeicheNr = WSWeicheNr

        'Zielgleis aus dem Diagramm bestimmen (dort ist immer das Start- und Zielgleis vorhanden)
        StartZielGleis = Form5.DiPla_StartGleis(DA)

        Dim sgx As Byte
        Dim sgy As Byte
        sgx = Form5.StaZi_Gleis_X(StartZielGleis)
        sgy = Form5.StaZi_Gleis_Y(StartZielGleis)
        GleisSymbol = Form5.GlAnl_GleisSymbol(sgx, sgy)
        GleisAusr = Form5.GlAnl_Ausrichtung(sgx, sgy)
        StartGleisNr = Form5.EEP_GleisId(Form5.GlAnl_GleisNummerInd(sgx, sgy))

        Dim IX As Byte
        Dim IY As Byte
        Dim ix3 As Short
        Dim iy3 As Byte
        Dim iz3 As Byte
        Dim RiStart As Byte
        Dim RiEnde As Byte
        IX = Form5.EEP_Plx_Symbol(Form5.StaZi_GleisIndex(StartZielGleis))
        IY = Form5.EEP_Plx_Ausrichtung(Form5.StaZi_GleisIndex(StartZielGleis))
        ix3 = 0
        iy3 = 0

        'Kontakt für das Freischalten des Zieles
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        'keine Logik für den Kontakt der Anmelde- bzw. Abmeldeaktion vorhanden
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0

        'Kontakt für das Anschalten (am Startgleis)
        P74_KontaktAdrStartGleis("A", "S", DA, sgx, sgy, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
        ' Richtung is kept before the error check because the next P74 call reuses the same
        ' variable.
        RiStart = Richtung 'Fallunterscheidung im Zielgleis
        If Form5.KzFehler Then Exit Sub 'jetzt erst prüfen

        'Anschaltkontakt für das Startgleis
        Kon_KontaktAdresseTyp = "G"
        Kon_KontaktAdresse = StartGleisNr
        Kon_AdrInGleis = AdrInGleis
        Kon_Richtung = Richtung
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = Form5.DiPla_Verzoegerung(DA)
        Kon_Umkehr = Form5.DiPla_RichtUmkehr(DA)
        Kon_Route = ""
        Kon_Filter = ""
        P71_KontaktEinfuegen()

        'Zielweiche bei der Anmeldung freischalten (noch nicht anschalten)
        Form5.WeichenGrundSt_SKM(Kon_ZielAdresse) = "F"

        'Signal am Start anschalten
        SigLfdNr = Form5.TELLAVEL_SigNr(Form5.GlAnl_TELLAVEL_Symbol(Form5.StaZi_Gleis_X(StartZielGleis), Form5.StaZi_Gleis_Y(StartZielGleis)))
        ' Kon_AdrInGleis and Kon_Richtung are not reset here, so the signal contact uses the
        ' position and direction of the switch-on contact above.
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = Form5.TELLAVEL_GleisNr(Form5.StaZi_TELLAVEL_Start(StartZielGleis))

        Kon_KontaktAdresseTyp = "G"
        Kon_KontaktAdresse = StartGleisNr
        Kon_Funktion = "3"
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        ' The signal contact only acts while signal TELLAVEL_SigNr(1) has value 3.
        Kon_BedSchaltNr = Form5.TELLAVEL_SigNr(1)
        Kon_BedValue = 3
        P71_KontaktEinfuegen()

        'Kontakt für das Freischalten des Zieles (Weiche)
        Kon_ZielTyp = "M"
        Kon_Typ = "W"
        Kon_ZielNr = WSWeicheNr
        Kon_ZielAdresse = WSGleisNr

        'keine Logik für den Kontakt der Anmelde- bzw. Abmeldeaktion vorhanden
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0

        'eine Signalfunktion
        If GleisSymbol = 3 Then 'jetzt 3, weil X nach Formularladen Umnummerierung 3
            ' For symbol 3, ix3 goes in where the start track number would go, and the contact
            ' address below is taken from ix3.
            P74_KontaktAdrStartGleis("C", "E", DA, sgx, sgy, iz3, iy3, ix3, AdrInGleis, Richtung)
        Else
            'Kontakt für das Anschalten (am Startgleis)
            P74_KontaktAdrStartGleis("B", "E", DA, sgx, sgy, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
        End If
        RiEnde = Richtung 'Fallunterscheidung im Zielgleis
        If Form5.KzFehler Then Exit Sub 'jetzt erst prüfen

        'Aderesse des Kontaktes muss bei Weichen nicht als Ende (E) verändert werden
        Select Case GleisSymbol

            Case 3

                Kon_KontaktAdresse = ix3

            Case 12

                If GleisAusr = 0 Or GleisAusr = 2 Then

                    Kon_KontaktAdresse = StartGleisNr

                Else

                    Kon_KontaktAdresse = StartGleisNr

                End If

            Case Else

                Kon_KontaktAdresse = StartGleisNr

        End Select

        'Freischaltkontakt für das Startgleis
        If Richtung = 0 Then
            Kon_AdrInGleis = AdrInGleis - 2
        Else
            Kon_AdrInGleis = AdrInGleis + 2
        End If
        Kon_Richtung = Richtung
        Kon_Funktion = "F"
        Kon_AnfangOderEnde = "E"
        Kon_Verzoegerung = 0
        Kon_Umkehr = False
        Kon_Route = ""
        Kon_Filter = ""
        P71_KontaktEinfuegen()

    End Sub

#End Region

End Class
