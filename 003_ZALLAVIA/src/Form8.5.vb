' Writes symbol and contact definitions into the shared Plx_Kontakte list as consecutive
' name/value pairs. Each block opens with a marker such as *AnfKon*, *AnfMel*, *AnfZie* or
' *AnfSig* and closes with *End*. The routines fill the shared arrays KonParmValue, MelParmValue,
' SigParmValue or UmkParmValue for index x from the Tak_ or TELLAVEL_ tables, then copy them out
' pair by pair against the matching name arrays, and P54_Plx_KontIndErhoehen advances the write
' position after each pair. Conditions are encoded by P46_KontaktBedingungAufbereiten and switch
' targets are resolved by P50_KontaktZielAusSybNr, both by searching the signal tables by
' four-digit number. Errors go through the Fehl_ fields and P99_FehlerBehandlung and set KzFehler,
' which callers of P46 test before writing their block.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class Form8
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds the output for contact x according to Tak_Funktion. "K" and "X" contacts only choose
	''' a symbol type in MelTyp, while every other function first writes a full *AnfKon* contact
	''' block with fixed settings. Every function except "F" and "H" then writes a symbol block
	''' carrying MelTyp. A "K" contact whose target type is not "M" leaves MelTyp at 0.
	''' </summary>
	Private Sub P44_SchalterSignaleSteuerstrecken(ByRef x As Short)
		
		Dim KontTyp As Char
		Dim MelTyp As Short
		Dim ZielTyp As Char
		Dim b As Byte
		Dim TextStatus As String
		
		KontTyp = Tak_Funktion(x)
		If KontTyp = "K" Then
			ZielTyp = Tak_ZielTyp(x)
			If ZielTyp = "M" Then
                'Symbol gefunden
                MelTyp = 800 'Strecke Orbit
			End If
		ElseIf KontTyp = "X" Then 
			' Target numbers 9900 and 9901 select their own symbol types, and any other number
			' falls back to 100, the same value the remaining functions use.
			Select Case Tak_ZielNr(x)
				Case 9900
                    MelTyp = 1000 'Signal Orbit
				Case 9901
                    MelTyp = 3000 'Weiche Orbit
				Case Else
                    MelTyp = 100 'Unbekannt nehmen wir einfach Weiche Orbit (UserMenu)
			End Select
		Else 
            'Nur Strecken Memory generieren bei Grundstellungen
            MelTyp = 100
            ' Fixed defaults for the contact block are position 100 and flags 2, 3, 6, 7 and 10 as
            ' shown. KonParmValue is shared, so all entries not assigned in this branch keep
            ' whatever an earlier call stored.
            TextStatus = "100"
            P11_PunktKommaWandlung("KtoP", TextStatus)
            KonParmValue(0) = TextStatus
            KonParmValue(2) = "1"
            KonParmValue(3) = "0"
            KonParmValue(6) = "0"
            KonParmValue(7) = "0"
            KonParmValue(10) = "0"

			' "F" yields setting 1, and every other function reaching this branch, including "H",
			' yields 2.
			If Tak_Funktion(x) = "F" Then
                KonParmValue(19) = "1" 'Strecke
			Else
                KonParmValue(19) = "2" 'Aufstell
			End If

            If KonParmValue(19) < "0" Or KonParmValue(19) > "9" Then
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"
                Fehl_Code = "A-F12-P4401"
                Fehl_Inserts(0) = x.ToString
                Fehl_Inserts(1) = KonParmValue(19)
                Fehl_Detail = True
                P99_FehlerBehandlung()
                KzFehler = True
            End If

			' Clearing entry 23 stops filter text from a previous contact from carrying over into
			' this block.
			KonParmValue(23) = ""
			' A condition number of 0 means no condition and writes 0. Otherwise P46 encodes the
			' referenced signal or switch, and an error there ends the method before anything for
			' this contact has been written.
			If Tak_BedSchaltNr(x) = 0 Then
				KonParmValue(25) = CStr(0)
			Else 
				P46_KontaktBedingungAufbereiten(x, TextStatus)
				If KzFehler Then
					Exit Sub
				End If
                P11_PunktKommaWandlung("KtoP", TextStatus)
                KonParmValue(25) = TextStatus
			End If
			TextStatus = Tak_EEPKontaktZiel(x).ToString
            P11_PunktKommaWandlung("KtoP", TextStatus)
            KonParmValue(26) = TextStatus

            'Kontakt an technischer Check List ausgeben
            Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

            ' Copies all 29 contact parameters (0 to 28) as name/value pairs, and the index
            ' advances after each pair so the next one does not overwrite it.
            For b = 0 To 28
                Plx_Kontakte(Plx_KontInd) = KonParmName(b)
                Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(b)
                P54_Plx_KontIndErhoehen()
            Next b

            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

		End If
		
		' "F" and "H" stop after the contact block. All other functions get the symbol block,
		' including "K" and "X", which wrote no contact block.
		If Tak_Funktion(x) = "F" Or Tak_Funktion(x) = "H" Then 
			'nur Strecken Memories erzeugen, bei Rangierfahrstraßen (nicht optische,
			'blinkende Statusanzeige wünschenswert)
		Else 

            ' MelParmValue entry 4 is not assigned here and keeps the value last stored in the
            ' shared array.
            MelParmValue(0) = "050" 'Adr
            MelParmValue(1) = "1" 'Ind1
            MelParmValue(2) = "1" 'Ind2
            MelParmValue(3) = "0" 'Ind3
            MelParmValue(5) = SigName_Unsi 'Name

            TextStatus = Tak_EEPKeyId(x).ToString
            P11_PunktKommaWandlung("KtoP", TextStatus)
            MelParmValue(6) = TextStatus

            ' A reversed contact shows state 2 instead of 1. The second signal parameter carries
            ' MelTyp, for example 1000 for target 9900.
            If Tak_Umkehr(x) = True Then
                SigParmValue(0) = "2" 'Anzeige
            Else
                SigParmValue(0) = "1" 'Anzeige
            End If
            TextStatus = MelTyp.ToString
            P11_PunktKommaWandlung("KtoP", TextStatus)
            SigParmValue(1) = TextStatus
			
            Plx_Kontakte(Plx_KontInd) = "*AnfMel*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

            For b = 0 To 6
                Plx_Kontakte(Plx_KontInd) = MelParmName(b)
                Plx_Kontakte(Plx_KontInd + 1) = MelParmValue(b)
                P54_Plx_KontIndErhoehen()
            Next b

            ' Unlike the other markers, *AnfZie* carries a value in its own pair, the contact
            ' target from Tak_EEPKontaktZiel, and the following *End* closes the target list.
            Plx_Kontakte(Plx_KontInd) = "*AnfZie*"
            TextStatus = Tak_EEPKontaktZiel(x).ToString
            P11_PunktKommaWandlung("KtoP", TextStatus)
            Plx_Kontakte(Plx_KontInd + 1) = TextStatus
            P54_Plx_KontIndErhoehen()

            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

            Plx_Kontakte(Plx_KontInd) = "*AnfSig*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

            For b = 0 To 1
                Plx_Kontakte(Plx_KontInd) = SigParmName(b)
                Plx_Kontakte(Plx_KontInd + 1) = SigParmValue(b)
                P54_Plx_KontIndErhoehen()
            Next b

            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

			'Memory am Ende des Symbols	
            Plx_Kontakte(Plx_KontInd) = "*End*"
            Plx_Kontakte(Plx_KontInd + 1) = ""
            P54_Plx_KontIndErhoehen()

		End If	
	End Sub
	
	''' <summary>
	''' Writes a symbol block for TELLAVEL entry x with the same layout as the symbol part of P44,
	''' but takes position, name, key id, type and target from the TELLAVEL_ tables.
	''' </summary>
	Private Sub P45A_TELLAVEL_SymboleAufstellen(ByRef x As Short)
		
        Dim b As Byte
		Dim TextStatus As String
        Dim SigPosInGleis As Single

        SigPosInGleis = 100 ' 1 Meter Abstand zum Signal

        ' The track position is scaled by 100 before conversion, so 1.5 becomes 150.
        TextStatus = (TELLAVEL_PosInGleis(x) * 100).ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)
        MelParmValue(0) = TextStatus
        MelParmValue(1) = "1" 'Ind1
        MelParmValue(2) = "1" 'Ind2
        MelParmValue(3) = "0" 'Ind3
        MelParmValue(5) = Trim(TELLAVEL_Name(x))

        ' The key id is stored as given, without P11_PunktKommaWandlung, and the *AnfZie* target
        ' below is handled the same way.
        MelParmValue(6) = TELLAVEL_KeyIdNr(x)
		
        ' Only the type "Sig" gives 1, and any other type gives 0. The second signal parameter is
        ' always the fixed 100 from SigPosInGleis.
        If TELLAVEL_Typ(x) = "Sig" Then
            SigParmValue(0) = "1" 'Signal
        Else
            SigParmValue(0) = "0"
        End If
        TextStatus = SigPosInGleis.ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)
        SigParmValue(1) = TextStatus

        Plx_Kontakte(Plx_KontInd) = "*AnfMel*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For b = 0 To 6
            Plx_Kontakte(Plx_KontInd) = MelParmName(b)
            Plx_Kontakte(Plx_KontInd + 1) = MelParmValue(b)
            P54_Plx_KontIndErhoehen()
        Next b

        Plx_Kontakte(Plx_KontInd) = "*AnfZie*"
        Plx_Kontakte(Plx_KontInd + 1) = TELLAVEL_KoZiNr(x)
        P54_Plx_KontIndErhoehen()

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        Plx_Kontakte(Plx_KontInd) = "*AnfSig*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For b = 0 To 1
            Plx_Kontakte(Plx_KontInd) = SigParmName(b)
            Plx_Kontakte(Plx_KontInd + 1) = SigParmValue(b)
            P54_Plx_KontIndErhoehen()
        Next b

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        'Memory am Ende des Symbols	
        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

	End Sub
	
	''' <summary>
	''' Writes a full *AnfKon* contact block for contact x from its own Tak_ data: position,
	''' direction, trigger edge, delay, function, condition and switch target.
	''' </summary>
	Private Sub P45B_TELLAVEL_SymboleSchalten(ByRef x As Short)
		
        Dim KonZielSybNr As Short
        Dim TextStatus As String
        Dim b As Byte

        TextStatus = (Tak_AdrInGleis(x) * 100).ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)
        KonParmValue(0) = TextStatus
        ' Direction 0 sets only flag 2, direction 1 sets only flag 3 and direction 2 sets both.
        ' Any other value leaves both flags as the previous contact left them.
        Select Case Tak_Richtung(x)
            Case 0
                KonParmValue(2) = "1"
                KonParmValue(3) = "0"
            Case 1
                KonParmValue(2) = "0"
                KonParmValue(3) = "1"
            Case 2
                KonParmValue(2) = "1"
                KonParmValue(3) = "1"
        End Select
        ' "A" gives 0 in entry 6, and every other value gives 1.
        If Tak_AnfangOderEnde(x) = "A" Then
            KonParmValue(6) = "0"
        Else
            KonParmValue(6) = "1"
        End If
        KonParmValue(7) = "0"
        TextStatus = Tak_Verzoegerung(x).ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)
        KonParmValue(10) = TextStatus
        ' The function character is stored directly and must be a digit. The string comparison
        ' rejects anything outside "0" to "9", reports A-G08-P4204 with the contact index and the
        ' value, and sets KzFehler, after which execution continues.
        KonParmValue(19) = Tak_Funktion(x)

        KonParmValue(23) = ""
        If KonParmValue(19) < "0" Or KonParmValue(19) > "9" Then
            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-G08-P4204"
            Fehl_Inserts(0) = x.ToString
            Fehl_Inserts(1) = KonParmValue(19)
            Fehl_Detail = True
            P99_FehlerBehandlung()
            KzFehler = True
        End If
        If Tak_BedSchaltNr(x) = 0 Then
            KonParmValue(25) = CStr(0)
        Else 
            P46_KontaktBedingungAufbereiten(x, TextStatus)
            ' This test also sees a KzFehler set by the function check above. In that case the
            ' method ends here without writing the block, but with condition 0 the block is still
            ' written.
            If KzFehler Then
                Exit Sub
            End If
            P11_PunktKommaWandlung("KtoP", TextStatus)
            KonParmValue(25) = TextStatus
        End If
        ' If no switch matches the target number, KonZielSybNr stays at its initial 0 and 0 is
        ' written as the target.
        P50_KontaktZielAusSybNr(Tak_ZielNr(x), KonZielSybNr)
        TextStatus = KonZielSybNr.ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)
        KonParmValue(26) = TextStatus

        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For b = 0 To 28
            Plx_Kontakte(Plx_KontInd) = KonParmName(b)
            Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(b)
            P54_Plx_KontIndErhoehen()
        Next b

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

	End Sub
	
	
	''' <summary>
	''' Turns the condition switch number of contact x into a numeric address string in s. The
	''' number is looked up as four-digit text in the StreSig table when Tak_Typ is "O", otherwise
	''' in the SchaSig table. The stored id is then taken and the condition state is added from bit
	''' 16 upward.
	''' </summary>
	Private Sub P46_KontaktBedingungAufbereiten(ByVal x As Short, ByRef s As String)
		
		Dim r As Short
		Dim bAddr As Double
		Dim faktor As Double
		
		' Formatting with "0000" turns 42 into "0042", matching the four-digit keys searched
		' below.
		Dim BedSchaNr As String = Tak_BedSchaltNr(x).ToString("0000")
		If Tak_Typ(x) = "O" Then
			For r = 0 To StreSig_Dim
				If StreSigNr(r) = BedSchaNr Then
                    bAddr = StreSigId(r)
                    GoTo Check
                End If
			Next 
		Else
			For r = 0 To SchaSig_Dim
				If SchaSigNr(r) = BedSchaNr Then
                    bAddr = SchaSigId(r)
                    ' Four-digit numbers from 5001 to 8999 are handled as switches with a value
                    ' multiplier, and all other found numbers use the fixed offsets at Check. The
                    ' comparison is on text, which follows numeric order for four-digit strings.
                    If BedSchaNr > "5000" And BedSchaNr < "9000" Then
                        GoTo Schalter
                    Else
                        GoTo Check
                    End If
                End If
			Next 
		End If
		' Reached only when neither loop found the number. It reports A-G08-P4601 with the contact
		' index and the number, sets KzFehler and returns "0".
		P98_FehlerBehandlungGrundstellen()
		Fehl_Art = "A"
		Fehl_Code = "A-G08-P4601"
		Fehl_Inserts(0) = x.ToString
		Fehl_Inserts(1) = BedSchaNr
		P99_FehlerBehandlung()
		KzFehler = True
		s = CStr(0)
        Exit Sub
