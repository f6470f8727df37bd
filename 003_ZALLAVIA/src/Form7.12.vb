' Writes a binary block file laying out a grid of tracks for a control panel, fills a table of
' panel symbols placed on those tracks, and holds a few small lookup and counting helpers. P65
' works out the frame size, the number of rows and tracks per row, and the track lengths, assigns
' signatures, writes the header, then calls P66 once per track and once more for a closing link
' track. P66 loads shared form fields for one track and hands the stream to P08_GleisSchreiben.
' P67 reads the row layout P65 stored in form fields, so it depends on P65 having run. It maps
' each edited grid cell onto a track and a position, and P67A and P67B add signal and start
' switches beside it.
Option Strict Off
Option Explicit On
Partial Public Class Form7
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Builds three-character keys from two digits of s and one of r, for example s=5 and r=2 give
	''' "052", and the same for ans_s and ans_r. Each of the 24 TabFolgeKorrAnf entries that starts
	''' with the first key is then searched for the second. KorrFolgeAnf returns 1 on the first hit
	''' and 0 otherwise.
	''' </summary>
	Private Sub P56_KorrFolgeAnf(ByRef s As Byte, ByRef r As Byte, ByRef ans_s As Byte, ByRef ans_r As Byte, ByRef KorrFolgeAnf As Byte)
		
		Dim Index1 As Byte
		Dim Index2 As Byte
		Dim V_Ablauf As String
		Dim Nachfolger As String
		Dim Vorgaenger As String = "   " 
		Dim Alternative As String = "   " 
		
		' Mid assignment replaces at most the given count of characters, so the key always stays
		' three characters long.
		Mid(Vorgaenger, 1, 2) = s.ToString("00")
		Mid(Vorgaenger, 3, 1) = r.ToString("0")
		
		Mid(Alternative, 1, 2) = ans_s.ToString("00")
		Mid(Alternative, 3, 1) = ans_r.ToString("0")
		
		' Cleared before the search so that a miss leaves 0 rather than the caller's old value.
		KorrFolgeAnf = 0
		For Index1 = 0 To 23
			V_Ablauf = Mid(TabFolgeKorrAnf(Index1), 1, 3)
			If Vorgaenger = Mid(TabFolgeKorrAnf(Index1), 1, 3) Then
				' Successor codes sit 4 characters apart from position 5: 5, 9, … 45 for the 11
				' slots. The Mid function returns an empty string past the end of a shorter entry,
				' so that slot cannot match.
				For Index2 = 0 To 10
					Nachfolger = Mid(TabFolgeKorrAnf(Index1), 5 + Index2 * 4, 3)
					If Alternative = Mid(TabFolgeKorrAnf(Index1), 5 + Index2 * 4, 3) Then
						KorrFolgeAnf = 1
						Return
					End If
				Next Index2
			End If
		Next Index1
		
	End Sub
	
	''' <summary>
	''' Same search as P56_KorrFolgeAnf, but it runs over TabFolgeKorrEnd, checks only 8 successor
	''' slots (positions 5 to 33) and signals a hit with 2 rather than 1.
	''' </summary>
	Private Sub P57_KorrFolgeEnd(ByRef s As Byte, ByRef r As Byte, ByRef ans_s As Byte, ByRef ans_r As Byte, ByRef KorrFolgeEnd As Byte)
		
		Dim Index1 As Byte
		Dim Index2 As Byte
		Dim V_Ablauf As String
		Dim Nachfolger As String
		Dim Vorgaenger As String = "   " 
		Dim Alternative As String = "   " 
		
		Mid(Vorgaenger, 1, 2) = s.ToString("00")
		Mid(Vorgaenger, 3, 1) = r.ToString("0")
		
		Mid(Alternative, 1, 2) = ans_s.ToString("00")
		Mid(Alternative, 3, 1) = ans_r.ToString("0")
		
		KorrFolgeEnd = 0
		For Index1 = 0 To 23
			V_Ablauf = Mid(TabFolgeKorrEnd(Index1), 1, 3)
			If Vorgaenger = Mid(TabFolgeKorrEnd(Index1), 1, 3) Then
				For Index2 = 0 To 7
					Nachfolger = Mid(TabFolgeKorrEnd(Index1), 5 + Index2 * 4, 3)
					If Alternative = Mid(TabFolgeKorrEnd(Index1), 5 + Index2 * 4, 3) Then
						KorrFolgeEnd = 2
						Return
					End If
				Next Index2
			End If
		Next Index1
		
	End Sub
	
	
	''' <summary>
	''' Returns the current RefNr_SKA and then lowers it, so successive calls yield descending
	''' values, for example 500 and then 499.
	''' </summary>
	Private Sub P59_TempHoeheErmitteln(ByRef Hoehe As Long)
		
		Hoehe = RefNr_SKA
		RefNr_SKA = RefNr_SKA - 1
		
	End Sub
	
	''' <summary>
	''' Adds up node, switch and passenger-target conflicts for the shared part and for each of the
	''' two routes. The horizontal step count is fixed at 3 whatever the totals are.
	''' </summary>
	Private Sub P63_ErmAnzahlHorizontZwiSchriBeiZweitweg()
		
		AnzBedGem = 0
		AnzBedWeg1 = 0
		AnzBedWeg2 = 0
		AnzHoriZwiSchritte = 3
		
		AnzBedGem = AnzKnotenKonflikte + AnzWeichenKonflikte + AnzPassZieKonflikte
		AnzBedWeg1 = AnzKnotenKonfWeg1 + AnzWeichenKonfWeg1 + AnzPassZieKonfWeg1
		AnzBedWeg2 = AnzKnotenKonfWeg2 + AnzWeichenKonfWeg2 + AnzPassZieKonfWeg2
		
	End Sub
	
	''' <summary>
	''' Counts targets and gives each one the next SteuerGleisZielNr, calling P98 with "S" after
	''' every assignment. It stops at once when C1.KzFehler is set, which leaves the count partial.
	''' </summary>
	Private Sub P64_ErmittelnAnzZieleUndZuteilungZielNummer()
		
		Dim Index As Short
		
		C1.AnzZiele = 0
		' Zero in ZielRef marks a slot not yet numbered, and the passenger loop below depends on
		' this.
		Array.Clear(C1.ZielRef, 0, C1.ZielRef.Length)
		
		For Index = 0 To C1.StaZi_Ind - 1
			' 255 marks an unused start/target entry, and such entries are skipped.
			If C1.StaZi_Gleis_X(Index) <> 255 Then
				If C1.GlAnl_Ziel(C1.StaZi_Gleis_X(Index), C1.StaZi_Gleis_Y(Index)) = True Then
					C1.AnzZiele = C1.AnzZiele + 1
					C1.ZielRef(Index) = SteuerGleisZielNr
					P98_InterneZielNummernVergabe("S"c)
					If C1.KzFehler = True Then
						Return
					End If
					' A paired entry is numbered in the ZielRef slot named by StaZi_Gleis_P, not
					' at Index.
					If C1.StaZi_Gleis_P(Index) <> 255 Then
						C1.AnzZiele = C1.AnzZiele + 1
						C1.ZielRef(C1.StaZi_Gleis_P(Index)) = SteuerGleisZielNr
						P98_InterneZielNummernVergabe("S"c)
						If C1.KzFehler = True Then
							Return
						End If
					End If
				End If
			End If
		Next Index
		
		' With Pas_Dim equal to 0 the whole passenger pass is skipped, index 0 included.
		If C1.Pas_Dim = 0 Then
		Else
			For Index = 0 To C1.Pas_Dim
				If C1.Pas_AnzProPassZie(Index) <> 0 Then
					' Slots already numbered by the first loop are not counted again.
					If C1.ZielRef(Index) = 0 Then
						C1.AnzZiele = C1.AnzZiele + 1
						C1.ZielRef(Index) = SteuerGleisZielNr
						P98_InterneZielNummernVergabe("S"c)
						If C1.KzFehler = True Then
							Return
						End If
					End If
				End If
			Next Index
		End If
		
	End Sub
	
	''' <summary>
	''' Writes the whole track block file for the panel. Rows and tracks per row come from the grid
	''' extents, and each track goes through P66_GleisParameter.
	''' </summary>
	Private Sub P65_TELLAVELGeruestErstellen(ByVal xl As Byte, ByVal xh As Byte, ByVal yl As Byte, ByVal yh As Byte)
		
		Dim Index1 As Short
		Dim BlockBinary As System.IO.FileStream
		Dim Adr_Hoehe As Integer = 0
		Dim LfdIdNr As Integer = 0
		Dim ModulX As Short
		Dim ModulY As Short
		Dim Verz_Name As String
		Dim BlockWriter As Object
		Dim Adr_Breite_imSymbol As Single
		Dim Adr_Hoehe_imSymbol As Single
		Dim x As Byte
		Dim y As Byte
		Dim s As Byte
		Dim r As Byte
		
		' The folder is created when missing. FileMode.Create overwrites any earlier file of the
		' same name.
		Verz_Name = C1.Pfad_EEP & "Blocks\Track_objects_control\" & "TELLAVEL"
		
		If System.IO.Directory.Exists(Verz_Name) Then
		Else
			System.IO.Directory.CreateDirectory(Verz_Name)
		End If
		
		BlockBinary = New IO.FileStream(Verz_Name & "\" & C1.GlAnl_Name & "_TELLAVEL.bl11", IO.FileMode.Create)
		' BlockWriter is typed Object under Option Strict Off, so each Write is bound at run time
		' to the BinaryWriter overload that matches the argument's type.
		BlockWriter = New IO.BinaryWriter(BlockBinary)
		
		' Here y is the row count. For example, yl=2 and yh=5 give 4 rows, and Rahmen_Hoehe =
		' -(400+400) - 200 = -1000.
		y = yh - yl + 1
		C1.TELLAVEL_AnzZeilen = y
		Rahmen_Hoehe = 400 + y * 100
		Rahmen_Hoehe = Rahmen_Hoehe * -1
		Rahmen_Hoehe = Rahmen_Hoehe - 200
		
		' The nested loops simply count (xh-xl+1)*(yh-yl+1) cells.
		TELLAVEL_AnzGesSymb = 0
		For x = xl To xh
			For y = yl To yh
				TELLAVEL_AnzGesSymb = TELLAVEL_AnzGesSymb + 1
			Next
		Next
		
		' Width is 400, plus 200 per column, plus 1000. Ten columns give 3400.
		Rahmen_Breite = 400
		For x = xl To xh
			Rahmen_Breite = Rahmen_Breite + 200
		Next
		Rahmen_Breite = Rahmen_Breite + 400
		Rahmen_Breite = Rahmen_Breite + 600
		
		' These overwrite the row count derived from yl and yh above. Rows are the grid height
		' range plus 3, and length is (width range + 4) * 2.
		TELLAVEL_AnzZeilen = (C1.Gly_High - C1.Gly_Low) + 3
		TELLAVEL_LngZeilen = ((C1.Glx_High - C1.Glx_Low) + 4) * 2
		
		' Longer rows are split over more tracks. A width range of 30 gives 68, so 3 tracks per
		' row with the length kept at 68. A range of 150 gives 308, so 6 tracks with length 100.
		Select Case TELLAVEL_LngZeilen
			Case Is < 101
				TELLAVEL_AnzGleiseProTELLAVELZeile = 3
				
			Case Is < 201
				' TELLAVEL_LngZeilen is always even here, so the halving is exact. An odd half is
				' rounded up to even, e.g. a range of 61 gives (65)*2=130, half 65, result 66.
				ModulX = TELLAVEL_LngZeilen / 2
				ModulY = ModulX Mod 2
				If ModulY = 0 Then
					TELLAVEL_LngZeilen = ModulX
				Else
					TELLAVEL_LngZeilen = ModulX + 1
				End If
				TELLAVEL_AnzGleiseProTELLAVELZeile = 4
				
			Case Is < 301
				TELLAVEL_LngZeilen = 100
				TELLAVEL_AnzGleiseProTELLAVELZeile = 5
				
			Case Is < 401
				TELLAVEL_LngZeilen = 100
				TELLAVEL_AnzGleiseProTELLAVELZeile = 6
				
			Case Else
				TELLAVEL_LngZeilen = 100
				TELLAVEL_AnzGleiseProTELLAVELZeile = 7
				
		End Select
		
		' The extra track is the closing link track written after the row loop. For example, 5
		' rows of 3 give 16.
		AnzGleise = (TELLAVEL_AnzZeilen * TELLAVEL_AnzGleiseProTELLAVELZeile) + 1
		
		' Every track gets a signature 60 above the previous one. Signr is not reset here, so
		' numbering continues after the control block's. The array grows by 100 whenever the index
		' reaches its last slot.
		For Index1 = 1 To AnzGleise
			If Index1 = Dim_LfdSigNrTELLAVEL - 1 Then
				Dim_LfdSigNrTELLAVEL = Dim_LfdSigNrTELLAVEL + 100
				ReDim Preserve LfdSigNrTELLAVEL(Dim_LfdSigNrTELLAVEL)
			End If
			LfdSigNrTELLAVEL(Index1) = Signr
			Signr = Signr + 60
		Next Index1
		
		' The header holds the four characters "BLK;", then width, height, Anzahl_Immos and the
		' track count. Their binary sizes follow the declared types of those fields.
		BlockWriter.Write("BLK;".ToCharArray)
		BlockWriter.Write(Rahmen_Breite)
		BlockWriter.Write(Rahmen_Hoehe)
		BlockWriter.Write(Anzahl_Immos)
		BlockWriter.Write(AnzGleise)
		
		Gleisstil_ID = 5323
		
		' Rows are placed top down. With Rahmen_Hoehe -1000, row 1 sits at 800, row 2 at 700, and
		' so on.
		For y = 1 To TELLAVEL_AnzZeilen
			Adr_Breite_imSymbol = 200
			Adr_Hoehe = (Rahmen_Hoehe * -1) - 100 - (y * 100)
			
			For x = 1 To TELLAVEL_AnzGleiseProTELLAVELZeile
				' Only the last track of a row gets type 3. P66 uses that to end the row's chain
				' of links.
				Select Case x
					
					Case 1
						s = 0
						r = 0
					Case TELLAVEL_AnzGleiseProTELLAVELZeile
						s = 3
						r = 0
					Case Else
						s = 0
						r = 0
					
				End Select
				
				' LfdIdNr is passed ByRef and raised inside P66, so track IDs run from 1 to
				' AnzGleise in writing order and match the signature table.
				P66_GleisParameter(BlockBinary, Adr_Breite_imSymbol, Adr_Hoehe, LfdIdNr, s, r, x, y, xl, xh, yl, yh)
				
				' The first track is 600 long and the middle tracks are TELLAVEL_LngZeilen*100. The
				' last track ends the row, so the position is not advanced after it.
				Select Case x
					
					Case 1
						Adr_Breite_imSymbol = Adr_Breite_imSymbol + 600
					Case TELLAVEL_AnzGleiseProTELLAVELZeile
						
					Case Else
						Adr_Breite_imSymbol = Adr_Breite_imSymbol + (TELLAVEL_LngZeilen * 100)
				End Select
				
			Next x
		Next y
		
		' Gleisanschluss TELLAVEL carddelay, delaytime:
		x = 1
		' r=9 tells P66 to link this track back to track 1. Changing yh here does not affect the
		' caller because it is ByVal.
		yh = TELLAVEL_AnzZeilen
		y = yh
		s = 3
		r = 9
		Adr_Hoehe = Adr_Hoehe - 100
		P66_GleisParameter(BlockBinary, 800, Adr_Hoehe, LfdIdNr, s, r, x, y, 1, TELLAVEL_AnzGleiseProTELLAVELZeile, 1, yh)
		
		BlockBinary.Flush()
		BlockBinary.Close()
		
	End Sub
	
	''' <summary>
	''' Loads the shared track fields for one track, including position, direction, ID, signature
	''' and links to neighbours, then writes it through P08_GleisSchreiben.
	''' </summary>
	Private Sub P66_GleisParameter(ByRef BlockBinary As IO.FileStream, ByRef Adr_Breite_imSymbol As Single, ByRef Adr_Hoehe As Integer, ByRef LfdIdNr As Integer, ByRef s As Byte, ByRef r As Byte, ByRef x As Byte, ByRef y As Byte, ByRef xl As Byte, ByRef xh As Byte, ByRef yl As Byte, ByRef yh As Byte)
		
		Dim Rue4meterSteuerung As Boolean
		Dim Inkrement As Long
		Dim f As Byte
		
		' BLOCK TELLAVEL-Programm ausgeben
		If r = 9 Then
			' The flag keeps the link-back meaning once r has been turned into an ordinary value
			' for the angle lookup.
			r = 1
			Rue4meterSteuerung = 1
		Else
			Rue4meterSteuerung = 0
		End If
		
		' Type s picks the GBlock_GleisTyp row that supplies all four GUID parts and AnfClsId.
		GUID1_4 = GBlock_GUID1_4(C1.GBlock_GleisTyp(s, 0, 0))
		GUID5_8 = GBlock_GUID5_8(C1.GBlock_GleisTyp(s, 0, 0))
		GUID9_12 = GBlock_GUID9_12(C1.GBlock_GleisTyp(s, 0, 0))
		GUID13_16 = GBlock_GUID13_16(C1.GBlock_GleisTyp(s, 0, 0))
		
		Kruemmung = 0
		Torsion = 0
		Fuehrungsv = 0
		
		' These lengths must match the advances made in P65_TELLAVELGeruestErstellen, or tracks
		' would overlap or leave gaps.
		Select Case x
			
			Case 1
				Laenge = 600
			Case TELLAVEL_AnzGleiseProTELLAVELZeile
				Laenge = 200
			Case Else
				Laenge = (TELLAVEL_LngZeilen * 100)
		End Select
		
		AnfClsId = GBlock_GUID1_4(C1.GBlock_GleisTyp(s, 0, 0))
		
		Pos_X = Adr_Breite_imSymbol
		Pos_Y = Adr_Hoehe
		Inkrement = RefNr_TELLAVEL
		' RefNr_TELLAVEL counts down by one per track, so each track lies one tenth of a unit lower in
		' Z than the one before.
		Pos_Z = Inkrement / 10
		RefNr_TELLAVEL = RefNr_TELLAVEL - 1
		
		' Direction and normal come from the angle table row chosen by r. The binormal always
		' points straight up.
		Dir_X = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 0)
		Dir_Y = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 1)
		Dir_Z = 0
		
		Nor_X = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 2)
		Nor_Y = BlockTab_AbzwWinkel_SK(BBlock_KzWinkel(r), 3)
		Nor_Z = 0
		
		Bin_X = 0
		Bin_Y = 0
		Bin_Z = 1
		
		
		LfdIdNr = LfdIdNr + 1
		Gleis_ID = LfdIdNr
		' LfdSigNrTELLAVEL needs filled entries up to AnzGleise, and P65 fills them before any
		' call.
		Signatur = LfdSigNrTELLAVEL(LfdIdNr)
		ErstFolge3 = 0
		ErstFolge4 = 0
		
		' The end of a row (s=3, r=0) links only back to its predecessor. The link track links its
		' start to track 1. Other tracks link to both neighbours, except that a row's first track
		' links back only when it is track 1.
		Select Case s
			
			Case 3
				If Rue4meterSteuerung Then
					VerbAnf_ID = 1
					VerbAnf_Sig = LfdSigNrTELLAVEL(1)
					VerbEnd_ID = 0
					VerbEnd_Sig = 0
					ErstFolge1 = 0
					ErstFolge2 = 0
				Else
					Select Case r
						
						Case 1
							VerbAnf_ID = 2
							VerbAnf_Sig = LfdSigNrTELLAVEL(2)
							ErstFolge1 = 1
							VerbEnd_ID = 0
							VerbEnd_Sig = 0
							ErstFolge2 = 1
							
						Case 0
							VerbAnf_ID = LfdIdNr - 1
							VerbAnf_Sig = LfdSigNrTELLAVEL(VerbAnf_ID)
							ErstFolge1 = 2
							VerbEnd_ID = 0
							VerbEnd_Sig = 0
							ErstFolge2 = 0
							
					End Select
				End If
			Case Else
				Select Case x
					
					Case 2
						VerbAnf_ID = LfdIdNr - 1
						VerbAnf_Sig = LfdSigNrTELLAVEL(VerbAnf_ID)
						VerbEnd_ID = LfdIdNr + 1
						VerbEnd_Sig = LfdSigNrTELLAVEL(VerbEnd_ID)
						ErstFolge1 = 1
						ErstFolge2 = 1
						
					Case 1
						' With 16 tracks, track 1 starts at track 16, and track 16 starts at track
						' 1, which closes a loop through the link track.
						If LfdIdNr = 1 Then
							VerbAnf_ID = AnzGleise
							VerbAnf_Sig = LfdSigNrTELLAVEL(AnzGleise)
						Else
							' The row before ends without a link, so this row's first track starts without one.
							VerbAnf_ID = 0
							VerbAnf_Sig = 0
						End If
						VerbEnd_ID = LfdIdNr + 1
						VerbEnd_Sig = LfdSigNrTELLAVEL(VerbEnd_ID)
						ErstFolge1 = 2
						ErstFolge2 = 1
						
					Case Else
						VerbAnf_ID = LfdIdNr - 1
						VerbAnf_Sig = LfdSigNrTELLAVEL(VerbAnf_ID)
						
						VerbEnd_ID = LfdIdNr + 1
						VerbEnd_Sig = LfdSigNrTELLAVEL(VerbEnd_ID)
						ErstFolge1 = 2
						ErstFolge2 = 1
				End Select
		End Select
		
		
		' P08_GleisSchreiben receives only the stream, so every field set above has to be assigned
		' before this call.
		P08_GleisSchreiben(BlockBinary)
		
	End Sub
	
	''' <summary>
	''' Places control, logo and grid symbols on the panel tracks and records table indices per cell
	''' and per start/target. It then gives every symbol entry a number.
	''' </summary>
	Private Sub P67_TELLAVEL_SymboleAufbereiten()
		
		' Entries 1 to TELLAVEL_AnzZeilen-2 are used. Grid rows map to 1 through (rows - 3), which
		' fits because P65 adds 3 to the grid height.
		Dim BeginnZeile(TELLAVEL_AnzZeilen - 1) As Short
		Dim DeltaZeile As Byte
		Dim x As Short
		Dim y As Short
		Dim xl As Short
		Dim PosInGleis As Single
		Dim Ausrichtung As String
		Dim Symbol As Byte
		Dim Ausr As Byte
		Dim StatusAufrufAnnahme As Boolean
		Dim StatusFahrstrasseAnnahme As Boolean
		Dim Index As Short
		
		' With more than 3 rows the logo goes on track 1. Otherwise it goes on the last track of
		' the first row.
		If TELLAVEL_AnzZeilen > 3 Then
			TELLAVEL_Gleis_Logo = 1
		Else
			TELLAVEL_Gleis_Logo = TELLAVEL_AnzGleiseProTELLAVELZeile
		End If
		
		' The first two cases give the same result. From 5 rows on, each control track moves down
		' one row, for example with 3 per row: on/off 4, status 7, reset 10.
		Select Case TELLAVEL_AnzZeilen
			Case Is < 4
				TELLAVEL_Gleis_EinAus = 1
				TELLAVEL_Gleis_Status = TELLAVEL_AnzGleiseProTELLAVELZeile + 1
				TELLAVEL_Gleis_Reset = TELLAVEL_AnzGleiseProTELLAVELZeile * 2 + 1
			Case Is < 5
				TELLAVEL_Gleis_EinAus = 1
				TELLAVEL_Gleis_Status = TELLAVEL_AnzGleiseProTELLAVELZeile + 1
				TELLAVEL_Gleis_Reset = TELLAVEL_AnzGleiseProTELLAVELZeile * 2 + 1
			Case Else
				TELLAVEL_Gleis_EinAus = TELLAVEL_AnzGleiseProTELLAVELZeile + 1
				TELLAVEL_Gleis_Status = TELLAVEL_AnzGleiseProTELLAVELZeile * 2 + 1
				TELLAVEL_Gleis_Reset = TELLAVEL_AnzGleiseProTELLAVELZeile * 3 + 1
		End Select
		
		' erstes und letztes Gleis der GBSx-Zeilen ermitteln
		For Index = 1 To TELLAVEL_AnzZeilen - 2
			' With 3 tracks per row this gives 2, 5, 8, which is the second track of each row. The
			' first track, 600 long, carries the control symbols.
			BeginnZeile(Index) = 2 + (Index - 1) * TELLAVEL_AnzGleiseProTELLAVELZeile
		Next Index
		
		' Gleis Ein/Aus-Schalter
		C1.TELLAVEL_Index = 0
		' Every entry is preceded by a call to P97 and written at whatever C1.TELLAVEL_Index then
		' holds.
		C1.P97_Naechster_TELLAVEL_Index()
		C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = TELLAVEL_Gleis_EinAus
		C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = 2
		C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(19, 0)
		C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(19, 0)
		
		' Gleis Reset
		C1.P97_Naechster_TELLAVEL_Index()
		C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = TELLAVEL_Gleis_Reset
		C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = 2
		C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(20, 0)
		C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(20, 0)
		
		' Gleis Status
		C1.P97_Naechster_TELLAVEL_Index()
		C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = TELLAVEL_Gleis_Status
		C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = 2
		C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(26, 0)
		C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(26, 0)
		
		' Gleis Logo
		C1.P97_Naechster_TELLAVEL_Index()
		C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = TELLAVEL_Gleis_Logo
		If TELLAVEL_AnzZeilen > 3 Then
			C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = 2
		Else
			C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = 0.5
		End If
		C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(22, 0)
		C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(22, 0)
		
		
		
		For y = C1.Gly_Low To C1.Gly_High
			x = BeginnZeile(y - C1.Gly_Low + 1)
			DeltaZeile = 1
			PosInGleis = 0.5
			
			For xl = C1.Glx_Low To C1.Glx_High
				Symbol = C1.Edit_Symbol(xl, y)
				' Symbols 10 and 11 are drawn with the row of symbol 14.
				If Symbol = 10 Or Symbol = 11 Then
					Symbol = 14
				End If
				Ausr = C1.Edit_Ausrichtung(xl, y)
				If xl = 16 And y = 10 Then
					Ausrichtung = 0
				End If
				' 255 marks an empty cell, and it gets no entry.
				If Symbol <> 255 Then
					
					C1.P97_Naechster_TELLAVEL_Index()
					C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = x
					C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = PosInGleis
					C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(Symbol, Ausr)
					C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(Symbol, Ausr)
					' Remembers which table entry shows this cell.
					C1.GlAnl_TELLAVEL_Symbol(xl, y) = C1.TELLAVEL_Index
					Ausrichtung = C1.GlAnl_StartZiel(xl, y)
					' Only cells that carry a start/target entry get status checks and switch
					' symbols. The last argument picks the mirrored symbol variant for each symbol
					' and orientation.
					If C1.GlAnl_StartZiel(xl, y) <> 255 Then
						
						P67E_TELLAVEL_StatusPruefen(xl, y, StatusAufrufAnnahme, StatusFahrstrasseAnnahme)
						
						Select Case Symbol
							Case 3
								If Ausr = 0 Or Ausr = 1 Then
									' Horizontal
									P67A_TELLAVEL_SchalterSignal(xl, y, x, PosInGleis, StatusAufrufAnnahme, True)
									P67B_TELLAVEL_SchalterStart(xl, y, x, PosInGleis, StatusAufrufAnnahme, True)
									P67C_TELLAVEL_SchalterZiel(xl, y, x, PosInGleis, StatusFahrstrasseAnnahme, False)
								Else
									' Vertikal
									P67A_TELLAVEL_SchalterSignal(xl, y, x, PosInGleis, StatusAufrufAnnahme, False)
									P67B_TELLAVEL_SchalterStart(xl, y, x, PosInGleis, StatusAufrufAnnahme, False)
									P67C_TELLAVEL_SchalterZiel(xl, y, x, PosInGleis, StatusFahrstrasseAnnahme, True)
								End If
							Case 12
								If Ausr = 0 Then
									' Horizontal
									P67A_TELLAVEL_SchalterSignal(xl, y, x, PosInGleis, StatusAufrufAnnahme, False)
									P67B_TELLAVEL_SchalterStart(xl, y, x, PosInGleis, StatusAufrufAnnahme, False)
									P67C_TELLAVEL_SchalterZiel(xl, y, x, PosInGleis, StatusFahrstrasseAnnahme, False)
								Else
									' Vertikal
									P67A_TELLAVEL_SchalterSignal(xl, y, x, PosInGleis, StatusAufrufAnnahme, True)
									P67B_TELLAVEL_SchalterStart(xl, y, x, PosInGleis, StatusAufrufAnnahme, True)
									P67C_TELLAVEL_SchalterZiel(xl, y, x, PosInGleis, StatusFahrstrasseAnnahme, True)
								End If
							Case 13
								If Ausr = 0 Then
									' Horizontal
									P67A_TELLAVEL_SchalterSignal(xl, y, x, PosInGleis, StatusAufrufAnnahme, True)
									P67B_TELLAVEL_SchalterStart(xl, y, x, PosInGleis, StatusAufrufAnnahme, True)
									P67C_TELLAVEL_SchalterZiel(xl, y, x, PosInGleis, StatusFahrstrasseAnnahme, True)
								Else
									' Vertikal
									P67A_TELLAVEL_SchalterSignal(xl, y, x, PosInGleis, StatusAufrufAnnahme, False)
									P67B_TELLAVEL_SchalterStart(xl, y, x, PosInGleis, StatusAufrufAnnahme, False)
									P67C_TELLAVEL_SchalterZiel(xl, y, x, PosInGleis, StatusFahrstrasseAnnahme, False)
								End If
						End Select
					End If
				End If
				' Empty cells still advance by 2 so that columns stay aligned. When the position
				' passes TELLAVEL_LngZeilen the next track of the row is used, e.g. with length 64 the
				' wrap comes after 32 cells (0.5 to 62.5).
				PosInGleis = PosInGleis + 2
				' Both branches apply the same wrap rule.
				If DeltaZeile = TELLAVEL_AnzGleiseProTELLAVELZeile - 2 Then
					If PosInGleis > TELLAVEL_LngZeilen Then
						DeltaZeile = DeltaZeile + 1
						x = x + 1
						PosInGleis = 0.5
					End If
				Else
					If PosInGleis > TELLAVEL_LngZeilen Then
						DeltaZeile = DeltaZeile + 1
						x = x + 1
						PosInGleis = 0.5
					End If
				End If
				
			Next xl
		Next y
		
		' Jetzt die Ziel/Signalnummern vergeben (InterneZielnummernVergabe):
		For Index = 0 To C1.TELLAVEL_Index
			C1.TELLAVEL_SigNr(Index) = TELLAVELGleisZielNr
			P98_InterneZielNummernVergabe("G"c)
			If C1.KzFehler = True Then
				Return
			End If
		Next Index
		
	End Sub
	
	''' <summary>
	''' Adds a signal switch at the cell's track and position and stores its table index under the
	''' cell's start/target number.
	''' </summary>
	Private Sub P67A_TELLAVEL_SchalterSignal(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzTELLAVELStart As Boolean, ByVal KzSpiegel As Boolean)
		
		Dim Symbol As Byte
		
		' Without the flag no symbol is placed and StaZi_TELLAVEL_Signal keeps its old value.
		If KzTELLAVELStart = False Then
			Return
		End If
		
		If KzSpiegel Then
			Symbol = 30
		Else
			Symbol = 27
		End If
		
		C1.P97_Naechster_TELLAVEL_Index()
		C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = BeginnZeile
		C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = PosInGleis
		C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(Symbol, 0)
		C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(Symbol, 0)
		C1.StaZi_TELLAVEL_Signal(C1.GlAnl_StartZiel(x, y)) = C1.TELLAVEL_Index
		
	End Sub
	
	''' <summary>
	''' Adds a start switch in the same way as P67A_TELLAVEL_SchalterSignal, but uses the symbol
	''' rows 31 or 28 and stores the index in StaZi_TELLAVEL_Start.
	''' </summary>
	Private Sub P67B_TELLAVEL_SchalterStart(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzTELLAVELStart As Boolean, ByVal KzSpiegel As Boolean)
		
		Dim Symbol As Byte
		
		' Without the flag no symbol is placed and StaZi_TELLAVEL_Start keeps its old value.
		If KzTELLAVELStart = False Then
			Return
		End If
		
		If KzSpiegel Then
			Symbol = 31
		Else
			Symbol = 28
		End If
		
		C1.P97_Naechster_TELLAVEL_Index()
		C1.TELLAVEL_GleisNr(C1.TELLAVEL_Index) = BeginnZeile
		C1.TELLAVEL_PosInGleis(C1.TELLAVEL_Index) = PosInGleis
		C1.TELLAVEL_Name(C1.TELLAVEL_Index) = C1.TELLAVELSym_Name(Symbol, 0)
		C1.TELLAVEL_Typ(C1.TELLAVEL_Index) = C1.TELLAVELSym_Typ(Symbol, 0)
		C1.StaZi_TELLAVEL_Start(C1.GlAnl_StartZiel(x, y)) = C1.TELLAVEL_Index
		
	End Sub
End Class
