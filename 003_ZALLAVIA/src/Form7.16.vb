' Builds contact entries for the generated layout by filling the shared Kon_ fields and then
' calling P71_KontaktEinfuegen once per contact, so each call sees whatever the Kon_ fields hold
' at that moment. The cell procedures P7010S, P7010W and P7010Z take one grid cell x,y, look up
' track and switch numbers in the SteuStreck_ tables and emit one or two contacts. P7020 and P7040
' scan the whole grid from C1.Glx_Low..Glx_High by C1.Gly_Low..Gly_High and emit signal, stop,
' turnaround, crossing-lantern and release contacts. P7040 first propagates target flags between
' paired signals, then writes target releases, then calls P77, then releases shared switches
' through P7041 and finally marks nodes. Any Kon_ field a procedure does not assign keeps the
' value from the previous contact.
Option Strict Off
Option Explicit On
Partial Public Class Form7
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Emits two contacts for the signal in cell x,y. The first sits on the signal's own track with
	''' function "X", halt code 2 and drive code 1. The second reuses every field of the first and
	''' only moves the contact to the track at Reset_X,Reset_Y with function "F".
	''' </summary>
	Private Sub P7010S_SchalterSignale(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

		SigGleisNr = SteuStreck_WSGleisNr(x, y)
		SigLfdNr = SteuStreck_BedValue1(x, y)

		Kon_ZielTyp = "M"
		Kon_Typ = "X"
		Kon_ZielNr = SigLfdNr
		Kon_ZielAdresse = SigGleisNr
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = Kon_ZielAdresse
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = "X"
		Kon_Umkehr = False
		Kon_Verzoegerung = 0
		Kon_AnfangOderEnde = "A"
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0
		Kon_SigHalt = 2
		Kon_SigFahrt = 1

		P71_KontaktEinfuegen()

		' Target, type and signal codes stay as set for the first contact, so the reset track
		' drives the same signal.
		Kon_KontaktAdresse = SteuStreck_WSGleisNr(Reset_X, Reset_Y)
		Kon_Funktion = "F"
		Kon_Verzoegerung = 0

		P71_KontaktEinfuegen()
	End Sub

	''' <summary>
	''' Emits two contacts that set a switch lying in the neighbouring cell. The first sits on the
	''' controlling cell's track at position 1, with the condition switch number taken from
	''' WeiRef_SchaZiNr. The second sits on the switch's own track +1 or +2 at position 0.5. The
	''' basic position is read from the controlling cell x,y.
	''' </summary>
	Private Sub P7010W_BedingungWeichen(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

		Dim WeicheGrund As Char
		Dim WeicheGrund2 As Char
		Dim WeicheMitte As Char
		Dim Xp As Byte
		Dim Yp As Byte
		Dim Xx As Byte
		Dim Yx As Byte

		' "X" looks one cell to the right and "Y" one cell down. Any other value leaves Xx and Yx
		' at their default 0, so cell 0,0 is read.
		Select Case SteuStreck_BedRicht(x, y)
			Case "X"
				Xx = x + 1
				Yx = y
			Case "Y"
				Xx = x
				Yx = y + 1
		End Select

		WSGleisNr = SteuStreck_WSGleisNr(Xx, Yx)
		WSWeicheNr = SteuStreck_WSWeicheNr(Xx, Yx)
		WSBedGrust = SteuStreck_BedGrust(x, y)

		KOGleisNr = SteuStreck_WSGleisNr(x, y)

		' Worked case: BedGrust "A" makes the first contact set "F" and the second contact set "A"
		' on track WSGleisNr+1. Any value other than "A" or "F" leaves both Chars at their
		' default.
		Select Case WSBedGrust
			Case "A"
				WeicheGrund = "F"
				WeicheMitte = "A"
			Case "F"
				WeicheGrund = "A"
				WeicheMitte = "F"
		End Select

		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = WeicheGrund
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = C1.WeiRef_SchaZiNr(SteuStreck_BedValue1(x, y))
		Kon_BedValue = 0

		P71_KontaktEinfuegen()

		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		' Only "A" selects the +1 track. Every other value, not just "F", selects +2.
		If WSBedGrust = "A" Then
			Kon_KontaktAdresse = WSGleisNr + 1
		Else
			Kon_KontaktAdresse = WSGleisNr + 2
		End If
		Kon_AdrInGleis = 0.5
		Kon_Richtung = 0
		Kon_Funktion = WeicheMitte
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0

		P71_KontaktEinfuegen()

	End Sub

	''' <summary>
	''' Works like P7010W_BedingungWeichen, with two differences: the basic position is read from
	''' the neighbouring switch cell Xx,Yx, and the condition switch number comes from C1.ZielRef.
	''' </summary>
	Private Sub P7010Z_BedingungZiele(ByVal x As Byte, ByVal y As Byte, ByVal DA As Short, ByVal B2 As Short)

		Dim WeicheGrund As Char
		Dim WeicheGrund2 As Char
		Dim WeicheMitte As Char

		Dim Xp As Byte
		Dim Yp As Byte
		Dim Xx As Byte
		Dim Yx As Byte

		Select Case SteuStreck_BedRicht(x, y)
			Case "X"
				Xx = x + 1
				Yx = y
			Case "Y"
				Xx = x
				Yx = y + 1
		End Select

		WSGleisNr = SteuStreck_WSGleisNr(Xx, Yx)
		WSWeicheNr = SteuStreck_WSWeicheNr(Xx, Yx)
		WSBedGrust = SteuStreck_BedGrust(Xx, Yx)

		KOGleisNr = SteuStreck_WSGleisNr(x, y)

		Select Case WSBedGrust
			Case "A"
				WeicheGrund = "F"
				WeicheMitte = "A"
			Case "F"
				WeicheGrund = "A"
				WeicheMitte = "F"
		End Select

		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		Kon_KontaktAdresse = KOGleisNr
		Kon_AdrInGleis = 1
		Kon_Richtung = 0
		Kon_Funktion = WeicheGrund
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = C1.ZielRef(SteuStreck_BedValue1(x, y))
		Kon_BedValue = 0

		P71_KontaktEinfuegen()

		Kon_ZielTyp = "M"
		Kon_Typ = "W"
		Kon_ZielNr = WSWeicheNr
		Kon_ZielAdresse = WSGleisNr
		Kon_KontaktAdresseTyp = "M"
		If WSBedGrust = "A" Then
			Kon_KontaktAdresse = WSGleisNr + 1
		Else
			Kon_KontaktAdresse = WSGleisNr + 2
		End If
		Kon_AdrInGleis = 0.5
		Kon_Richtung = 0
		Kon_Funktion = WeicheMitte
		Kon_AnfangOderEnde = "A"
		Kon_Verzoegerung = 0
		Kon_Umkehr = False
		Kon_Filter = ""
		Kon_Route = ""
		Kon_BedSchaltNr = 0
		Kon_BedValue = 0

		P71_KontaktEinfuegen()

	End Sub

	''' <summary>
	''' Makes four passes over the grid. Pass 1 handles grid symbol 12 cells whose EEP symbol is not
	''' 3. Pass 2 handles symbol 3 target cells. Pass 3 handles stop signals with reversal. Pass 4,
	''' when enabled, handles double-slip crossing lanterns.
	''' </summary>
	Private Sub P7020_StreckenSignaleSchalten()

		Dim y As Short
		Dim ZielTyp As Char
		Dim ZielFunktion As Char
		Dim ZN As Byte
		Dim ZA As Byte
		Dim Symbol As Byte
		Dim Ausrichtung As Byte
		Dim Km As Single
		Dim MWN As Byte
		Dim MWA As Byte
		Dim DKWL As Short
		Dim DKWA As Char
		Dim Signalrichtung As Byte
		Dim SigNr As Byte
		Dim SigFunc As Char
		Dim SigArt As Byte
		Dim Xp As Byte
		Dim Yp As Byte
		Dim Xpx As Byte
		Dim Ypx As Byte
		Dim SymbolM As Byte
		Dim AusrM As Byte
		Dim ZieM As Byte
		Dim SignalRicht As Byte
		Dim AdrR As Char
		Dim Aus As Char
		Dim Xx As Char
		Dim GleisNr As Short

		For Xpx = C1.Glx_Low To C1.Glx_High
			For Ypx = C1.Gly_Low To C1.Gly_High
				' 255 = kein Gleis in diesem Feld (P10), also kein Eintrag in der Gleistabelle.
				If C1.GlAnl_GleisNummerInd(Xpx, Ypx) = 255 Then Continue For
				Symbol = C1.EEP_Plx_Symbol(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
				Ausrichtung = C1.EEP_Plx_Ausrichtung(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
				If Not (Symbol = 3) Then
					If C1.GlAnl_GleisSymbol(Xpx, Ypx) = 12 Then
						SymbolM = C1.GlAnl_GleisSymbol(Xpx, Ypx)
						AusrM = C1.GlAnl_Ausrichtung(Xpx, Ypx)
						ZieM = C1.GlAnl_StartZiel(Xpx, Ypx)
						' Only ZieM is clamped, for indexing the StaZi_ tables. Kon_ZielNr below
						' still uses the raw StartZiel value plus one.
						If ZieM = 255 Then ZieM = 1

						Kon_ZielTyp = "G"
						Kon_Typ = "Y"
						Kon_ZielNr = C1.GlAnl_StartZiel(Xpx, Ypx) + 1
						Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx))

						Aus = C1.Edit_SigRicht(Xpx, Ypx)
						' P87 returns the signal direction and AdrR, which selects the start of
						' the track ("A") or a position near its end.
						P87_SignalPosUndRichtung(AusrM, Aus, SignalRicht, AdrR)

						Kon_KontaktAdresseTyp = "G"
						Kon_KontaktAdresse = Kon_ZielAdresse
						If AdrR = "A" Then
							Kon_AdrInGleis = 1
						Else
							' Places the contact one unit before the track end, rounded to one
							' decimal through the "#0.0" format and parsed back. Example: length
							' 12.34 gives "11.3", which gives 11.3.
							ArbInGleis = (C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(Xpx, Ypx)) - 1).ToString("#0.0")

							Kon_AdrInGleis = CSng(ArbInGleis)
						End If
						Kon_Richtung = SignalRicht
						Kon_Funktion = "H"
						Kon_AnfangOderEnde = "E"
						Kon_Verzoegerung = 0
						Kon_Umkehr = False
						Kon_Filter = ""
						Kon_Route = ""
						Kon_BedSchaltNr = 0
						Kon_BedValue = 0
						Kon_Signal = C1.StaZi_Signal(ZieM)
						' A True function flag swaps the codes, giving halt 1 and drive 2.
						' Otherwise halt is 2 and drive is 1.
						If C1.StaZi_SigKzFunc(ZieM) = True Then
							Kon_SigHalt = 1
							Kon_SigFahrt = 2
						Else
							Kon_SigHalt = 2
							Kon_SigFahrt = 1
						End If

						P71_KontaktEinfuegen()
					End If
				End If
			Next Ypx
		Next Xpx

		For Xpx = C1.Glx_Low To C1.Glx_High
			For Ypx = C1.Gly_Low To C1.Gly_High
				If C1.GlAnl_GleisNummerInd(Xpx, Ypx) = 255 Then Continue For
				Symbol = C1.EEP_Plx_Symbol(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
				Ausrichtung = C1.EEP_Plx_Ausrichtung(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
				If ((Symbol = 3 And C1.GlAnl_Ziel(Xpx, Ypx))) Then
					SymbolM = Symbol
					AusrM = Ausrichtung
					ZieM = C1.GlAnl_StartZiel(Xpx, Ypx)
					If ZieM = 255 Then ZieM = 1
					Kon_ZielTyp = "G"
					Kon_Typ = "S"
					Kon_ZielNr = C1.GlAnl_StartZiel(Xpx, Ypx) + 1
					Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx))

					' Orientations 0 and 1 pass "W" as the edit direction to P87. All others pass
					' "O".
					If AusrM = 0 Or AusrM = 1 Then Aus = "W" Else Aus = "O"
					P87_SignalPosUndRichtung(AusrM, Aus, SignalRicht, AdrR)

					Kon_KontaktAdresseTyp = "G"
					Kon_KontaktAdresse = Kon_ZielAdresse
					If AdrR = "A" Then
						Kon_AdrInGleis = 1
					Else
						' In this pass the end position is taken from GleisKap, which is read
						' right after the P85 call.
						P85_GleisendenFestlegen(0, Xx)
						Kon_AdrInGleis = GleisKap
					End If
					Kon_Richtung = SignalRicht
					Kon_Funktion = "H"
					Kon_AnfangOderEnde = "E"
					Kon_Verzoegerung = 0
					Kon_Umkehr = False
					Kon_Filter = ""
					Kon_Route = ""
					Kon_BedSchaltNr = 0
					Kon_BedValue = 0
					Kon_Signal = C1.StaZi_Signal(ZieM)
					If C1.StaZi_SigKzFunc(ZieM) = True Then
						Kon_SigHalt = 1
						Kon_SigFahrt = 2
					Else
						Kon_SigHalt = 2
						Kon_SigFahrt = 1
					End If
					P71_KontaktEinfuegen()
				End If
			Next Ypx
		Next Xpx

		For Xpx = C1.Glx_Low To C1.Glx_High
			For Ypx = C1.Gly_Low To C1.Gly_High

				If C1.GlAnl_GleisNummerInd(Xpx, Ypx) = 255 Then Continue For
				Symbol = C1.EEP_Plx_Symbol(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
				Ausrichtung = C1.EEP_Plx_Ausrichtung(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
				' Every symbol 3 cell that has a start or target index is considered here, whether
				' or not it is a target.
				If ((Symbol = 3 And Not (C1.GlAnl_StartZiel(Xpx, Ypx) = 255))) Then

					Kon_ZielTyp = "G"
					Kon_Typ = "S"
					Kon_ZielNr = C1.StaZi_StopSignalNr(C1.GlAnl_StartZiel(Xpx, Ypx))

					' A stop signal number of 0 means the cell gets no contact.
					If Not (Kon_ZielNr = 0) Then

						Kon_ZielAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
						Kon_KontaktAdresseTyp = "G"
						Kon_KontaktAdresse = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx))
						Kon_AdrInGleis = 1
						Kon_Richtung = 0
						' Target cells get function "U" and other start cells get "K". Both
						' reverse the train after WendeVerzAuswahl.
						If C1.GlAnl_Ziel(Xpx, Ypx) Then
							Kon_Funktion = "U"
						Else
							Kon_Funktion = "K"
						End If
						Kon_Umkehr = True
						Kon_Verzoegerung = C1.WendeVerzAuswahl
						Kon_AnfangOderEnde = "A"
						Kon_Filter = ""
						Kon_Route = ""
						Kon_BedSchaltNr = 0
						Kon_BedValue = 0
						Kon_Signal = C1.SigName_KoE
						If C1.SigFuncBock = True Then
							Kon_SigHalt = 1
							Kon_SigFahrt = 2
						Else
							Kon_SigHalt = 2
							Kon_SigFahrt = 1
						End If

						P71_KontaktEinfuegen()

					End If

				End If

			Next Ypx
		Next Xpx

		' The lantern pass runs only when BS1_DKW_Laterne is set.
		If C1.BS1_DKW_Laterne = False Then Exit Sub
		' Half of the block length scaled by 1/100. Example: 1000 gives 5, so lanterns sit at 4 or
		' 6.
		Km = (C1.GBlock_Laenge(10, 0, 7) / 100) / 2
		For Xpx = C1.Glx_Low To C1.Glx_High
			For Ypx = C1.Gly_Low To C1.Gly_High

				If C1.GlAnl_GleisSymbol(Xpx, Ypx) = 10 And Not (C1.GlAnl_DKWLat(Xpx, Ypx) = "V") Then

					Kon_ZielTyp = "G"
					Kon_Typ = "S"
					Kon_ZielNr = C1.GlAnl_DKWLatNr(Xpx, Ypx)

					' Orientations 0 and 3 use direction 1, and orientations 1 and 2 use direction
					' 0. The "L" lantern maps to subtrack +6 at Km-1 or to +7 at Km+1, and the
					' mapping is mirrored between the two groups. For any other orientation,
					' GleisNr and Kon_Richtung keep the values from the previous cell.
					Select Case C1.GlAnl_Ausrichtung(Xpx, Ypx)
						Case 0, 3
							If C1.GlAnl_DKWLat(Xpx, Ypx) = "L" Then
								GleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx)) + 6
								Kon_Richtung = 1
								Kon_AdrInGleis = Km - 1
							Else
								GleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx)) + 7
								Kon_Richtung = 1
								Kon_AdrInGleis = Km + 1
							End If

						Case 1, 2
							If C1.GlAnl_DKWLat(Xpx, Ypx) = "L" Then
								GleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx)) + 7
								Kon_Richtung = 0
								Kon_AdrInGleis = Km + 1
							Else
								GleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx)) + 6
								Kon_Richtung = 0
								Kon_AdrInGleis = Km - 1
							End If
					End Select

					Kon_ZielAdresse = GleisNr
					Kon_KontaktAdresseTyp = "G"
					Kon_KontaktAdresse = GleisNr
					Kon_Funktion = "N"
					Kon_Umkehr = False
					Kon_Verzoegerung = 0
					Kon_AnfangOderEnde = "A"
					Kon_Filter = ""
					Kon_Route = ""
					Kon_BedSchaltNr = 0
					Kon_BedValue = 0
					Kon_Signal = C1.SigName_DKW

					P71_KontaktEinfuegen()
				End If
			Next Ypx
		Next Xpx

	End Sub


	''' <summary>
	''' Writes release contacts and marks switches and nodes as released. The steps run in a fixed
	''' order: target flag propagation, per-target releases, the P77 call, switch releases, then
	''' nodes.
	''' </summary>
	Private Sub P7040_ResourcenFreigeben()

		Dim x As Short
		Dim Signal As Short
		Dim gefunden As Boolean
		Dim Flanke As Byte
		Dim Sicherungsbereich As Byte
		Dim SigRichtung As Byte
		Dim Km As Single
		Dim Kontaktausrichtung As Byte
		Dim ZielTyp As Char
		Dim KnotenReferenzNr As Integer
		Dim Symbolposition As String
		Dim SignalRichtung As Byte
		Dim AdresseRechts As Char
		Dim ZSBausr As Byte
		Dim GleisPf As Char
		Dim Xp As Byte
		Dim Yp As Byte
		Dim Xpx As Short
		Dim Ypx As Short
		Dim Yz As Short
		Dim Xz As Short
		Dim Offset As Short
		Dim ZS As Single
		Dim ZB As Short
		Dim SG As Short

		Dim ZS_X As Byte
		Dim ZS_Y As Byte

		Dim GleisSymbol As Byte
		Dim DAF_bild As Byte
		Dim SigAdr As Short
		Dim Ausrichtung As Byte
		Dim FahrSchema As String
		Dim Bel_Stellung As String


		' When a signal's cell is a target and the signal has a partner (P not 255), the partner's
		' cell is also flagged as a target. This is a single pass in index order.
		For Signal = 0 To C1.StaZi_Ind - 1
			If Not (C1.StaZi_Gleis_P(Signal) = 255) Then
				If C1.GlAnl_Ziel(C1.StaZi_Gleis_X(Signal), C1.StaZi_Gleis_Y(Signal)) Then
					C1.GlAnl_Ziel(C1.StaZi_Gleis_X(C1.StaZi_Gleis_P(Signal)), C1.StaZi_Gleis_Y(C1.StaZi_Gleis_P(Signal))) = True
				End If
			End If
		Next Signal

		For Xpx = C1.Glx_Low To C1.Glx_High
			For Ypx = C1.Gly_Low To C1.Gly_High

				If Xpx = 6 And Ypx = 11 Then Sicherungsbereich = 0

				' Only target cells with a start or target index whose switching signal has a
				' position (SchaSi_X not 255) get a release contact.
				If C1.GlAnl_Ziel(Xpx, Ypx) And Not ((C1.GlAnl_StartZiel(Xpx, Ypx) = 255)) Then
					If Not (C1.StaZi_SchaSi_X(C1.GlAnl_StartZiel(Xpx, Ypx)) = 255) Then
						Kon_ZielTyp = "M"
						Kon_Typ = "S"
						ZielNr = C1.GlAnl_StartZiel(Xpx, Ypx)
						SchaltSigNr = C1.ZielRef(ZielNr)
						SchaltSigGleis = SteuStreck_WSGleisNr(C1.StaZi_SchaSi_X(ZielNr), C1.StaZi_SchaSi_Y(ZielNr))
						Kon_ZielNr = SchaltSigNr
						Kon_ZielAdresse = SchaltSigGleis
						'Symbol, Ausrichtung, GleisNr, Index

						GleisSymbol = C1.GlAnl_GleisSymbol(Xpx, Ypx)
						GleisAusr = C1.GlAnl_Ausrichtung(Xpx, Ypx)

						ZSBausr = C1.EEP_Plx_Symbol(C1.StaZi_GleisIndex(ZielNr))
						DAF_bild = C1.EEP_Plx_Ausrichtung(C1.StaZi_GleisIndex(ZielNr))             'Ziel Index

						GleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(Xpx, Ypx))    'Ziel GleisNr

						' For an EEP symbol 3 target, P76 gets that symbol and its EEP
						' orientation. Otherwise it gets the grid symbol and orientation. P76
						' returns the direction, the start-or-middle choice and the SigAdr offset
						' added to GleisNr.
						If ZSBausr = 3 Then     'ZS 3 ?
							P76_AdrGleisZiele(Xpx, Ypx, ZSBausr, DAF_bild, Richtung, AdresseRechts, SigAdr)
						Else
							P76_AdrGleisZiele(Xpx, Ypx, GleisSymbol, GleisAusr, Richtung, AdresseRechts, SigAdr)
						End If

						Kon_KontaktAdresseTyp = "G"
						Kon_KontaktAdresse = GleisNr + SigAdr
						If AdresseRechts = "A" Then
							Kon_AdrInGleis = 1
						Else
							' Middle of the track, one decimal. Example: length 15 gives "7.5".
							ZS = C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(Xpx, Ypx)) / 2
							ArbInGleis = (ZS).ToString("#0.0")
							Kon_AdrInGleis = CSng(ArbInGleis)
						End If
						Km = Kon_AdrInGleis
						Kon_Richtung = Richtung
						Kon_Funktion = "F"
						Kon_Umkehr = False
						Kon_Verzoegerung = C1.SignalFreigVerz
						Kon_AnfangOderEnde = "E"
						Kon_Filter = ""
						Kon_Route = ""
						Kon_BedSchaltNr = 0
						Kon_BedValue = 0
						Kon_Signal = ""
						Kon_SigHalt = 2
						Kon_SigFahrt = 1
						P71_KontaktEinfuegen()

					End If
				End If
			Next Ypx
		Next Xpx

		Call P77_WeichenReferenzErstellen()

		If C1.Wei_Dim = 0 Then Exit Sub

		' The upper bound is inclusive. Only switches counted with more than one use get release
		' contacts and the KzFrei flag.
		For Xpx = 0 To TELLAVEL_Weichen_AnzVerwend_Dim
			If TELLAVEL_Weichen_AnzVerwend(Xpx) > 1 Then
				Symbol = C1.Wei_Symbol(Xpx)
				Ausrichtung = C1.Wei_Ausrichtung(Xpx)
				FahrSchema = C1.Wei_FahrSchema(Xpx)
				WeicheNr = Xpx
				P7041_WeichenFreigeben(Xpx, Symbol, Ausrichtung, FahrSchema, WeicheNr)
				C1.Wei_KzFrei(Xpx) = True
			End If
		Next Xpx
		Bel_Stellung = "   "

		' With Kno_Dim 0 the loop is skipped, including node 0. Otherwise every node in range gets
		' KzFrei, but only nodes used more than once get P7042.
		If C1.Kno_Dim = 0 Then Exit Sub
		For Xpx = 0 To C1.Kno_Dim
			If C1.Kno_AnzProKnoten(Xpx) > 1 Then
				KnotenNr = Xpx
				P7042_KnotenFreigeben(Xpx, KnotenNr)
			End If
			C1.Kno_KzFrei(Xpx) = True
		Next Xpx
	End Sub

	''' <summary>
	''' For each of the six FahrSchema positions holding "J", emits a release contact "F" on the
	''' switch's track and then a "B" contact with function "1" aimed at the cell's TELLAVEL signal.
	''' Mid is 1-based, and a shorter string yields "" for the missing positions, so those emit
	''' nothing.
	''' </summary>
	Private Sub P7041_WeichenFreigeben(ByVal x As Short, ByVal Symbol As Byte, ByVal Ausrichtung As Byte, ByVal FahrSchema As String, ByVal WeicheNr As Short)

		Dim s As Byte
		Dim ss As Byte
		Dim sss As Byte
		Dim WS As Char
		Dim WP As Char
		Dim sn As Integer
		Dim ZSK As Byte
		Dim Km As Single
		Dim gefunden As Boolean

		Dim ss3 As Byte
		Dim Sic As Boolean
		Dim HaBM As Boolean
		Dim IndiVk As Boolean
		Dim ZSX As Byte
		Dim ZSY As Byte
		Dim ZSX_B As Byte
		Dim ZSY_B As Byte
		Dim VKx As Byte
		Dim VKy As Byte


		For ss = 1 To 6
			If Mid(FahrSchema, ss, 1) = "J" Then

				Kon_ZielTyp = "M"
				Kon_Typ = "S"
				SchaltSigNr = C1.WeiRef_SchaZiNr(WeicheNr)
				SchaltSigGleis = SteuStreck_WSGleisNr(C1.WeiRef_SchaZiGl_X(WeicheNr), C1.WeiRef_SchaZiGl_Y(WeicheNr))
				Kon_ZielNr = SchaltSigNr
				Kon_ZielAdresse = SchaltSigGleis

				' Symbols 8 and 11 take their track from Edit_GleisNr with counter s, which
				' advances on each "J". Example: the first "J" uses track 0, the second uses track
				' 1. These contacts always sit near the end with direction 2.
				If Symbol = 8 Or Symbol = 11 Then
					sn = C1.Edit_GleisNr(C1.Wei_PosX(x), C1.Wei_PosY(x), s)
					GleisNr = C1.EEP_GleisId(sn)
					WP = "E"
					Richtung = 2
					s = s + 1
				Else
					' Other symbols get the position and the subtrack offset ss3 from P75. The
					' offset is added only for symbols 9 and 10.
					P75_FreigabeKontaktPosition(Symbol, Ausrichtung, ss, ss3, WP, WS)
					GleisNr = C1.EEP_GleisId(C1.GlAnl_GleisNummerInd(C1.Wei_PosX(x), C1.Wei_PosY(x)))
					If Symbol = 9 Or Symbol = 10 Then GleisNr = GleisNr + ss3
				End If

				Kon_KontaktAdresseTyp = "G"
				Kon_KontaktAdresse = GleisNr
				If WP = "A" Then
					Kon_AdrInGleis = 1
				Else
					' The half length always comes from the switch cell's own track, even when
					' GleisNr came from Edit_GleisNr.
					Km = C1.EEP_Laenge(C1.GlAnl_GleisNummerInd(C1.Wei_PosX(x), C1.Wei_PosY(x))) / 2
					ArbInGleis = (Km).ToString("#0.0")
					Kon_AdrInGleis = CSng(ArbInGleis)
				End If
				Kon_Richtung = Richtung
				Kon_Funktion = "F"
				Kon_Umkehr = False
				Kon_Verzoegerung = C1.SignalFreigVerz
				Kon_AnfangOderEnde = "E"
				Kon_Filter = ""
				Kon_Route = ""
				Kon_BedSchaltNr = 0
				Kon_BedValue = 0
				Kon_Signal = ""
				Kon_SigHalt = 2
				Kon_SigFahrt = 1
				P71_KontaktEinfuegen()

				' The second contact keeps the contact address, position, direction and the
				' remaining fields of the release contact, changing only the target, function,
				' delay and end marker.
				Kon_ZielTyp = "M"
				Kon_Typ = "B"
				SchaltSigNr = C1.TELLAVEL_SigNr(C1.GlAnl_TELLAVEL_Symbol(C1.Wei_PosX(x), C1.Wei_PosY(x)))
				SchaltSigGleis = C1.TELLAVEL_GleisNr(C1.GlAnl_TELLAVEL_Symbol(C1.Wei_PosX(x), C1.Wei_PosY(x)))
				Kon_ZielNr = SchaltSigNr
				Kon_ZielAdresse = SchaltSigGleis
				Kon_Funktion = "1"
				Kon_Verzoegerung = 0
				Kon_AnfangOderEnde = "E"

				P71_KontaktEinfuegen()

			End If

		Next ss
	End Sub

End Class
