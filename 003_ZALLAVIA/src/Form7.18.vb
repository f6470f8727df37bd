' Builds the contact records that drive one TELLAVEL switch route and its signals. Each routine
' fills the shared Kon_ fields and then calls P71_KontaktEinfuegen, which takes no arguments, so
' each contact holds whatever those fields contain at that moment; any field not set carries over
' from the previous contact. P7085_TELLAVELSteuerstreckenTeil2 reads the condition letter of a
' control-section cell and dispatches to the matching routine. P7085G_WeichenStrasseSchalten emits
' the status, reset, node, switch, DKW lantern and yellow contacts for route xw, and
' P7085R_ResetAusSignalWarteschleife later replays the per-route Reset_ and Leucht_ lists.
Option Strict Off
Option Explicit On
Partial Public Class Form7
	Inherits System.Windows.Forms.Form
	
	'+++ Anlagenzustand und Adresse des Signals
	
	'+++ adresse in Gleis

	'+++ weichenstraßen
	
	Private Sub P7080Z_ZielGleis(ByVal x As Byte, ByVal y As Byte, ByVal ZielGleis As Short)
		WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
		WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
		WSBedGrust = SteuStreck_BedGrust(x, y)
		
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		StaZi_TELLAVEL_ZielAuswWeiNr(ZielGleis) = WSWeicheNr
		StaZi_TELLAVEL_ZielAuswWeiGl(ZielGleis) = WSGleisNr
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		'+++ position in Gleis
		Kon_AdrInGleis = 1 'Funktion = Status
		Kon_Richtung = 0
		Kon_Funktion = "A"
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		' The first contact fires only when the target track's signal has value 2.
		Kon_BedSchaltNr = TELLAVEL_SigNr(StaZi_TELLAVEL_Ziel(ZielGleis))
		Kon_BedValue = 2
		P71_KontaktEinfuegen()
		
		'+++ 
		KOGleisNr = SteuStreck_WSGleisNr(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y)
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		' The second contact sits two tracks after the route's own track (WSGleisNr 100 gives
		' contact address 102), at half position in the track and with no condition.
		Kon_KontaktAdresse = CShort(WSGleisNr + 2)
		Kon_AdrInGleis = 0.5 'Funktion = Status 'Belegt M
		Kon_Richtung = 0
		Kon_Funktion = "F"
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
		Return 
	End Sub
	
	''' <summary>
	''' This sets no contact address of its own: it uses whatever KOGleisNr holds, so the caller
	''' must set KOGleisNr first. It targets the signal in TELLAVEL slot 3 with function code
	''' AnzCode.
	''' </summary>
	Private Sub P7081_Status(ByVal AnzCode As Char, ByVal BedSchalt As Short, ByVal BedValue As Byte)
		SigLfdNr = TELLAVEL_SigNr(3)
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = TELLAVEL_GleisNr(3)
		Kon_KontaktAdresseTyp = "M" 'Geamtstatus Signal 1
		Kon_KontaktAdresse = KOGleisNr
		'+++ position in Gleis
		Kon_AdrInGleis = 1 'Funktion = Status
		Kon_Richtung = 0
		Kon_Funktion = AnzCode
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = BedSchalt
		Kon_BedValue = BedValue
		P71_KontaktEinfuegen()
		Return
	End Sub
	
	Private Sub P7085_TELLAVELSteuerstreckenTeil2(ByVal x As Byte, ByVal y As Byte)
		BedArt = SteuStreck_BedArt(x, y)
		BedValue1 = SteuStreck_BedValue1(x, y)
		BedValue2 = SteuStreck_BedValue2(x, y)
		' Letters not listed here produce no contacts. "P" and "Z" both go to the target
		' condition.
		Select Case BedArt
			Case "G" 'Weichenstraße
				P7085G_WeichenStrasseSchalten(x, y, BedValue1)
				
			Case "K" 'Bedingung Knoten
				P7085K_BedingungKnoten(x, y, BedValue1)
				
			Case "W" 'Bedingung Weiche
				P7085W_BedingungWeiche(x, y, BedValue1)
				
			Case "R" 'Reset aus Signalwarteschleife
				P7085R_ResetAusSignalWarteschleife(x, y, BedValue1)
				
			Case "S" 'Signalfreigabe
				P7085S_SignalFreigabe(x, y, BedValue1)
				
			Case "X" 'Warten auf Signalfreigabe
				P7085X_WartenAufSignalFreigabe(x, y, BedValue1)
				
			Case "P", "Z" 'Bedingung Ziel
				P7085Z_BedingungZiel(x, y, BedValue1)
				
		End Select
	End Sub
	
	Private Sub P7085G_WeichenStrasseSchalten(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
		Dim StartGl As Byte 'Lfd. Nr. Fahrstrassenbeginngleis
		Dim ZielGl As Byte 'Lfd. Nr. Fahrstraßenzielgleis
		Dim WegSymbol As Byte
		Dim Weg As Byte
		Dim ind As Short
		Dim Ind1 As Short
		Dim WeiLfdNr As Short
		Dim DKWLatNr As Short
		Dim Ur_ZielNr As Short
		Dim WegCode_a, WegCode_b As Char
		Dim Step_X, Step_Y As Byte
		Dim DKWLat_a As Char
		Dim SigKennBu As String
		
		'**************************************************************************************************
		' Wenn einmal erfolgreich mit TrainControler geschaltet wurde wird OFF geschaltet für die
		' Bit Sequenzen (Symbol 9, Symbol 10, Baustein_in/out, Ausfahrt,...).
		' Desweiteren muß OFF geschaltet werden, wenn wiederholt geschaltet wird z.B. Wegesperre, Schaltbare
		' Bögen
		' Das bedeutet bei vielen Bits sequenzen
		'**************************************************************************************************
		Reset_Ind(xw) = 0
		' Status "1" is written to the start track's signal here, and to the target track's signal
		' in the next block, both triggered from this cell's contact track.
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		StartGl = TELLAVEL_WeiStra_Start(xw)
		ZielGl = TELLAVEL_WeiStra_Ziel(xw)
		SigLfdNr = TELLAVEL_SigNr(StaZi_TELLAVEL_Start(StartGl))
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = TELLAVEL_GleisNr(StaZi_TELLAVEL_Start(StartGl))
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1 'Funktion = Status
		Kon_Richtung = 0
		Kon_Funktion = "1"
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
		
		'*** Rückmeldebestätigung Zielgleis (Träger)
		
		SigLfdNr = TELLAVEL_SigNr(StaZi_TELLAVEL_Ziel(ZielGl))
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = TELLAVEL_GleisNr(StaZi_TELLAVEL_Ziel(ZielGl))
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1 'Funktion = Status
		Kon_Richtung = 0
		Kon_Funktion = "1"
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
		
		'+++ Freie Fahrt signalisieren Gleis belegt (M)
		'+++ wichtig !
		
		P7081_Status("6", 0, 0)
		
		'*** Rücksetzten Signale Folgen Zielgleis Start und ggf. weitere
		' DKW's nach 02/15
		' Lösung: Momentan wird im  letzten Kontakt Reset Bit OF 9001, OF Signale
		' d.h. EEP Funktion -9 wird abgesetzt
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		ZielNr = TELLAVEL_WeiStra_Ziel(xw)
		' ZielNr may be replaced by its turn-back partner below, so Ur_ZielNr keeps the original
		' target for the second contact.
		Ur_ZielNr = ZielNr
		SchaltSigNr = ZielRef(ZielNr)
		SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
		P7010G_KonBauenUndEinfuegen_TypX(True, xw)
		
		ZielGl = TELLAVEL_WeiStra_Ziel(xw)
		
		'***  Symbolparameter des Ziels
		' Beim ungewendeten Gleis alle Gleise ab Richtungswechsel X0 und Symbol 12 löschen
		
		Symbol = GlAnl_GleisSymbol(StaZi_Gleis_X(ZielGl), StaZi_Gleis_Y(ZielGl))
		Ausrichtung = GlAnl_Ausrichtung(StaZi_Gleis_X(ZielGl), StaZi_Gleis_Y(ZielGl))
		
		' A partner index of 255 means there is no partner track, so the turn-back handling is
		' skipped.
		If StaZi_Gleis_P(ZielNr) = 255 Then
		ElseIf Symbol = 12 Then
			' Only a symbol-12 target facing 0 or 2 that is marked as a turn-back track is
			' rerouted to its partner.
			If Ausrichtung = 0 Or Ausrichtung = 2 Then
				Dim ZielNr_x As Byte
				Dim ZielNr_y As Byte
				
				ZielNr_x = StaZi_Gleis_X(ZielNr)
				ZielNr_y = StaZi_Gleis_Y(ZielNr)
				If GlAnl_WendeGleis(ZielNr_x, ZielNr_y) = True Then
					Partner_ZielNr = StaZi_Gleis_P(ZielNr)
					ZielNr = Partner_ZielNr
					SchaltSigNr = ZielRef(ZielNr)
					SchaltSigGleis = SteuStreck_WSGleisNr(StaZi_SchaSi_X(ZielNr), StaZi_SchaSi_Y(ZielNr))
					KOGleisNr = SteuStreck_WSGleisNr(x, y)
					
					Kon_ZielTyp = "M"
					Kon_Typ = "X"
					Kon_ZielNr = SchaltSigNr
					Kon_ZielAdresse = SchaltSigGleis
					Kon_KontaktAdresseTyp = "G"
					Kon_KontaktAdresse = KOGleisNr
					Kon_AdrInGleis = 1
					Kon_Richtung = 0
					Kon_Funktion = "H"
					Kon_Umkehr = False
					Kon_Verzoegerung = 0
					Kon_AnfangOderEnde = "A"
					Kon_Filter = ""
					Kon_Route = ""
					' Both "H" contacts wait until the direction-change signal reads 2: first for
					' ZielGl, then for Ur_ZielNr. Each call to P7010G_Reset follows its contact.
					Kon_BedSchaltNr = TELLAVEL_SigNr(StaZi_TELLAVEL_RiUm(ZielGl))
					Kon_BedValue = 2
					Kon_Signal = ""
					P71_KontaktEinfuegen()
					P7010G_Reset(xw)
					
					GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(StaZi_Gleis_X(Ur_ZielNr), StaZi_Gleis_Y(Ur_ZielNr)))
					' The second contact sits on the EEP track right after the original target
					' track, e.g. EEP id 300 gives 301.
					GleisNr = GleisNr + 1
					Kon_ZielTyp = "M"
					Kon_Typ = "X"
					Kon_ZielNr = SchaltSigNr
					Kon_ZielAdresse = SchaltSigGleis
					Kon_KontaktAdresseTyp = "G"
					Kon_KontaktAdresse = GleisNr
					Kon_AdrInGleis = 1
					Kon_Richtung = 0
					Kon_Funktion = "H"
					Kon_Umkehr = False
					Kon_Verzoegerung = 0
					Kon_AnfangOderEnde = "A"
					Kon_Filter = ""
					Kon_Route = ""
					Kon_BedSchaltNr = TELLAVEL_SigNr(StaZi_TELLAVEL_RiUm(Ur_ZielNr))
					Kon_BedValue = 2
					Kon_Signal = ""
					P71_KontaktEinfuegen()
					P7010G_Reset(xw)
					
				End If
				
			End If
		End If
		
		'+++ Knoten freigeben 
		
		For Step_X = 0 To TELLAVEL_WeiStra_Knoten_Dim
			If TELLAVEL_WeiStra_Knoten(xw, Step_X) <> 0 Then
				If Kno_AnzProKnoten(TELLAVEL_WeiStra_Knoten(xw, Step_X)) > 1 Then
					KnotenNr = TELLAVEL_WeiStra_Knoten(xw, Step_X)
					SchaltSigNr = KnoRef_SchaZiNr(KnotenNr)
					SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr))
					P7010G_KonBauenUndEinfuegen_TypX(True, xw)
				End If
			End If
		Next Step_X
		
		
		'+++ Weichensperren rücksetzten linke Weiche
		
		For Step_X = 0 To TELLAVEL_WeiStra_Weichen_Dim
			' Switch locks are released only for switches used by several routes that this route
			' sets to "R".
			If TELLAVEL_WeiStra_Weichen(xw, Step_X) <> 0 Then
				If TELLAVEL_Weichen_AnzVerwend(TELLAVEL_WeiStra_Weichen(xw, Step_X)) > 1 Then
					If TELLAVEL_WeiStra_WeiStat(xw, Step_X) = "R" Then
						WeicheNr = TELLAVEL_WeiStra_Weichen(xw, Step_X)
						SchaltSigNr = WeiRef_SchaZiNr(WeicheNr)
						SchaltSigGleis = SteuStreck_WSGleisNr(WeiRef_SchaZiGl_X(WeicheNr), WeiRef_SchaZiGl_Y(WeicheNr))
						P7010G_KonBauenUndEinfuegen_TypX(True, xw)
					End If
				End If
			End If
		Next Step_X
		
		'***   Fahrschemakontakte in Reihenfolge einfügen, wenn ermittelte Reihenfolge mit alter nicht f
		SigKennBu = "      "
		For ind = TELLAVEL_WeiStra_ErstStep(xw) To TELLAVEL_WeiStra_ErstStep(xw) + 255
			If (TELLAVEL_WeiStep_X(ind) = 128 Or TELLAVEL_WeiStep_X(ind) = 255) Then
				GoTo ExitLoop
			End If
			Symbol = GlAnl_GleisSymbol(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind))
			Ausrichtung = GlAnl_Ausrichtung(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind))
			DKWLatNr = GlAnl_DKWLatNr(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind))
			DKWLat_a = GlAnl_DKWLat(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind))
			' A lantern code "A" is handled the same as "R".
			If DKWLat_a = "A" Then DKWLat_a = "R"
			WegSymbol = GlAnl_GleisSymbol(StaZi_Gleis_X(TELLAVEL_WeiStra_Start(xw)), StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(xw)))
			Weg = GlAnl_Ausrichtung(StaZi_Gleis_X(TELLAVEL_WeiStra_Start(xw)), StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(xw)))
			' WegCode_b is the previous step's path code, or "M" with Ind1 = 0 for the first step.
			' P81_WegEingangErmitteln uses it with the start track's symbol and direction, which
			' do not change inside the loop.
			If ind <> TELLAVEL_WeiStra_ErstStep(xw) Then
				WegCode_b = TELLAVEL_WeiStep_W(ind - 1)
				Ind1 = ind
			Else
				WegCode_b = "M"
				Ind1 = 0
			End If
			P81_WegEingangErmitteln(Ind1, WegSymbol, Weg, TELLAVEL_WeiStep_R(ind), WegCode_b, WegCode_a)
			' Steps marked "A" or "V" get a switch contact from P78 in mode "A". For symbols 9 and
			' 10 (DKW types), the running-scheme bookkeeping uses the track's running switch id
			' instead of WeicheNr.
			If TELLAVEL_WeiStep_V(ind) = "A" Or TELLAVEL_WeiStep_V(ind) = "V" Then
				Kon_ZielTyp = "G"
				Kon_Typ = "W"
				If TELLAVEL_WeiStep_X(ind) = 9 And TELLAVEL_WeiStep_Y(ind) = 9 Then
					Test_Stop = 1
				End If
				P78_WchGleisNrErmitteln("A", TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind), Symbol, Ausrichtung, TELLAVEL_WeiStep_R(ind), WegCode_a, TELLAVEL_WeiStep_W(ind), WeicheNr, GleisNr, Funktion)
				
				
				Kon_ZielNr = WeicheNr
				Kon_ZielAdresse = GleisNr
				P7010G_KonBauenUndEinfuegen_TypW(Funktion)
				If Symbol = 9 Or Symbol = 10 Then
					WeiLfdNr = GlAnl_LfdWeicheId(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind))
				Else
					WeiLfdNr = WeicheNr
				End If
				P72_WeichenFahrSchemaVerwalten(0, WeiLfdNr, Symbol, Ausrichtung, TELLAVEL_WeiStep_R(ind), TELLAVEL_WeiStep_W(ind))
			End If
			' DKW lanterns sit at offset 6 or 7 from the DKW's EEP track. For directions 0 and 3,
			' "L" uses +6 and any other code +7; for 1 and 2 this is reversed. Example: track 500,
			' direction 2, "L" gives 507.
			If Symbol = 10 And BS1_DKW_Laterne Then
				P82_SchaltParameterDKW(Ausrichtung, DKWLat_a, TELLAVEL_WeiStep_R(ind), WegCode_a, TELLAVEL_WeiStep_W(ind), Funktion)
				If C1.KzFehler Then Exit Sub
				
				Kon_ZielTyp = "G"
				Kon_Typ = "S"
				GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind)))
				Kon_ZielNr = DKWLatNr
				
				Select Case Ausrichtung
					Case 0, 3
						If DKWLat_a = "L" Then
							Kon_ZielAdresse = GleisNr + 6
						Else
							Kon_ZielAdresse = GleisNr + 7
						End If
						
					Case 1, 2
						If DKWLat_a = "L" Then
							Kon_ZielAdresse = GleisNr + 7
						Else
							Kon_ZielAdresse = GleisNr + 6
						End If
				End Select
				
				Kon_KontaktAdresseTyp = "M"
				Kon_KontaktAdresse = KOGleisNr
				Kon_AdrInGleis = 1 'Funktion = Status
				Kon_Richtung = 0
				Kon_Funktion = Funktion
				Kon_AnfangOderEnde = "A"
				Kon_Verzoegerung = 0
				Kon_Umkehr = False
				Kon_Filter = ""
				Kon_Route = ""
				Kon_Signal = ""
				Kon_SigHalt = 2
				Kon_SigFahrt = 1
				P71_KontaktEinfuegen()
			End If
			
			' The second pass, mode "P", also runs for every DKW (symbol 9 or 10). A step can
			' therefore get both an "A" and a "P" contact. Symbols 1, 2, 8 and 11 get no contact
			' here, only the running-scheme entry.
			If TELLAVEL_WeiStep_V(ind) = "P" Or Symbol = 9 Or Symbol = 10 Then
					Kon_ZielTyp = "G"
					Kon_Typ = "W"
					P78_WchGleisNrErmitteln("P", TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind), Symbol, Ausrichtung, TELLAVEL_WeiStep_R(ind), WegCode_a, TELLAVEL_WeiStep_W(ind), WeicheNr, GleisNr, Funktion)
					If Symbol = 9 Or Symbol = 10 Then
						WeiLfdNr = GlAnl_LfdWeicheId(TELLAVEL_WeiStep_X(ind), TELLAVEL_WeiStep_Y(ind))
					Else
						WeiLfdNr = WeicheNr
					End If
					If Symbol <> 1 And Symbol <> 2 And Symbol <> 8 And Symbol <> 11 Then
						Kon_ZielNr = WeicheNr
						Kon_ZielAdresse = GleisNr
						P7010G_KonBauenUndEinfuegen_TypW(Funktion)
					End If
					P72_WeichenFahrSchemaVerwalten(0, WeiLfdNr, Symbol, Ausrichtung, TELLAVEL_WeiStep_R(ind), TELLAVEL_WeiStep_W(ind))
			End If
		Next ind
		' Ending on the sentinel jumps past this check, so the error flag is then tested only
		' after P7087.
		If C1.KzFehler Then Exit Sub
ExitLoop: 

		'+++ Gelb Ausleuchtung
		P7087_TELLAVELAusleuchten_Aktiv(xw, StartGl, ZielGl, WegSymbol, Weg, WegCode_b, WegCode_a, SigKennBu, "G")
		If C1.KzFehler Then Exit Sub

		' ind-1 is the last real step. Its neighbouring column, one lower when its direction is
		' "W" and one higher otherwise, holds the signal that gets status "2" (last X = 14 with
		' "W" gives column 13). If the first step is already the sentinel, ind-1 is the step
		' before the route's first one.
		If TELLAVEL_WeiStep_R(ind - 1) = "W" Then
			Step_Y = CByte(TELLAVEL_WeiStep_X(ind - 1) - 1)
		Else
			Step_Y = CByte(TELLAVEL_WeiStep_X(ind - 1) + 1)
		End If
		SigLfdNr = TELLAVEL_SigNr(GlAnl_TELLAVEL_Symbol(Step_Y, TELLAVEL_WeiStep_Y(ind - 1)))
		Kon_ZielTyp = "M"
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = TELLAVEL_GleisNr(GlAnl_TELLAVEL_Symbol(Step_Y, TELLAVEL_WeiStep_Y(ind - 1)))
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1 'Funktion = Status
		Kon_Richtung = 0
		Kon_Funktion = "2"
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()

		' Kon_ZielAdresse still holds the signal track of the contact just inserted.
		P7087A_GelbAusleuchtungSpeichern(xw, SigLfdNr, Kon_ZielAdresse)

	End Sub
	
	Private Sub P7085K_BedingungKnoten(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
		Dim Knoten As Byte
		' CByte raises an overflow error when xw is outside 0 to 255.
		Knoten = CByte(xw)
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
		WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
		WSBedGrust = SteuStreck_BedGrust(x, y + 1)
		
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "F"
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		' The contact on the next row's switch route is conditioned on the node's switching signal
		' number; P7086 then clears the pending condition.
		Kon_BedSchaltNr = KnoRef_SchaZiNr(Knoten)
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
		
		P7086_BedingungZuruecksetzen()
	End Sub
	
	''' <summary>
	''' Route data comes from the row above (y-1). Later contacts change only a few Kon_ fields, so
	''' the rest carry over from the first contact.
	''' </summary>
	Private Sub P7085R_ResetAusSignalWarteschleife(ByVal x As Byte, ByVal y As Byte, ByVal xw As Short)
		'+++ Gleis belegt M
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		WSGleisNr = SteuStreck_WSGleisNr(x, y - 1)
		WSWeicheNr = SteuStreck_WSWeicheNr(x, y - 1)
		WSBedGrust = SteuStreck_BedGrust(x, y - 1)
		
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M" 'Geamtstatus Signal 1
		Kon_KontaktAdresse = KOGleisNr
		'+++ position in Gleis
		Kon_AdrInGleis = 1 'Funktion = Status
		Kon_Richtung = 0
		Kon_Funktion = "F"
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 2
		P71_KontaktEinfuegen()
		
		'+++ Reset Weiche 2 Gleise vorher aus
		
		KOGleisNr = SteuStreck_WSGleisNr(x, y - 2)
		' Same switch target, but the contact moves two rows up and fires unconditionally with
		' function "A". This y-2 address then stays the contact address for everything below.
		Kon_KontaktAdresse = KOGleisNr
		Kon_Funktion = "A"
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
		
		Dim ind As Short
		
		' Entries recorded for route xw are replayed; with Reset_Ind(xw) = 0 none are, but the
		' signal values below are still set.
		For ind = 0 To Reset_Ind(xw) - 1
			
			Kon_ZielNr = CShort(Reset_ZielNr(xw, ind))
			Kon_ZielAdresse = CShort(Reset_ZielAdresse(xw, ind))
			Kon_Funktion = "F"
			Kon_SigHalt = 2 'Wert 2 (2 = Rot, 1 = Grün, 0 = Aus, 4 "Blinky" ober  8 "Blinky" unten)
			Kon_SigFahrt = 1
			P71_KontaktEinfuegen()
		Next 
		
		'+++ Signalstatus auf Anzahl der Signale dieser Strecke = 1 (1 zulassige Anz.
		
		SigLfdNr = TELLAVEL_SigNr(2)
		Kon_Typ = "B"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = TELLAVEL_GleisNr(2)
		Kon_KontaktAdresseTyp = "M" 'Gesamtstatus Signal 1
		Kon_Funktion = "1"
		' Halt and go values are swapped against the reset loop above, and they stay in place for
		' the illumination loop and the last contact, which do not reset them.
		Kon_SigHalt = 1
		Kon_SigFahrt = 2
		P71_KontaktEinfuegen()
		
		'+++ Signalzeichen rücksetzten
		
		For ind = 0 To Leucht_Ind(xw) - 1
			
			Kon_ZielNr = Leucht_SigLfdNr(xw, ind)
			Kon_ZielAdresse = Leucht_ZielAdresse(xw, ind)
			Kon_Funktion = "1"
			P71_KontaktEinfuegen()
		Next 
		
		'+++ Reset Weiche vor Gestern (Start + 3) alle Stati zurücksetzen
		
		WSGleisNr = SteuStreck_WSGleisNr(TELLAVEL_WeiStra_AnmWeich_X(xw), TELLAVEL_WeiStra_AnmWeich_Y(xw))
		WSWeicheNr = SteuStreck_WSWeicheNr(TELLAVEL_WeiStra_AnmWeich_X(xw), TELLAVEL_WeiStra_AnmWeich_Y(xw))
		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "F"
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		P71_KontaktEinfuegen()
	End Sub
End Class
