' Holds three Form7 procedures that read layout data from the C1 arrays and turn it into contact
' records or a light code. P7092_TELLAVEL_ResourcenFreigeben and
' P7089_TELLAVELAusleuchten_StartZiel each build a contact the same way: they fill the shared Kon_
' fields, set SigLfdNr and ArbInGleis, and then call P71_KontaktEinfuegen. Each call uses whatever
' those fields hold at that moment, so every field a contact needs must be set before the call.
' P7090_TELLAVEL_LeuchtKzErmitteln works alone: it matches a key against WeichenTab and returns a
' single-character light code through its ByRef argument.
Option Strict Off
Option Explicit On
Partial Public Class Form7
	Inherits System.Windows.Forms.Form
	
	
	
	''' <summary>
	''' Adds contacts in two passes. The first pass walks the switch-step cells in
	''' C1.TELLAVEL_WeiStep_X and C1.TELLAVEL_WeiStep_Y. The second pass walks the start/target
	''' entries in C1.StaZi_. Symbol, Ausrichtung, SigLfdNr and ArbInGleis are not declared here, so
	''' they are shared with other procedures and keep their values between uses.
	''' </summary>
	Private Sub P7092_TELLAVEL_ResourcenFreigeben()
        Dim neuEEP_Plx_Ausrichtung As Byte
        Dim neuTELLAVELGleisNr As Short
        Dim neuEEP_Plx_Symbol As Byte
        Dim neuEEPGleis As Short
        Dim neuEEP_Plx_Ri As Byte
        Dim neuEEP_Plx_RK As Byte
        Dim Leer As String
        Dim StartRichtung As Byte
        Dim neuArbGleisNr As Integer
        Dim neuEEP_Plx_RiKo As Char
        Dim neuEEP_Plx_RKKo As Char
        Dim neuTELLAVELGleisInd As Short
        Dim X As Byte
        Dim Y As Byte
        Dim DM_Ind As Short
        Dim Gleis_Id As Byte

        'Resourcen freigeben
        'Daten aus EEPROM lesen
        Leer = "1X0X 1X0X 1X0X 1X0X 1A0X 1A0X 1A0X 1A0X 1X2X 1A4X 1A4X 1X2X 3S0X 1X0X 1X0X "
        ' X = 255 ends the whole procedure, not just this loop, so the start/target pass below
        ' also does not run. X = 128 marks a start/target entry, and those entries are skipped
        ' here.
        For neuTELLAVELGleisInd = 0 To C1.TELLAVEL_WeiStep_Ind - 1
            'Ende Arrayeinträge?
            If C1.TELLAVEL_WeiStep_X(neuTELLAVELGleisInd) = (255) Then Exit Sub
            'Kennung für Start/Zielsignal löschen
            If Not (C1.TELLAVEL_WeiStep_X(neuTELLAVELGleisInd) = (128)) Then
                X = C1.TELLAVEL_WeiStep_X(neuTELLAVELGleisInd)
                Y = C1.TELLAVEL_WeiStep_Y(neuTELLAVELGleisInd)
                'Existiert dieser Kontakt schon?
                If C1.GlAnl_TELLAVEL_FreiKo(X, Y) = 0 Then
                    'Existiert dieses Symbol noch?
                    Symbol = C1.GlAnl_GleisSymbol(X, Y)
                    If Not (Symbol = (255)) Then
                        Ausrichtung = C1.GlAnl_Ausrichtung(X, Y)
                        'Auf einem freien Gleis einen Kontakt anlegen!
                        C1.GlAnl_TELLAVEL_FreiKo(X, Y) = 1
                        neuArbGleisNr = C1.Edit_GleisNr(X, Y, 0)

                        ' Only neuEEP_Plx_RK affects a later step, where it decides whether a
                        ' second contact is added.
                        neuEEP_Plx_Ri = CByte(Mid(Leer, 1 + Symbol * 5, 1))
                        neuEEP_Plx_RiKo = CChar(Mid(Leer, 2 + Symbol * 5, 1))
                        neuEEP_Plx_RK = CByte(Mid(Leer, 3 + Symbol * 5, 1))
                        neuEEP_Plx_RKKo = CChar(Mid(Leer, 4 + Symbol * 5, 1))
                        ' Symbol 12 overrides the table values, and it sets Kon_Richtung to 1
                        ' instead of the default 2.
                        StartRichtung = 2
                        'Kontakt einfügen, für Abzweig bei E
                        Select Case Symbol
                            Case 12 'Signal
                                neuEEP_Plx_Ri = 1
                                StartRichtung = 1 'Signal meldet in beiden Richtungen
                                Select Case Ausrichtung
                                    Case 1, 3
                                        neuEEP_Plx_RiKo = "N"c
                                    Case Else
                                        neuEEP_Plx_RiKo = "A"c
                                End Select
                        End Select
                        neuEEPGleis = C1.Edit_GleisNr(X, Y, 0)
                        neuTELLAVELGleisNr = C1.EEP_GleisId(neuEEPGleis)
                        Kon_KontaktAdresse = neuTELLAVELGleisNr
                        ' The contact sits at the middle of the track, rounded to one decimal
                        ' through the "#0.0" string. For example, a length of 25.37 gives 12.685,
                        ' which becomes "12.7" and then 12.7.
                        ArbInGleis = (C1.EEP_Laenge(neuEEPGleis) / 2.0F).ToString("#0.0")
                        Kon_AdrInGleis = CSng(ArbInGleis)

                        SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(X, Y))

                        Kon_ZielTyp = "M"
                        Kon_Typ = "B"
                        Kon_ZielNr = SigLfdNr
                        Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.GlAnl_TELLAVEL_Symbol(X, Y))
                        Kon_Richtung = StartRichtung
                        Kon_KontaktAdresseTyp = "G"
                        Kon_KontaktAdresse = neuTELLAVELGleisNr
                        Kon_Funktion = "1"
                        Kon_Umkehr = False
                        Kon_Verzoegerung = 0
                        Kon_AnfangOderEnde = "E"
                        Kon_Filter = ""
                        Kon_Route = ""
                        Kon_BedSchaltNr = 0
                        Kon_BedValue = 0
                        Call P71_KontaktEinfuegen()
                        ' The second contact uses the cell's second track, Edit_GleisNr index 1.
                        ' It keeps every Kon_ field from the first contact except the address and
                        ' the position.
                        If Not (neuEEP_Plx_RK = 0) Then
                            neuEEPGleis = C1.Edit_GleisNr(X, Y, 1)
                            neuTELLAVELGleisNr = C1.EEP_GleisId(neuEEPGleis)
                            Kon_KontaktAdresse = neuTELLAVELGleisNr
                            ArbInGleis = (C1.EEP_Laenge(neuEEPGleis) / 2.0F).ToString("#0.0")
                            Kon_AdrInGleis = CSng(ArbInGleis)
                            Call P71_KontaktEinfuegen()
                        End If
                        C1.GlAnl_TELLAVEL_FreiKo(X, Y) = 1
                    End If
                End If
            End If
        Next neuTELLAVELGleisInd
        ' These fields are set again here because the loop above may have added no contact at all,
        ' and the pass below needs them in a known state.
        Kon_ZielTyp = "M"
        Kon_Typ = "B"
        Kon_KontaktAdresseTyp = "G"
        Kon_Funktion = "1"
        Kon_Umkehr = False
        Kon_Verzoegerung = 0
        Kon_AnfangOderEnde = "E"
        Kon_Filter = ""
        Kon_Route = ""
        Kon_BedSchaltNr = 0
        Kon_BedValue = 0

        'Startziele durchlaufen
        For DM_Ind = 0 To C1.StaZi_Ind
            'Ende Arrayeinträge?
            If C1.StaZi_Gleis_X(DM_Ind) = (255) Then Exit Sub
            X = C1.StaZi_Gleis_X(DM_Ind)
            Y = C1.StaZi_Gleis_Y(DM_Ind)
            Symbol = C1.GlAnl_GleisSymbol(X, Y)
            Ausrichtung = C1.GlAnl_Ausrichtung(X, Y)
            SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(X, Y))

            Kon_ZielNr = SigLfdNr
            ' If the start entry has no track number (0), the target is the signal at this cell's
            ' symbol. Otherwise the target is the start track.
            If (C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(DM_Ind)) = (0)) Then
                'StartSignal ist ein Ziel
                Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.GlAnl_TELLAVEL_Symbol(X, Y))
            Else
                'StartGleis ist ein Ziel
                Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(DM_Ind))
            End If
            Kon_Richtung = 2
            Select Case Symbol
                ' A track lock (Gleissperre) gets one contact at position 1, with Kon_Richtung 1.
                ' Any symbol other than 3 or 12 gets no contact in this Select.
                Case 3 'Gleissperre
                    Kon_Richtung = 1
                    Kon_KontaktAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(X, Y))
                    Kon_AdrInGleis = 1
                    Call P71_KontaktEinfuegen()

                Case 12 'Signal als Ziel muss bei Anschluss besetzt und frei belegen!
                    Kon_KontaktAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(X, Y))
                    'bei rot auf Tellavel_StartGleis reagieren
                    'bei grün in Gegenrichtung reagieren
                    Select Case C1.StaZi_SignalRicht(DM_Ind)
                        Case "O"c
                            Select Case Ausrichtung
                                Case 0, 1 'Ost,Nord
                                    ArbInGleis = (C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(X, Y)) - 1.0F).ToString("#0.0")
                                Case 2, 3 'West,Süd
                                    ArbInGleis = 1
                            End Select
                        Case "W"c
                            Select Case Ausrichtung
                                Case 0, 1 'Ost,Nord
                                    ArbInGleis = 1
                                Case 2, 3 'West,Süd
                                    ArbInGleis = (C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(X, Y)) - 1.0F).ToString("#0.0")
                            End Select
                    End Select
                    Kon_AdrInGleis = CSng(ArbInGleis)
                    Call P71_KontaktEinfuegen()
            End Select

            ' The EEP symbol of this track decides, below, between placing the contact at the
            ' middle or near an end.
            neuEEP_Plx_Symbol = C1.EEP_Plx_Symbol(C1.GlAnl_GleisNummerInd(X, Y))
            neuEEP_Plx_Ausrichtung = C1.EEP_Plx_Ausrichtung(C1.GlAnl_GleisNummerInd(X, Y))
            Gleis_Id = C1.GlAnl_Start(X, Y)
            'bei Sonderzewi-E-Abschnitten wird auf das Startsignal reagiert

            If (((C1.GlAnl_Start(X, Y) = (1)) Or (C1.GlAnl_Start(X, Y) = (3))) And (Symbol = 12)) Then
                Kon_KontaktAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(X, Y))

                ' Unlike the contact above, this one targets the route's start signal from
                ' StaZi_TELLAVEL_Signal, not the signal at X, Y.
                SigLfdNr = C1.TELLAVEL_SigNr(C1.StaZi_TELLAVEL_Signal(DM_Ind))
                Kon_ZielNr = SigLfdNr
                If (C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(DM_Ind)) = (0)) Then
                    'StartSignal ist ein Ziel
                    Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.GlAnl_TELLAVEL_Symbol(X, Y))
                Else
                    'StartGleis ist ein Ziel
                    Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(DM_Ind))
                End If
                Kon_Richtung = 2
                ' If the EEP symbol is 3, the contact goes at the track's middle and SignalRicht
                ' is ignored. Otherwise the position follows the same end-of-track rule as the
                ' signal case above.
                If (neuEEP_Plx_Symbol = 3) Then
                    ArbInGleis = (C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(X, Y)) / 2.0F).ToString("#0.0")
                Else
                    Select Case C1.StaZi_SignalRicht(DM_Ind)
                        Case "O"c
                            Select Case Ausrichtung
                                Case 0, 1 'Ost,Nord
                                    ArbInGleis = (C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(X, Y)) - 1.0F).ToString("#0.0")
                                Case 2, 3 'West,Süd
                                    ArbInGleis = 1
                            End Select
                        Case "W"c
                            Select Case Ausrichtung
                                Case 0, 1 'Ost,Nord
                                    ArbInGleis = 1
                                Case 2, 3 'West,Süd
                                    ArbInGleis = (C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(X, Y)) - 1.0F).ToString("#0.0")
                            End Select
                    End Select
                End If
                Kon_AnfangOderEnde = "E"
                Kon_AdrInGleis = CSng(ArbInGleis)
                Call P71_KontaktEinfuegen()
            End If
            'Ende Startziel durchlaufen
        Next DM_Ind
    End Sub
	
	
	''' <summary>
	''' Only LeuchtKz is returned. Schalt and TELLAVELBild are passed ByVal, so the changes made to
	''' them here stay local. The Mid statement never makes Schalt longer, so Schalt must already
	''' hold at least 6 characters for the full key to be written.
	''' </summary>
	Private Sub P7090_TELLAVEL_LeuchtKzErmitteln(ByVal R As Char, ByVal W As Char, ByVal Schalt As String, ByVal WegEingang As Char, ByVal TELLAVELBild As String, ByVal Farbe As Char, ByRef LeuchtKz As Char)
		Dim Texte_Ind As Short
		
		' The 6-character key is the two-digit symbol, then Ausrichtung, R, WegEingang and W. For
		' example, Symbol 9, Ausrichtung 2, R "A", WegEingang "E" and W "F" give "092AEF".
		Mid(Schalt, 1, 2) = Symbol.ToString("00")
		Mid(Schalt, 3, 1) = CStr(Ausrichtung)
		Mid(Schalt, 4, 1) = CStr(R)
		Mid(Schalt, 5, 1) = CStr(WegEingang)
		Mid(Schalt, 6, 1) = CStr(W)
		
		' The first row whose first 6 characters equal the key wins, and its characters 42 to 44
		' are the picture code. With no match, TELLAVELBild keeps the value passed in.
		For Texte_Ind = 0 To C1.WeichenTab_Ind - 1
			If (Schalt = Mid(C1.WeichenTab(Texte_Ind), 1, 6)) Then
				TELLAVELBild = Mid(C1.WeichenTab(Texte_Ind), 42, 3)
				Exit For
			End If
		Next Texte_Ind
		
		' Any Farbe other than "G" reads the TELLAVELSym_R tables. Table values must be single digits:
		' ToString("0") of 10 or more gives two characters, and only the first becomes LeuchtKz. A
		' code not listed leaves LeuchtKz as the caller passed it.
		If (Farbe = "G") Then
			Select Case TELLAVELBild
				Case "GA "
					LeuchtKz = CType(C1.TELLAVELSym_GGA(Symbol, Ausrichtung).ToString("0"), Char)
				Case "WF "
					LeuchtKz = CType(C1.TELLAVELSym_GWF(Symbol, Ausrichtung).ToString("0"), Char)
				Case "WA "
					LeuchtKz = CType(C1.TELLAVELSym_GWA(Symbol, Ausrichtung).ToString("0"), Char)
				Case "WX "
					LeuchtKz = CType(C1.TELLAVELSym_GWX(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KG "
					LeuchtKz = CType(C1.TELLAVELSym_GKG(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KD "
					LeuchtKz = CType(C1.TELLAVELSym_GKD(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KAG"
					LeuchtKz = CType(C1.TELLAVELSym_GKAG(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KGA"
					LeuchtKz = CType(C1.TELLAVELSym_GKGA(Symbol, Ausrichtung).ToString("0"), Char)
				Case "DO "
					LeuchtKz = CType(C1.TELLAVELSym_GDO(Symbol, Ausrichtung).ToString("0"), Char)
				Case "DU "
					LeuchtKz = CType(C1.TELLAVELSym_GDU(Symbol, Ausrichtung).ToString("0"), Char)
			End Select
		Else
			Select Case TELLAVELBild
				Case "GA "
					LeuchtKz = CType(C1.TELLAVELSym_RGA(Symbol, Ausrichtung).ToString("0"), Char)
				Case "WF "
					LeuchtKz = CType(C1.TELLAVELSym_RWF(Symbol, Ausrichtung).ToString("0"), Char)
				Case "WA "
					LeuchtKz = CType(C1.TELLAVELSym_RWA(Symbol, Ausrichtung).ToString("0"), Char)
				Case "WX "
					LeuchtKz = CType(C1.TELLAVELSym_RWX(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KG "
					LeuchtKz = CType(C1.TELLAVELSym_RKG(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KD "
					LeuchtKz = CType(C1.TELLAVELSym_RKD(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KAG"
					LeuchtKz = CType(C1.TELLAVELSym_RKAG(Symbol, Ausrichtung).ToString("0"), Char)
				Case "KGA"
					LeuchtKz = CType(C1.TELLAVELSym_RKGA(Symbol, Ausrichtung).ToString("0"), Char)
				Case "DO "
					LeuchtKz = CType(C1.TELLAVELSym_RDO(Symbol, Ausrichtung).ToString("0"), Char)
				Case "DU "
					LeuchtKz = CType(C1.TELLAVELSym_RDU(Symbol, Ausrichtung).ToString("0"), Char)
			End Select
		End If
	End Sub
	
	
	''' <summary>
	''' DA selects one entry from C1.DiPla_. That entry's start and target indices point into the
	''' StaZi_ arrays. Up to three contacts are added, all on the address KOGleisNr with address
	''' type "M", direction 0 and mode "A".
	''' </summary>
	Private Sub P7089_TELLAVELAusleuchten_StartZiel(ByVal DA As Byte, ByVal KOGleisNr As Short)
		Dim Punkt_Abk As String
		Dim Punkt_NR As String
		
		Punkt_Abk = "      "
		Punkt_NR = "   "
		
		' These values are Byte, so they must lie in the range 0 to 255 when they are used as
		' StaZi_ indices.
		Dim neuStartZielInd As Byte = C1.DiPla_StartGleis(DA)
		Dim neuZielZielInd As Byte = C1.DiPla_ZielGleise(DA)
		
		' The start contact is added only when the start entry has a nonzero track number. The
		' target entry is checked the same way below.
		If Not (C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(neuStartZielInd)) = (0)) Then
			' The light code is always "3" for the start and target contacts; P7090 is not called
			' here.
			Dim LeuchtKz As Char = "3"
			
			SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.StaZi_Gleis_X(neuStartZielInd), C1.StaZi_Gleis_Y(neuStartZielInd)))
			
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(neuStartZielInd))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = LeuchtKz
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			
			Call P71_KontaktEinfuegen()
		End If
		
		If Not (C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Ziel(neuZielZielInd)) = (0)) Then
			Dim LeuchtKz As Char = "3"
			
			SigLfdNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.StaZi_Gleis_X(neuZielZielInd), C1.StaZi_Gleis_Y(neuZielZielInd)))
			
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Ziel(neuZielZielInd))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = LeuchtKz
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			
			Call P71_KontaktEinfuegen()
		End If
		
		'Signalbild kontakte in die EEPROM-Kontakte reinschreiben!
		If Not (C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(neuStartZielInd)) = (0)) Then
			SigLfdNr = C1.TELLAVEL_SigNr(C1.StaZi_TELLAVEL_Signal(neuStartZielInd))
			
			Kon_ZielTyp = "M"
			Kon_Typ = "B"
			Kon_ZielNr = SigLfdNr
			Kon_ZielAdresse = C1.TELLAVEL_GleisNr(C1.StaZi_TELLAVEL_Start(neuStartZielInd))
			Kon_KontaktAdresseTyp = "M"
			Kon_KontaktAdresse = KOGleisNr
			Kon_AdrInGleis = 1
			Kon_Richtung = 0
			Kon_Funktion = "2" 'Bild aktualisieren
			Kon_Umkehr = False
			Kon_Verzoegerung = 0
			Kon_AnfangOderEnde = "A"
			Kon_Filter = ""
			Kon_Route = ""
			Kon_BedSchaltNr = 0
			Kon_BedValue = 0
			
			Call P71_KontaktEinfuegen()
		End If
	End Sub
End Class
