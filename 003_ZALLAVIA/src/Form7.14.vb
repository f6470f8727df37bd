' Generates the contact entries for the control sections and maintains the growable route-search
' arrays held in C1. P70_KontakteGenerieren drives the flow. It sizes and fills the helper array
' of switch default states and marks one track "X". It then walks every control-section cell,
' dispatching by type to the general, TELLAVEL or TELLAVEL part-two handlers, and finally runs the
' signal, resource and start-signal steps while advancing ProgressBar1. Data passes through
' form-level and C1 fields rather than return values. C1.KzFehler carries an error condition that
' lets handlers stop early.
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

    ''' <summary>
    ''' Stores one candidate connection (start vs, target vz, direction rs) at the current result
    ''' index in the TELLAVEL_WeiStra arrays. It also zeroes the first-step and registration-switch
    ''' coordinates, flags the target's grid cell in GlAnl_Ziel, and then advances the index.
    ''' </summary>
    Private Sub P68A_MoeglicheVerbindung(ByVal vs As Byte, ByVal vz As Byte, ByVal rs As Char)

        Dim fehlerLokal As Boolean
        fehlerLokal = False

        'gleisweg-startposition festlegen
        C1.TELLAVEL_WeiStra_Start(C1.TELLAVEL_WeiStra_Ind) = vs
        C1.TELLAVEL_WeiStra_Ziel(C1.TELLAVEL_WeiStra_Ind) = vz
        C1.TELLAVEL_WeiStra_Richt(C1.TELLAVEL_WeiStra_Ind) = rs
        C1.TELLAVEL_WeiStra_ErstStep(C1.TELLAVEL_WeiStra_Ind) = 0
        C1.TELLAVEL_WeiStra_AnmWeich_X(C1.TELLAVEL_WeiStra_Ind) = 0
        C1.TELLAVEL_WeiStra_AnmWeich_Y(C1.TELLAVEL_WeiStra_Ind) = 0
        C1.GlAnl_Ziel(C1.StaZi_Gleis_X(vz), C1.StaZi_Gleis_Y(vz)) = True
        C1.TELLAVEL_WeiStra_Ind = C1.TELLAVEL_WeiStra_Ind + 1 'Gleisweg-Suchergebnisindex

        ' The index is checked only after the write and increment. Once it passes 51, P98 resets
        ' state, error "E-G07-P68A1" is reported through P99, and KzFehler is set.
        If C1.TELLAVEL_WeiStra_Ind > 51 Then
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "E"
            C1.Fehl_Code = "E-G07-P68A1"
            C1.P99_FehlerBehandlung()
            C1.KzFehler = True
        End If


    End Sub

    ''' <summary>
    ''' Advances the step index and grows the step arrays in blocks of 5, and only when the index
    ''' passes the current dimension. For example, with Dim 10 and the index moving to 11, Dim
    ''' becomes 15.
    ''' </summary>
    Private Sub P68B_TELLAVEL_WeiStep_IndErhoehen()

        C1.TELLAVEL_WeiStep_Ind = C1.TELLAVEL_WeiStep_Ind + 1

        If C1.TELLAVEL_WeiStep_Ind > C1.TELLAVEL_WeiStep_Dim Then

            C1.TELLAVEL_WeiStep_Dim = C1.TELLAVEL_WeiStep_Dim + 5

            ' Preserve keeps the steps already recorded. All eight arrays are resized together so
            ' they share one upper bound for the common index.
            ReDim Preserve C1.TELLAVEL_WeiStep_X(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_Y(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_N(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_M(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_S(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_V(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_W(C1.TELLAVEL_WeiStep_Dim)
            ReDim Preserve C1.TELLAVEL_WeiStep_R(C1.TELLAVEL_WeiStep_Dim)

        End If

    End Sub

#End Region


#Region "Module zur Aufbereitung der Kontakte für die Strecken und Weichen"

    Private Sub P70_KontakteGenerieren()

        Dim o As Short

        ' Dimensionierung Grundstellung Weichen Hilfsvariable 
        For o = 0 To C1.WeiGleisNrDim

            ' Zero track numbers are skipped. WeiGruSt_SKM_Dim starts from whatever value it
            ' already holds and only grows, so WeichenGrundSt_SKM can be indexed directly by the
            ' largest track number.
            If C1.WeiGleisNr(o) <> 0 Then
                If C1.WeiGleisNr(o) > C1.WeiGruSt_SKM_Dim Then
                    C1.WeiGruSt_SKM_Dim = C1.WeiGleisNr(o)
                End If
            End If

        Next o

        ' ReDim without Preserve discards earlier contents, so every entry starts empty before the
        ' default states are copied in.
        ReDim C1.WeichenGrundSt_SKM(C1.WeiGruSt_SKM_Dim)


        ' Grundstellung Weichen bestimmen (Hilfsvariable)
        For o = 0 To C1.WeiGleisNrDim

            If C1.WeiGleisNr(o) <> 0 Then
                ' An entry already holding "F" keeps it. Otherwise a later switch on the same
                ' track overwrites an earlier one's default state.
                If C1.WeichenGrundSt_SKM(C1.WeiGleisNr(o)) <> "F" Then
                    C1.WeichenGrundSt_SKM(C1.WeiGleisNr(o)) = C1.WeiGleisGrust(o)
                End If
            End If

        Next o

        'Fahrstrassenschreibschutz zum Erstellen der restlichen
        C1.WeichenGrundSt_SKM(SteuStreck_WSGleisNr(1, 2)) = "X"

        'Kontakt-Arbeitsindex
        C1.Tak_Index = 0

        ' Cells with a type other than "A", "G" or "W" produce no contacts.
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

        ' The progress values 6 to 8 mark the stages that follow the contact generation loop.
        ProgressBar1.Value = 6

        ' These steps run only after every control-section cell has been turned into contacts, in
        ' the order signals, resources, start signal, TELLAVEL resources.
        P7020_StreckenSignaleSchalten()

        ProgressBar1.Value = 7

        P7040_ResourcenFreigeben()

        P7050_StartSignalUndSchaltauto()

        P7092_TELLAVEL_ResourcenFreigeben()

        ProgressBar1.Value = 8

    End Sub

    ''' <summary>
    ''' A diagram whose start track is 255 counts as invalid and is skipped. Otherwise the condition
    ''' type BedArt selects the handler, with "F", "V" and "Z" sharing the target handler.
    ''' </summary>
    Private Sub P7010_AllgemeineSteuerstrecken(ByVal x As Byte, ByVal y As Byte)

        'Steuerdatei nur verarbeiten, wenn gültiges Diagramm
        If C1.DiPla_StartGleis(DA) <> 255 Then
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

                Case "F", "V", "Z"
                    P7010Z_BedingungZiele(x, y, BedValue1, BedValue2)

                Case "G"
                    P7010G_DienstanweisungFreiSchalten(x, y, BedValue1, BedValue2)

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Emits three contacts through P71_KontaktEinfuegen: an activation contact at the start track,
    ''' a signal contact, and a release contact at the end. Because P71 takes no arguments, every
    ''' Kon_ field it uses is reassigned before each call.
    ''' </summary>
    Private Sub P7010A_AnmeldungUndAbmeldung(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

        'Gleisnummer und Weiche aus Tabelle auslesen
        WSGleisNr = SteuStreck_WSGleisNr(x, y)
        WSWeicheNr = SteuStreck_WSWeicheNr(x, y)

        'Startkontakt des Gleises für die Anmeldung der Weiche
        AnmeldGleisNr = WSGleisNr
        AnmeldWeicheNr = WSWeicheNr

        'Zielgleis aus dem Diagramm bestimmen (dort ist immer das Start- und Zielgleis vorhanden)
        StartZielGleis = C1.DiPla_StartGleis(DA)

        Dim sgx As Byte
        Dim sgy As Byte
        ' Grid coordinates of the diagram's start track, used to read its symbol, orientation and
        ' track number.
        sgx = C1.StaZi_Gleis_X(StartZielGleis)
        sgy = C1.StaZi_Gleis_Y(StartZielGleis)
        GleisSymbol = C1.GlAnl_GleisSymbol(sgx, sgy)
        GleisAusr = C1.GlAnl_Ausrichtung(sgx, sgy)
        StartGleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(sgx, sgy))

        Dim IX As Byte
        Dim IY As Byte
        Dim ix3 As Short
        Dim iy3 As Byte
        Dim iz3 As Byte
        Dim RiStart As Byte
        Dim RiEnde As Byte
        IX = C1.EEP_Plx_Symbol(C1.StaZi_GleisIndex(StartZielGleis))
        IY = C1.EEP_Plx_Ausrichtung(C1.StaZi_GleisIndex(StartZielGleis))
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
        ' The direction is saved before the error check so both P74 results can be compared later
        ' as RiStart and RiEnde.
        RiStart = Richtung 'Fallunterscheidung im Zielgleis
        If C1.KzFehler Then Exit Sub 'jetzt erst prüfen

        'Anschaltkontakt für das Startgleis
        Kon_KontaktAdresseTyp = "G"
        ' The activation contact takes its delay and reversal flag from the diagram, unlike the
        ' later contacts, which use 0 and False.
        Kon_KontaktAdresse = StartGleisNr
        Kon_AdrInGleis = AdrInGleis
        Kon_Richtung = Richtung
        Kon_Funktion = "A"
        Kon_AnfangOderEnde = "A"
        Kon_Verzoegerung = C1.DiPla_Verzoegerung(DA)
        Kon_Umkehr = C1.DiPla_RichtUmkehr(DA)
        Kon_Route = ""
        Kon_Filter = ""
        P71_KontaktEinfuegen()

        'Zielweiche bei der Anmeldung freischalten (noch nicht anschalten)
        C1.WeichenGrundSt_SKM(Kon_ZielAdresse) = "F"

        'Signal am Start anschalten
        SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.StaZi_Gleis_X(StartZielGleis), C1.StaZi_Gleis_Y(StartZielGleis)))
        ' The signal target's address is the TELLAVEL track number belonging to the start track's
        ' TELLAVEL start entry.
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_ZielNr = SigLfdNr
        Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(StartZielGleis))

        Kon_KontaktAdresseTyp = "G"
        Kon_KontaktAdresse = StartGleisNr
        Kon_Funktion = "3"
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "A"
        Kon_Filter = ""
        Kon_Route = ""
        ' The signal contact only acts while signal TELLAVEL_SigNr(1) has value 3.
        Kon_BedSchaltNr = C1.TELLAVEL_SigNr(1)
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
            ' For symbol 3, P74 is called in mode "C" with the zero-initialised iz3, iy3 and ix3
            ' in place of symbol, orientation and track number. ix3 then becomes the contact
            ' address below.
            P74_KontaktAdrStartGleis("C", "E", DA, sgx, sgy, iz3, iy3, ix3, AdrInGleis, Richtung)
        Else
            'Kontakt für das Anschalten (am Startgleis)
            P74_KontaktAdrStartGleis("B", "E", DA, sgx, sgy, GleisSymbol, GleisAusr, StartGleisNr, AdrInGleis, Richtung)
        End If
        RiEnde = Richtung 'Fallunterscheidung im Zielgleis
        If C1.KzFehler Then Exit Sub 'jetzt erst prüfen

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
            ' The release contact is placed two address steps from the position P74 returned:
            ' minus 2 for direction 0, plus 2 otherwise. For example, AdrInGleis 5 gives 3 or 7.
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
        ' Insertion uses the end contact with function "F" and no condition, since Kon_BedSchaltNr
        ' and Kon_BedValue were reset to 0 above.
        P71_KontaktEinfuegen()

    End Sub

#End Region

End Class