Check:
		'************************************************************************
		'*																		*
		'*	Wenn bAddr die Adresse in der Kontakt Parametermemory hat			*
		'*																		*
		'************************************************************************
		'*		  																*
        '*		  alt:															* 
        '*																		*
        '*	  Bit			15	14	 13  12  11 10 09 08	07  06  05 04		*
		'*		Status		 0	 0		Kontakt Id									*
		'*																		*
        '*	  Bit			03	02	 01  00  47  46 45 44	43  42  41 40		* 
		'*		Status		G-Ind	Kontakt Id									*
		'*************************************************************************
		'*		  																*
        '*      neu:															*
        '*																		*
        '*	  Bit	  	 31  30  29 28 27 26 25 24	23  22  21 20 19 18 17 16	*
		'*		Status	0	0		Kontakt Id (unused)							*
		'*																		*
        '*	  Bit	 	 14  13  12 11 10 09  08 07	06  05  04 03 02 01 00		* 
		'*		Status	G-Ind	Kontakt Id										*
		'************************************************************************
        If Tak_BedValue(x) = 0 Or Tak_BedValue(x) = 1 Then
            ' Condition values 0 and 1 both set bit 16 (65536), and any other value sets bit 17
            ' (131072). For example, id 1234 with value 1 gives 66770, and with value 2 gives
            ' 132306.
            bAddr = bAddr + 65536 'time 256
        Else
            bAddr = bAddr + 131072 'time 512
        End If

        GoTo Ausgabe
