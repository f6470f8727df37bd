' Turns cells of the track and control grids into contact records for the layout. Every emitter
' fills the shared Kon_* fields and then calls P71_KontaktEinfuegen. Any field it does not assign
' keeps the value left by the previous emitter. Track and switch addresses are looked up by grid
' coordinates through SteuStreck_WSGleisNr and SteuStreck_WSWeicheNr. P7080 picks a handler from
' the control code of a cell. P7080S saves a switch number and a track per start track, and P7080W
' reads that track back later, so P7080S must run first for the same start track.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class Form7
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Emits one release contact for each of the four node positions QA to QD of entry x whose X
	''' coordinate is nonzero. All of them share the target signal and track looked up once from
	''' KnotenNr.
	''' </summary>
	Private Sub P7042_KnotenFreigeben(ByVal x As Short, ByVal KnotenNr As Short)
		
		Dim KzKno_EingPosA As Char
		Dim Symbol2Char As Char
		Dim KraBogU180 As Byte
		Dim Symbol1Char As String
		
		
		' Each position overwrites all three characters with Mid, so nothing from an earlier
		' position is left behind in the reused buffer.
		Symbol1Char = "   "
		SchaltSigNr = KnoRef_SchaZiNr(KnotenNr) 
		SchaltSigGleis = SteuStreck_WSGleisNr(KnoRef_SchaZiGl_X(KnotenNr), KnoRef_SchaZiGl_Y(KnotenNr)) 
		' Set once before the position blocks and not touched by P7043, so every contact emitted
		' here points at the same target.
		Kon_ZielNr = SchaltSigNr
		Kon_ZielAdresse = SchaltSigGleis
		
		' A zero X coordinate marks an unused position, and that position gets no contact.
		If Kno_LoeQA_PosX(x)  <> 0 Then 'Knoten QA 
			Symbol = GlAnl_GleisSymbol(Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x))
			Ausrichtung = CByte((GlAnl_Ausrichtung(Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x))).ToString("00"))
			' Builds the key as a two-digit symbol followed by one orientation digit. For example,
			' symbol 7 with orientation 3 gives "073".
			Mid(Symbol1Char, 1, 2) = Symbol.ToString("00")
			Mid(Symbol1Char, 3, 1) = Ausrichtung.ToString("0")
			' KraBogU180, Symbol2Char, Richtung and KzKno_EingPosA are read after this call, so
			' the values in them at that point decide the track offset, the start or end choice
			' and the contact direction.
			P84_KonPosKnotenErmitteln("A"c, Symbol1Char, KraBogU180, Symbol2Char, Richtung, KzKno_EingPosA)
			GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x)))
			' The contact goes on the track id found at the cell plus the offset KraBogU180. An
			' offset of 1 on track id 120 gives 121.
			GleisNr = GleisNr + KraBogU180
			P7043_KnotenKontakteAusgeben(Symbol2Char, KzKno_EingPosA, Kno_LoeQA_PosX(x), Kno_LoeQA_PosY(x))
		End If
		
		If Kno_LoeQB_PosX(x)  <> 0 Then 'Knoten QB 
			Symbol = GlAnl_GleisSymbol(Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x))
			Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x))
			Mid(Symbol1Char, 1, 2) = Symbol.ToString("00")
			Mid(Symbol1Char, 3, 1) = Ausrichtung.ToString("0")
			P84_KonPosKnotenErmitteln("B"c, Symbol1Char, KraBogU180, Symbol2Char, Richtung, KzKno_EingPosA)
			GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x)))
			GleisNr = GleisNr + KraBogU180
			P7043_KnotenKontakteAusgeben(Symbol2Char, KzKno_EingPosA, Kno_LoeQB_PosX(x), Kno_LoeQB_PosY(x))
		End If
		
		If Kno_LoeQC_PosX(x)  <> 0 Then 'Knoten QC 
			Symbol = GlAnl_GleisSymbol(Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x))
			Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x))
			Mid(Symbol1Char, 1, 2) = Symbol.ToString("00")
			Mid(Symbol1Char, 3, 1) = Ausrichtung.ToString("0")
			P84_KonPosKnotenErmitteln("C"c, Symbol1Char, KraBogU180, Symbol2Char, Richtung, KzKno_EingPosA)
			GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x)))
			GleisNr = GleisNr + KraBogU180
			P7043_KnotenKontakteAusgeben(Symbol2Char, KzKno_EingPosA, Kno_LoeQC_PosX(x), Kno_LoeQC_PosY(x))
		End If
		
		If Kno_LoeQD_PosX(x)  <> 0 Then 'Knoten QD 
			Symbol = GlAnl_GleisSymbol(Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x))
			Ausrichtung = GlAnl_Ausrichtung(Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x))
			Mid(Symbol1Char, 1, 2) = Symbol.ToString("00")
			Mid(Symbol1Char, 3, 1) = Ausrichtung.ToString("0")
			P84_KonPosKnotenErmitteln("D"c, Symbol1Char, KraBogU180, Symbol2Char, Richtung, KzKno_EingPosA)
			GleisNr = EEP_GleisId(GlAnl_GleisNummerInd(Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x)))
			GleisNr = GleisNr + KraBogU180
			P7043_KnotenKontakteAusgeben(Symbol2Char, KzKno_EingPosA, Kno_LoeQD_PosX(x), Kno_LoeQD_PosY(x))
		End If
		
	End Sub
	
	
	''' <summary>
	''' Fills the track-contact fields for the track in the global GleisNr, then inserts the
	''' contact. KzAnfEnde selects the position within the track. Kon_ZielTyp and Kon_Typ are not
	''' assigned here, so the values the caller left in them are used.
	''' </summary>
	Private Sub P7043_KnotenKontakteAusgeben(ByVal KzAnfEnde As Char, ByVal GleisLaengenTyp As Char, ByVal x As Byte, ByVal y As Byte)
		Kon_KontaktAdresseTyp = "G"c
		Kon_KontaktAdresse = GleisNr
		
		' "A" puts the contact at position 1. Any other value puts it at the middle of the track.
		If KzAnfEnde = "A" Then
			Kon_AdrInGleis = 1
		Else
			' Half the track length rounded to one decimal through a string. For example, length
			' 25 gives "12.5". Formatting and CSng both use the current culture, so the round trip
			' keeps the value.
			ArbInGleis = (EEP_Laenge(GlAnl_GleisNummerInd(x, y)) / 2).ToString("#0.0")
			Kon_AdrInGleis = CSng(ArbInGleis)
		End If
		Kon_Richtung = Richtung
		Kon_Funktion = "1"c
		Kon_Umkehr = False
		' The delay comes from the shared SignalFreigVerz setting and is the same for all release
		' contacts.
		Kon_Verzoegerung = SignalFreigVerz
		Kon_AnfangOderEnde = "E"c
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		Kon_Signal = ""
		Kon_SigHalt = 2
		Kon_SigFahrt = 1
		
		P71_KontaktEinfuegen()
		
	End Sub
	
	
	''' <summary>
	''' Emits two contacts for the start signal track. The first is fired on that same track, and
	''' the second is fired from the reset track with function "H".
	''' </summary>
	Private Sub P7050_StartSignalUndSchaltauto()
		
		'Kontakte  (für Startsignaleingang)
		
		Kon_ZielTyp = "M"c
		' Kon_ZielTyp and Kon_Typ are not reassigned before the second contact, so both contacts
		' carry "M" and "X".
		Kon_Typ = "X"c
		SigGleisNr = SteuStreck_WSGleisNr(StartSig_X, StartSig_Y)
		Kon_ZielNr = 9901
		Kon_ZielAdresse = SigGleisNr
		Kon_KontaktAdresseTyp = "M"c
		' The contact sits on the same track as its target.
		Kon_KontaktAdresse = Kon_ZielAdresse
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "X"c
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"c
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		Kon_SigHalt = 2
		Kon_SigFahrt = 1
		
		P71_KontaktEinfuegen()
		
		' For the second contact only the target number and the contact track change. It is
		' triggered from the reset cell instead of the signal track.
		SigGleisNr = SteuStreck_WSGleisNr(StartSig_X, StartSig_Y)
		Kon_ZielNr = 9900
		Kon_ZielAdresse = SigGleisNr
		
		KOGleisNr = SteuStreck_WSGleisNr(Reset_X, Reset_Y)
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "H"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		Kon_SigHalt = 2
		Kon_SigFahrt = 1
		
		P71_KontaktEinfuegen()
		
	End Sub
	
	
	Private Sub P7061_FeststellenObEndgleis(ByVal PosX As Byte, ByRef KzEndgleis As Char)
	End Sub
	
	
	''' <summary>
	''' Reads the control code and its two values for cell (x, y), then calls the matching handler.
	''' BedValue2 is used only by code "A". Any code not listed emits nothing.
	''' </summary>
	Private Sub P7080_TELLAVELSteuerstrecken(ByVal x As Byte, ByVal y As Byte)
		
		BedArt = SteuStreck_BedArt(x, y)
		BedValue1 = SteuStreck_BedValue1(x, y)
		BedValue2 = SteuStreck_BedValue2(x, y)
		
		Select Case BedArt
			Case "S"c
				P7080S_StartGleis(x, y, BedValue1)
			Case "Z"c
				P7080Z_ZielGleis(x, y, BedValue1)
			Case "W"c
				P7080W_StartImZielEinstellungen(x, y, BedValue1)
			Case "A"c
				P7080A_AnmeldeWeicheSchalten(x, y, BedValue1, BedValue2)
			Case "F"c
				P7080F_FehlerhafteZielauswahl(x, y, BedValue1)
			Case "E"c
				P7080E_EingangTELLAVEL()
		End Select
		
	End Sub
	
	
	
	''' <summary>
	''' Emits one "A" contact that sets the registration switch for the route from StartGleis to
	''' ZielGleis. The contact is fired from the control track at (x, y).
	''' </summary>
	Private Sub P7080A_AnmeldeWeicheSchalten(ByVal x As Byte, ByVal y As Byte, ByVal StartGleis As Short, ByVal ZielGleis As Short)
		
		Dim Lfd As Short
		
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		
		'Adressdaten in Weichstraßentabellen eintragen:
		For Lfd = 0 To TELLAVEL_WeiStra_Ind Step 1
			' The loop does not stop at a match, so the last matching row wins. With no match,
			' WSGleisNr and WSWeicheNr keep the values of the last handler that set them.
			If (TELLAVEL_WeiStra_Start(Lfd) = StartGleis) And (TELLAVEL_WeiStra_Ziel(Lfd) = ZielGleis) Then
				WSGleisNr = SteuStreck_WSGleisNr(TELLAVEL_WeiStra_AnmWeich_X(Lfd), TELLAVEL_WeiStra_AnmWeich_Y(Lfd))
				WSWeicheNr = SteuStreck_WSWeicheNr(TELLAVEL_WeiStra_AnmWeich_X(Lfd), TELLAVEL_WeiStra_AnmWeich_Y(Lfd))
				WSBedGrust = SteuStreck_BedGrust(TELLAVEL_WeiStra_AnmWeich_X(Lfd), TELLAVEL_WeiStra_AnmWeich_Y(Lfd))
			End If
		Next 
		 				
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "A"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P71_KontaktEinfuegen()
		
	End Sub
	
	
	''' <summary>
	''' Emits the fixed contact set for the TELLAVEL entry. It covers direction switches, resource
	''' switches, reset contacts and status displays. Each switch contact sets only its target,
	''' trigger track, function, delay and condition, and P7080E01_Ausgabe fills the common fields.
	''' Several pairs use opposite functions on the same switch, so both settings are covered by one
	''' trigger track.
	''' </summary>
	Private Sub P7080E_EingangTELLAVEL()
		
		'Richtungsweichen
		
		WSBedGrust = SteuStreck_BedGrust(TELLAVELWeicheEin_X, TELLAVELWeicheEin_Y)
		
		'Schalten, wenn belegt:
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheEin_X, TELLAVELWeicheEin_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheEin_X, TELLAVELWeicheEin_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaEinGleis_X, TELLAVELSchaEinGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		' Conditioned on signal TELLAVEL_SigNr(1) being at value 3. The exit contacts below use values
		' 2 and 3 for their two settings.
		Kon_BedSchaltNr = TELLAVEL_SigNr(1)
		Kon_BedValue = 3
		
		P7080E01_Ausgabe()
		
		' The sync entry switch gets an immediate "A" contact here and a delayed "F" contact from
		' the same track next. The sync exit switch is handled the same way afterwards.
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheSynEin_X, TELLAVELWeicheSynEin_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheSynEin_X, TELLAVELWeicheSynEin_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaSynEinGleis_X, TELLAVELSchaSynEinGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P7080E01_Ausgabe()
		
		' Same switch and contact track as the "A" contact above, but this "F" contact fires after
		' TELLAVEL_SynchronZeit.
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheSynEin_X, TELLAVELWeicheSynEin_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheSynEin_X, TELLAVELWeicheSynEin_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaSynEinGleis_X, TELLAVELSchaSynEinGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = TELLAVEL_SynchronZeit
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheSynAus_X, TELLAVELWeicheSynAus_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheSynAus_X, TELLAVELWeicheSynAus_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaSynAusGleis_X, TELLAVELSchaSynAusGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheSynAus_X, TELLAVELWeicheSynAus_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheSynAus_X, TELLAVELWeicheSynAus_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaSynAusGleis_X, TELLAVELSchaSynAusGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = TELLAVEL_SynchronZeit
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P7080E01_Ausgabe()
		
		'Schalten, wenn nicht belegt:
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheEin_X, TELLAVELWeicheEin_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheEin_X, TELLAVELWeicheEin_Y)
		
		' The entry switch is set back with "F" from the sync exit track, with no delay and no
		' condition.
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaSynAusGleis_X, TELLAVELSchaSynAusGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P7080E01_Ausgabe()
		
		' The exit switch goes to "A" when signal TELLAVEL_SigNr(1) is at 2 and to "F" when it is
		' at 3. Both are triggered from the same track.
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheAus_X, TELLAVELWeicheAus_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheAus_X, TELLAVELWeicheAus_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaAusGleis_X, TELLAVELSchaAusGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(1)
		Kon_BedValue = 2
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheAus_X, TELLAVELWeicheAus_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheAus_X, TELLAVELWeicheAus_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaAusGleis_X, TELLAVELSchaAusGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(1)
		Kon_BedValue = 3
		
		P7080E01_Ausgabe()
		
		'Resourcen schalten (wie B)
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheResSta_X, TELLAVELWeicheResSta_Y)
		' Conditioned on signal TELLAVEL_SigNr(2). The start resource switch goes to "A" at 1 and
		' "F" at 2. The target and work resource switches below use the reverse pairing, "F" at 1
		' and "A" at 2.
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheResSta_X, TELLAVELWeicheResSta_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaResStaGleis_X, TELLAVELSchaResStaGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 1
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheResSta_X, TELLAVELWeicheResSta_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheResSta_X, TELLAVELWeicheResSta_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaResStaGleis_X, TELLAVELSchaResStaGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 2
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheResZie_X, TELLAVELWeicheResZie_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheResZie_X, TELLAVELWeicheResZie_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaResZieGleis_X, TELLAVELSchaResZieGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 1
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheResZie_X, TELLAVELWeicheResZie_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheResZie_X, TELLAVELWeicheResZie_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaResZieGleis_X, TELLAVELSchaResZieGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 2
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheResArb_X, TELLAVELWeicheResArb_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheResArb_X, TELLAVELWeicheResArb_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaResArbGleis_X, TELLAVELSchaResArbGleis_Y)
		Kon_Funktion = "F"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 1
		
		P7080E01_Ausgabe()
		
		Kon_ZielNr = SteuStreck_WSWeicheNr(TELLAVELWeicheResArb_X, TELLAVELWeicheResArb_Y)
		Kon_ZielAdresse = SteuStreck_WSGleisNr(TELLAVELWeicheResArb_X, TELLAVELWeicheResArb_Y)
		
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(TELLAVELSchaResArbGleis_X, TELLAVELSchaResArbGleis_Y)
		Kon_Funktion = "A"c
		Kon_Verzoegerung = 0
		Kon_BedSchaltNr = TELLAVEL_SigNr(2)
		Kon_BedValue = 2
		
		P7080E01_Ausgabe()
		
		'Reset-Kontakte:
		KOGleisNr = SteuStreck_WSGleisNr(Aus_GSMS_GSER_X, Aus_GSMS_GSER_Y)
		' P7080E02_Reset fires all its reset contacts from KOGleisNr, so that value must be set
		' just before the call.
		P7080E02_Reset()
		
		'Statusanzeigen:
		
		KOGleisNr = SteuStreck_WSGleisNr(TELLAVELSchaStaAusGleis_X, TELLAVELSchaStaAusGleis_Y)
		' Each status display gets its own trigger track in KOGleisNr and a code character. Codes
		' 1 to 5 and 7 are emitted, and 6 is not used.
		P7081_Status("1"c, 0, 0)
		
		KOGleisNr = SteuStreck_WSGleisNr(TELLAVELSchaSynEinGleis_X, TELLAVELSchaSynEinGleis_Y)
		P7081_Status("2"c, 0, 0)
		
		KOGleisNr = SteuStreck_WSGleisNr(TELLAVELSchaSynAusGleis_X, TELLAVELSchaSynAusGleis_Y)
		P7081_Status("3"c, 0, 0)
		
		KOGleisNr = SteuStreck_WSGleisNr(TELLAVELSchaAusGleis_X, TELLAVELSchaAusGleis_Y)
		P7081_Status("4"c, 0, 0)
		
		KOGleisNr = SteuStreck_WSGleisNr(TELLAVELSchaStaEinZiSch_X, TELLAVELSchaStaEinZiSch_Y)
		P7081_Status("5"c, 0, 0)
		
		KOGleisNr = SteuStreck_WSGleisNr(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y)
		P7081_Status("7"c, 0, 0)
	End Sub
	
	
	''' <summary>
	''' Fills the fields common to every TELLAVEL switch contact and inserts it. Kon_Signal,
	''' Kon_SigHalt and Kon_SigFahrt are not set, so they keep earlier values.
	''' </summary>
	Private Sub P7080E01_Ausgabe()
		'Einsetzen der Kontaktwerte und Ausgabe:
		
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_KontaktAdresseTyp = "M"c
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_AnfangOderEnde = "A"c
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		
		P71_KontaktEinfuegen()
	End Sub
	
	
	''' <summary>
	''' Emits one "B" contact with function "1" for each TELLAVEL entry from 1 to TELLAVEL_Index
	''' except types "Sym" and "Ein". Each targets that entry's signal and track and is fired from
	''' the KOGleisNr set by the caller. An index below 1 emits nothing.
	''' </summary>
	Private Sub P7080E02_Reset()
		
		Dim Lfd As Short
		
		'Reset
		For Lfd = 1 To TELLAVEL_Index Step 1
			If (TELLAVEL_Typ(Lfd) <> "Sym") And (TELLAVEL_Typ(Lfd) <> "Ein") Then
				
				SigLfdNr = TELLAVEL_SigNr(Lfd)
				Kon_ZielTyp = "M"c
				Kon_Typ = "B"c
				Kon_ZielNr = SigLfdNr
				Kon_ZielAdresse = TELLAVEL_GleisNr(Lfd)
				Kon_KontaktAdresseTyp = "M"c
				Kon_KontaktAdresse = KOGleisNr
				Kon_AdrInGleis = 1
				Kon_Richtung = 0
				Kon_Funktion = "1"c
				Kon_Umkehr = False
				Kon_Verzoegerung = 0
				Kon_AnfangOderEnde = "A"c
				Kon_Filter = ""
				Kon_Route = ""
				Kon_BedSchaltNr = 0
				Kon_BedValue = 0
				
				P71_KontaktEinfuegen()
			End If 
		Next 
	End Sub
	
	''' <summary>
	''' Emits two contacts fired from control track (x, y) when a wrong target is chosen. The first
	''' sets the target-selection switch saved for ZielGleis to "F". The second sends function "3"
	''' to the signal of the target entry.
	''' </summary>
	Private Sub P7080F_FehlerhafteZielauswahl(ByVal x As Byte, ByVal y As Byte, ByVal ZielGleis As Short)
		
		'StaZi_TELLAVEL_ZielAusw
		WSGleisNr = StaZi_TELLAVEL_ZielAuswWeiGl(ZielGleis)
		WSWeicheNr = StaZi_TELLAVEL_ZielAuswWeiNr(ZielGleis)
		WSBedGrust = SteuStreck_BedGrust(x, y)
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "F"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P71_KontaktEinfuegen()
		
		'Bedienungssignal TELLAVELAusfahrt aus:
		SigLfdNr = TELLAVEL_SigNr(StaZi_TELLAVEL_Ziel(ZielGleis))
		
		' The signal contact is conditioned on that same signal being at 2. It therefore acts only
		' while the signal holds that value.
		Kon_ZielTyp = "M"c
		Kon_Typ = "B"c
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = TELLAVEL_GleisNr(StaZi_TELLAVEL_Ziel(ZielGleis))
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "3"c
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"c
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = TELLAVEL_SigNr(StaZi_TELLAVEL_Ziel(ZielGleis))
		Kon_BedValue = CByte("2")
		
		P71_KontaktEinfuegen()
		
	End Sub
	
	
	''' <summary>
	''' Emits the contacts for a start track whose control cell is (x, y). The switch is read from
	''' the cell below, (x, y + 1). The contact that sets it back is placed one column to the right,
	''' at (x + 1, y + 1). For example, cell (4, 7) uses the switch at (4, 8) and the reset track at
	''' (5, 8).
	''' </summary>
	Private Sub P7080S_StartGleis(ByVal x As Byte, ByVal y As Byte, ByVal StartGleis As Short)
		
		WSGleisNr = SteuStreck_WSGleisNr(x, y + 1)
		WSWeicheNr = SteuStreck_WSWeicheNr(x, y + 1)
		WSBedGrust = SteuStreck_BedGrust(x, y)
		KOGleisNr = SteuStreck_WSGleisNr(x, y)
		
		'Sichern der Weichenaddresse zur Ansteuerung als Ziel: 
		'Problem: Unterschiedliche Gleisadressen für das Einstellen als Start und das Ausschalten als Ziel. 
		'(Beide Gleisadressen mit Reedkontakt abzuprüfen ist störanfällig)
		'Lösung: Sichern der Gleisadresse zu diesem Zweck in P7080S_StartGleis: 
		
		StaZi_TELLAVEL_StartAuswWeiNr(StartGleis) = WSWeicheNr
		' P7080W_StartImZielEinstellungen later reads this saved track as its trigger track. A
		' start track with no earlier P7080S call leaves that handler with whatever the array
		' holds.
		StaZi_TELLAVEL_StartAuswWeiGl(StartGleis) = SteuStreck_WSGleisNr(x + 1, y + 1)
		
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "A"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		' The "A" contact fires only while the signal of the start entry for StartGleis is at 2.
		Kon_BedSchaltNr = TELLAVEL_SigNr(StaZi_TELLAVEL_Start(StartGleis))
		Kon_BedValue = 2
		
		P71_KontaktEinfuegen()
		
		' The second contact uses the same switch and target as the first. It changes only the
		' trigger track and the function, and it has no condition.
		KOGleisNr = SteuStreck_WSGleisNr(x + 1, y + 1)
		
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "F"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P71_KontaktEinfuegen()
		
	End Sub
	
	
	''' <summary>
	''' Emits two contacts for the switch at (x, y). Function "A" fires from the track that P7080S
	''' saved for StartGleis, and function "F" fires from the Aus_GZMS_GAMS track. That second track
	''' is also the trigger of status code 7 in P7080E_EingangTELLAVEL.
	''' </summary>
	Private Sub P7080W_StartImZielEinstellungen(ByVal x As Byte, ByVal y As Byte, ByVal StartGleis As Short)
		
		WSGleisNr = SteuStreck_WSGleisNr(x, y)
		WSWeicheNr = SteuStreck_WSWeicheNr(x, y)
		WSBedGrust = SteuStreck_BedGrust(x, y)
		KOGleisNr = StaZi_TELLAVEL_StartAuswWeiGl(StartGleis)
		
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "A"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P71_KontaktEinfuegen()
		
		' The reset contact for every start track shares this one trigger track, so one pass over
		' it returns all these switches to "F".
		KOGleisNr = SteuStreck_WSGleisNr(Aus_GZMS_GAMS_X, Aus_GZMS_GAMS_Y)
		
		Kon_ZielTyp = "M"c
		Kon_Typ = "W"c
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"c
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "F"c
		Kon_AnfangOderEnde = "A"c
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		
		P71_KontaktEinfuegen()
		
	End Sub
End Class