Schalter:
        ' For switches the condition value itself is shifted up by 16 bits. Value 2 on id 1234
        ' gives 1234 + 131072 = 132306, and value 0 leaves the id unchanged.
        faktor = (Tak_BedValue(x) * 65536)
        bAddr = bAddr + faktor 'Rote oder grüne Kugel

Ausgabe:

        ' The Double is turned into text here, and callers pass that text through
        ' P11_PunktKommaWandlung before storing it.
        s = bAddr.ToString

    End Sub
	
	''' <summary>
	''' Finds KeyId in SchaSigId and returns that entry's SchaSigKonZi in KontAdr. When no entry
	''' matches, KontAdr keeps the value the caller passed in.
	''' </summary>
	Private Sub P47_KontaktAdresseAusKeyId(ByVal KeyId As Long, ByRef KontAdr As Long)
		
		Dim r As Short
		
		For r = 0 To SchaSig_Dim
			If SchaSigId(r) = KeyId Then
                KontAdr = SchaSigKonZi(r)
				Exit For
			End If
		Next 
		If r > SchaSig_Dim Then
			r = 0
		End If
	End Sub
	''' <summary>
	''' Writes a speed-change contact for x. It first handles a "$" command in the filter or route,
	''' which may drop the contact when a named train is unknown. It then fills UmkParmValue with
	''' action 3 and the speed taken from Tak_BedSchaltNr.
	''' </summary>
	Private Sub P48_KontakteStreckenGeschwindigkeit(ByVal x As Short)
		
        Dim Zug, ZukLaenge As Short
        Dim ZugName As String
        Dim TextStatus As String
        Dim b As Byte
        Dim ZukPosInGleis As Single
		
		
		'*************************************************************************
		'*																		* 
		'*	Generieren aus einem Kontakt folgende Kontakte						*
		'*																		* 
		'*		Geschwindigkeitsmanipulation an bestimmter Stelle im Gleis		*
		'*																		* 
		'*************************************************************************
		'																		*
        '*	ID	 Tellavel-Id		: 02.35.02											* 
        '*	ID	 TELLAVEL-Name	: K0102D											*
		'*	ID	 AufrufZeile: Kontakt feuert bei Rückfall, Zielnummer = "9999"	*
        '*	ID	 Aktion		: Geschwindigkeitsänderung							*
        '*	ID	 Erzeugen	: KontSymbol										*
		'* 																		*
		'*	SI	 TELLAVEL-Symbol	: keines, ist Kontakt								* 
        '*	SI	 Position	:													*
        '*	SI	 Deklaration	: Kontakte aus Weiche kopieren				    *
        '*	SI	 Zu Signal	: Funktion: "0" für keine Aktion					*
		'*					: Zustand nicht abfragen (immer scharf)				*
		'*																		*
		'*	SE	 AufrufKontakt	: Symbole/Kontakte aus Weiche kopieren			* 
        '*	SE	 Funktion"	: -													*
		'*	SE	 EEP-Kontakt	: keines (nur TELLAVEL_Kontakte)						* 
		'*	SE	 TELLAVEL-Zustand	:-													*
		'*	SE	 EEP-Zustand	: -													*
        '*	SE	 Folgeaktion	: Geschwindigkeitsänderung							*
		'* 																		*
		'*	SE	 Zu Signal	: keines											*
		'* 																		*
		'*	ZK	 	: Kontakte + neue Symbole									* 
		'* 																		*
		'*	ZS	 TELLAVEL-Symbol	: keines											*
		'* TELLAVEL2 ZeileXX  : Kontakt												*
        '* 																		*
		'*************************************************************************
		
		'Kontakt aus Filter entfernen und, falls Zug, Zugname merken
		If (Tak_Filter(x) = "" Or Tak_Filter(x) = vbNullString) And (Tak_Route(x) = "" Or Tak_Route(x) = vbNullString) Then
			'Keine Event auf Kontakt, immer scharf, nichts löschen
		ElseIf Tak_Filter(x) = "" Or Tak_Filter(x) = vbNullString Then 
            '- Filter leer ist und Route benutzt wird
			If Len(RTrim(Tak_Route(x))) > 2 Then
                ' A route whose third character is "$" is a command. The full text goes to
                ' P80_GesetzteKontakteMerken and the route is cut to what follows the "$", so
                ' "ab$XYZ" gives length 3 and the route "XYZ". Because Tak_Route is changed in
                ' place, a later pass over the same contact no longer sees the prefix.
                If Mid(Tak_Route(x), 3, 1) = "$" Then
                    'Befehl merken, zum ausführen in Zi_End2 übergeben
                    ZukLaenge = Len(RTrim(Tak_Route(x))) - 3
                    P80_GesetzteKontakteMerken(x, Tak_Route(x), ZukLaenge)
                    Tak_Route(x) = Mid(Tak_Route(x), 4, ZukLaenge)
                End If
            End If
		ElseIf Len(RTrim(Tak_Filter(x))) > 2 Then 
			' The same "$" rule applies to the filter, except that a second character "S" marks a
			' train name, which must be found in ZugTab first.
			If Mid(Tak_Filter(x), 3, 1) = "$" Then 
				ZukLaenge = Len(RTrim(Tak_Filter(x))) - 3
				If Mid(Tak_Filter(x), 2, 1) <> "S" Then 
					P80_GesetzteKontakteMerken(x, Tak_Filter(x), ZukLaenge)
					Tak_Filter(x) = Mid(Tak_Filter(x), 4, ZukLaenge)
				Else
					' The name gets a "#" in front and is compared with the start of each ZugTab
					' entry. For example, "xS$ICE" gives "#ICE", which also matches an entry "#ICE
					' 12".
					ZugName = "#" & Mid(Tak_Filter(x), 4, ZukLaenge)
					For Zug = 0 To ZugInd - 1 'Zugname einsetzen
						'** wegen dreckigem Name einsetzen
						If Len(ZugName) <= Len(RTrim(ZugTab(Zug))) Then
							If ZugName = Mid(ZugTab(Zug), 1, Len(ZugName)) Then
								P80_GesetzteKontakteMerken(x, Tak_Filter(x), ZukLaenge)
								Tak_Filter(x) = Mid(Tak_Filter(x), 4, ZukLaenge)
								GoTo Include_Kontakte
							End If
						End If
					Next Zug
					' No ZugTab entry matched, so the contact is dropped and nothing is written
					' for it.
					Exit Sub
				End If
			End If
		End If
Include_Kontakte: 
		'Kontakte generieren 

        ZukPosInGleis = Tak_AdrInGleis(x) * 100
        ' Position is scaled by 100 as in the other contact blocks, so 1.5 becomes 150.
        TextStatus = ZukPosInGleis.ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)

        UmkParmValue(0) = TextStatus 'Adr
        ' Only direction 0 is written as left, and every other direction value, including 2, is
        ' written as right.
        If Tak_Richtung(x) = 0 Then 'auf links fahren
            UmkParmValue(2) = "1" 'Folgt links
            UmkParmValue(3) = "0"
        Else
            UmkParmValue(2) = "0"
            UmkParmValue(3) = "1" 'Folgt rechts
        End If
        If Tak_AnfangOderEnde(x) = "A" Then
            UmkParmValue(6) = "0" 'Scharf bei Betätigung
        Else
            UmkParmValue(6) = "1" 'Scharf bei Rückfall
        End If
        UmkParmValue(7) = "0" 'Unscharf
		
		'Filter + Route
		If Not (RTrim(Tak_Filter(x)) = "") Then 
			' Any "$" prefix has already been cut off above, so "xS$ICE" ends up here as "#ICE".
			UmkParmValue(23) = "#" & RTrim(Tak_Filter(x))
		Else
            UmkParmValue(23) = ""
		End If

        UmkParmValue(8) = "3" 'Geschwindigkeit
        ' The condition switch number is reused as the speed value. Entry 25 is not set in this
        ' method and keeps the value last stored in the shared UmkParmValue.
        UmkParmValue(9) = Tak_BedSchaltNr(x).ToString 'Geschwindigkeit, hier SchaltNr 

        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        ' Writes 27 pairs (0 to 26), fewer than the 29 of a KonParm block.
        For b = 0 To 26
            Plx_Kontakte(Plx_KontInd) = UmkParmName(b)
            Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(b)
            P54_Plx_KontIndErhoehen()
        Next b

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

    End Sub

    ''' <summary>
    ''' Writes a sound contact for x with the same filter and route handling and the same 27-pair
    ''' layout as P48. The differences are action 256, a sound number resolved from Tak_Signal, and
    ''' an optional condition in entry 25.
    ''' </summary>
    Private Sub P49_KontakteSounds(ByVal x As Short)

        Dim Zug, ZukLaenge As Short
        Dim ZugName As String
        Dim TextStatus, SoundNrStr As String
        Dim b As Byte
        Dim ZukPosInGleis As Single

        'Kontakt aus Filter entfernen und, falls Zug, Zugname merken
        If (Tak_Filter(x) = "" Or Tak_Filter(x) = vbNullString) And (Tak_Route(x) = "" Or Tak_Route(x) = vbNullString) Then
            'Keine Event auf Kontakt, immer scharf, nichts löschen
        ElseIf Tak_Filter(x) = "" Or Tak_Filter(x) = vbNullString Then
            '- Filter leer ist und Route benutzt wird
            If Len(RTrim(Tak_Route(x))) > 2 Then
                If Mid(Tak_Route(x), 3, 1) = "$" Then
                    'Befehl merken, zum ausführen in Zi_End2 übergeben
                    ZukLaenge = Len(RTrim(Tak_Route(x))) - 3
                    P80_GesetzteKontakteMerken(x, Tak_Route(x), ZukLaenge)
                    Tak_Route(x) = Mid(Tak_Route(x), 4, ZukLaenge)
                End If
            End If
        ElseIf Len(RTrim(Tak_Filter(x))) > 2 Then
            If Mid(Tak_Filter(x), 3, 1) = "$" Then
                ZukLaenge = Len(RTrim(Tak_Filter(x))) - 3
                If Mid(Tak_Filter(x), 2, 1) <> "S" Then
                    P80_GesetzteKontakteMerken(x, Tak_Filter(x), ZukLaenge)
                    Tak_Filter(x) = Mid(Tak_Filter(x), 4, ZukLaenge)
                Else
                    ZugName = "#" & Mid(Tak_Filter(x), 4, ZukLaenge)
                    For Zug = 0 To ZugInd - 1 'Zugname einsetzen
                        '** wegen dreckigem Name einsetzen
                        If Len(ZugName) <= Len(RTrim(ZugTab(Zug))) Then
                            If ZugName = Mid(ZugTab(Zug), 1, Len(ZugName)) Then
                                P80_GesetzteKontakteMerken(x, Tak_Filter(x), ZukLaenge)
                                Tak_Filter(x) = Mid(Tak_Filter(x), 4, ZukLaenge)
                                GoTo Include_Kontakte
                            End If
                        End If
                    Next Zug
                    ' No matching train was found, so no sound contact is written.
                    Exit Sub
                End If
            End If
        End If
Include_Kontakte: 
        'Kontakte generieren 

        ZukPosInGleis = Tak_AdrInGleis(x) * 100
        TextStatus = ZukPosInGleis.ToString
        P11_PunktKommaWandlung("KtoP", TextStatus)

        UmkParmValue(0) = TextStatus 'Adr
        If Tak_Richtung(x) = 0 Then 'auf links fahren
            UmkParmValue(2) = "1" 'Folgt links
            UmkParmValue(3) = "0"
        Else
            UmkParmValue(2) = "0"
            UmkParmValue(3) = "1" 'Folgt rechts
        End If
        If Tak_AnfangOderEnde(x) = "A" Then
            UmkParmValue(6) = "0" 'Scharf bei Betätigung
        Else
            UmkParmValue(6) = "1" 'Scharf bei Rückfall
        End If
        UmkParmValue(7) = "0" 'Unscharf

        'Filter + Route
        If Not (RTrim(Tak_Filter(x)) = "") Then
            UmkParmValue(23) = "#" & RTrim(Tak_Filter(x))
        Else
            UmkParmValue(23) = ""
        End If

        UmkParmValue(8) = "256" 'Sound

        ' P52_SoundNrErmitteln fills SoundNrStr through its second argument, based on the signal
        ' of contact x.
        P52_SoundNrErmitteln(Tak_Signal(x), SoundNrStr)

        UmkParmValue(9) = SoundNrStr 'Wav File ID für Sound

        ' Here the test is on Tak_BedSchaltNr, the same number that P46 looks up.
        If Tak_BedSchaltNr(x) = 0 Then 'Bedingung EIN
            UmkParmValue(25) = CStr(0) 'Keine Bedingung
        Else 'Bedingung AUS
            P46_KontaktBedingungAufbereiten(x, TextStatus)
            ' An unresolved condition ends the method before the *AnfKon* block, so this contact
            ' is left out entirely.
            If KzFehler Then
                Exit Sub
            End If
            P11_PunktKommaWandlung("KtoP", TextStatus)
            UmkParmValue(25) = TextStatus
        End If

        Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

        For b = 0 To 26
            Plx_Kontakte(Plx_KontInd) = UmkParmName(b)
            Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(b)
            P54_Plx_KontIndErhoehen()
        Next b

        Plx_Kontakte(Plx_KontInd) = "*End*"
        Plx_Kontakte(Plx_KontInd + 1) = ""
        P54_Plx_KontIndErhoehen()

    End Sub

	''' <summary>
	''' Finds SybNr as four-digit text in SchaSigNr and returns that entry's SchaSigKonZi in
	''' KonZiel. Without a match KonZiel is left as passed, which is 0 for the fresh local that P45B
	''' supplies.
	''' </summary>
	Private Sub P50_KontaktZielAusSybNr(ByVal SybNr As Short, ByRef KonZiel As Short)
		 
        Dim SigNr As String = SybNr.ToString("0000")
        Dim r As Short

        ' The loop stops at the first match, so if a number appears more than once the lowest
        ' index wins, as in the searches of P46 and P47.
        For r = 0 To SchaSig_Dim
            If SchaSigNr(r) = SigNr Then
                KonZiel = SchaSigKonZi(r)
                Exit For
            End If
        Next 
        If r > SchaSig_Dim Then
            r = 0
        End If

    End Sub
	
End Class
