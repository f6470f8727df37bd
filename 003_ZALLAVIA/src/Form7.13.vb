' Registers switch symbols in the TELLAVEL table, reports whether a start/destination track begins
' or ends a stored connection, and computes the possible connections between start/destination
' tracks. P68 runs in two phases: it first pairs tracks whose symbol, direction and relative X
' position fit. It then walks the track grid column by column from each start toward its
' destination, backtracking at branch points, and appends every cell of the route to the
' TELLAVEL_WeiStep arrays. The P68Weg* helpers choose the next row. The route table
' TELLAVEL_WeiStra_* that P68 resets and fills is what P67E later reads to set its two flags.
Option Strict Off
Option Explicit On

Partial Public Class Form7
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Registers the symbol only when KzTELLAVELZiel is set. The mirrored flag selects which symbol row
	''' supplies the name and type, and the new table index is then linked to the start/destination
	''' number stored at (x, y).
	''' </summary>
	Private Sub P67C_TELLAVEL_SchalterZiel(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzTELLAVELZiel As Boolean, ByVal KzSpiegel As Boolean)
		' TELLAVEL-Schalter als Ziel in die TELLAVEL-Tabelle eintragen
		
		Dim k As Byte
		
		If Not KzTELLAVELZiel Then Exit Sub
		
		' k only picks the symbol row. Column 0 of that row supplies both the name and the type.
		If KzSpiegel Then
			k = 32
		Else
			k = 29
		End If
		
		' This must run first, because the four table writes and the link below all use the
		' TELLAVEL_Index it produces.
		P97_Naechster_TELLAVEL_Index()
		TELLAVEL_GleisNr(TELLAVEL_Index) = BeginnZeile
		TELLAVEL_PosInGleis(TELLAVEL_Index) = PosInGleis
		TELLAVEL_Name(TELLAVEL_Index) = TELLAVELSym_Name(k, 0)
		TELLAVEL_Typ(TELLAVEL_Index) = TELLAVELSym_Typ(k, 0)
		
		StaZi_TELLAVEL_Ziel(GlAnl_StartZiel(x, y)) = TELLAVEL_Index
		
	End Sub
	
	
	''' <summary>
	''' This works like P67C, but uses the reversal symbol rows and links through StaZi_TELLAVEL_RiUm
	''' instead of StaZi_TELLAVEL_Ziel.
	''' </summary>
	Private Sub P67D_TELLAVEL_SchalterRiUm(ByVal x As Short, ByVal y As Short, ByVal BeginnZeile As Short, ByVal PosInGleis As Single, ByVal KzTELLAVELZiel As Boolean, ByVal KzSpiegel As Boolean)
		' TELLAVEL-Schalter als Richtungsumkehr in die TELLAVEL-Tabelle eintragen
		
		Dim k As Byte
		
		' The same KzTELLAVELZiel flag gates the reversal entry, so when it is False no index is
		' consumed and StaZi_TELLAVEL_RiUm stays unchanged.
		If Not KzTELLAVELZiel Then Exit Sub
		
		If KzSpiegel Then
			k = 17
		Else
			k = 16
		End If
		
		' As in P67C, the index has to be advanced before the four writes and the link that use
		' it.
		P97_Naechster_TELLAVEL_Index()
		TELLAVEL_GleisNr(TELLAVEL_Index) = BeginnZeile
		TELLAVEL_PosInGleis(TELLAVEL_Index) = PosInGleis
		TELLAVEL_Name(TELLAVEL_Index) = TELLAVELSym_Name(k, 0)
		TELLAVEL_Typ(TELLAVEL_Index) = TELLAVELSym_Typ(k, 0)
		
		StaZi_TELLAVEL_RiUm(GlAnl_StartZiel(x, y)) = TELLAVEL_Index
		
	End Sub
	
	''' <summary>
	''' Both ByRef flags are cleared first, so a cell that is not in the start/destination list, or
	''' is listed after the 255 end marker, returns False/False.
	''' </summary>
	Private Sub P67E_TELLAVEL_StatusPruefen(ByVal x As Byte, ByVal y As Byte, ByRef KzTELLAVELStart As Boolean, ByRef KzTELLAVELZiel As Boolean)
		' Prüfen, ob TELLAVEL-Ziel-Gleis = Schaltgleis
		
		Dim TELLAVELNr, i As Short
		
		KzTELLAVELStart = False
		KzTELLAVELZiel = False
		
		' Linear search for the start/destination number of cell (x, y). An X of 255 marks the end
		' of the used part of the StaZi list.
		For i = 0 To StaZi_Ind - 1
			If StaZi_Gleis_X(i) = 255 Then Exit Sub
			If StaZi_Gleis_X(i) = x And StaZi_Gleis_Y(i) = y Then
				TELLAVELNr = i
				GoTo TELLAVELGefunden
			End If
		Next i
		Exit Sub
		
TELLAVELGefunden: 
		' Scans all 52 route entries. Start is set when any entry begins at this track.
		' Destination is counted only for entries still in use, because P68 sets a dropped route's
		' start to 255.
		For i = 0 To 51
			If TELLAVEL_WeiStra_Start(i) = TELLAVELNr Then
				KzTELLAVELStart = True
			End If
			
			If TELLAVEL_WeiStra_Start(i) <> 255 Then
				If TELLAVEL_WeiStra_Ziel(i) = TELLAVELNr Then
					KzTELLAVELZiel = True
				End If
			End If
		Next i
		
	End Sub
	
	Private Sub P68_TELLAVEL_MoeglicheVerbindungenErmitteln()
		
		' Ermittlung aller Gleis-Stücke in Form einer Tabelle, in einen Gleis-Block unterteilt.
		
		Dim Dist_x As Short
		Dim TELLAVEL_DateiNr As Byte
		Dim SigRicht_Akt, SigRicht_Neu, Weg_x_Richtung, Weg_y_Richtung As Char
		Dim TELLAVEL_WeiStep_Ind_1 As Short
		Dim Dist_y As Short
		Dim Nachbar_x As Short
		Dim ErgVektor_y As Short
		Dim GL_X, GL_Y As Short
		Dim StartSymb2, ZielSymb2 As Byte
		Dim TELLAVEL_x, TELLAVEL_y As Short
		Dim SpU_InfoDatenSignalRicht As Byte
		Dim GlAnl_Ziel_P1 As Boolean
		Dim GlAnl_Start_P1 As Byte
		Dim KzOK As Boolean
		Dim Weg_Nord, Weg_Mitte, Weg_Süd As Boolean
		Dim StrX, StrY, StrW As Short
		Dim i, j, k As Short
		'-----------------------------------------------------
		
		Dim Dateiname As String
		Dim FileStream As System.IO.FileStream
		Dim Writer As Object
		Dim Err_Line_a As String
		
		
		' The error flag is reset here, so the check after the pair search only sees errors raised
		' during this call.
		C1.KzFehler = False
		TELLAVEL_WeiStra_Ind = 0
		TELLAVEL_WeiStep_Ind = 0
		' ReDim without Preserve clears all step arrays, so the N/M/S branch flags begin as False
		' for each new calculation.
		ReDim TELLAVEL_WeiStep_X(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_Y(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_N(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_M(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_S(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Dim), TELLAVEL_WeiStep_R(TELLAVEL_WeiStep_Dim)
		' All 52 route entries are marked unused with 255. Both phases and P67E treat a start of
		' 255 as an empty entry.
		For i = 0 To 51
			TELLAVEL_WeiStra_Start(i) = 255
			TELLAVEL_WeiStra_Ziel(i) = 255
			TELLAVEL_WeiStra_Richt(i) = " "c
			TELLAVEL_WeiStra_ErstStep(i) = 0
			TELLAVEL_WeiStra_AnmWeich_X(i) = 0
			TELLAVEL_WeiStra_AnmWeich_Y(i) = 0
		Next i
		
		' Phase one: every used start/destination track j is compared against every other track k.
		' Candidate pairs go to P68A, and phase two reads them back as entries 0 to
		' TELLAVEL_WeiStra_Ind - 1.
		For j = 0 To StaZi_Ind - 1
			If StaZi_Gleis_X(j) = 255 Then Exit For
			
			StartSymb2 = GlAnl_GleisSymbol(StaZi_Gleis_X(j), StaZi_Gleis_Y(j))
			SigRicht_Akt = StaZi_SignalRicht(j)
			SpU_InfoDatenSignalRicht = EEP_Plx_Symbol(StaZi_GleisIndex(j))
			TELLAVEL_DateiNr = EEP_Plx_Ausrichtung(StaZi_GleisIndex(j))
			
			GlAnl_Ziel_P1 = GlAnl_Ziel(StaZi_Gleis_X(j), StaZi_Gleis_Y(j))
			GlAnl_Start_P1 = GlAnl_Start(StaZi_Gleis_X(j), StaZi_Gleis_Y(j))
			
			' A destination point lying on a line or transition cannot serve as a start, so it is
			' skipped.
			If GlAnl_Ziel(StaZi_Gleis_X(j), StaZi_Gleis_Y(j)) And (StartSymb2 = 0 Or StartSymb2 = 2) Then    ' Ziel-Punkt und Linie/Übergang
			Else
				' When the plan symbol is 3, the signal direction is reversed (O becomes W and W
				' becomes O) before it is compared with the destination's direction.
				If SpU_InfoDatenSignalRicht = 3 Then
					If SigRicht_Akt = "O" Then
						SigRicht_Akt = "W"c
					Else
						SigRicht_Akt = "O"c
					End If
				End If
				
				For k = 0 To StaZi_Ind - 1
					If StaZi_Gleis_X(k) = 255 Then Exit For
					If Not j = k Then   ' Start- und Zielgleis nicht vergleichen
						ZielSymb2 = GlAnl_GleisSymbol(StaZi_Gleis_X(k), StaZi_Gleis_Y(k))
						' A track that already has a start mark and lies on a line or transition
						' is not taken as a destination.
						If GlAnl_Start(StaZi_Gleis_X(k), StaZi_Gleis_Y(k)) <> 0 And (ZielSymb2 = 0 Or ZielSymb2 = 2) Then GoTo GleisXY
						
						SigRicht_Neu = StaZi_SignalRicht(k)
						
						
						' Signals (3) and crossings (12) follow the same rule. The directions must
						' match, and the destination must lie in the travel direction. Example: a
						' start at X=40 heading W pairs with a destination at X=12 but not with
						' one at X=55. Any other start symbol produces no pair.
						Select Case StartSymb2    ' Überprüfung der Richtung der Start- und des Ziel-TELLAVEL
							Case 3
								If SigRicht_Akt <> SigRicht_Neu Then GoTo GleisXY
								If SigRicht_Akt = "W" Then
									If StaZi_Gleis_X(j) > StaZi_Gleis_X(k) Then
										P68A_MoeglicheVerbindung(j, k, SigRicht_Akt)
									End If
								Else
									If StaZi_Gleis_X(j) < StaZi_Gleis_X(k) Then
										P68A_MoeglicheVerbindung(j, k, SigRicht_Akt)
									End If
								End If
							Case 12
								If SigRicht_Akt <> SigRicht_Neu Then GoTo GleisXY
								If SigRicht_Akt = "W" Then
									If StaZi_Gleis_X(j) > StaZi_Gleis_X(k) Then
										P68A_MoeglicheVerbindung(j, k, SigRicht_Akt)
									End If
								Else
									If StaZi_Gleis_X(j) < StaZi_Gleis_X(k) Then
										P68A_MoeglicheVerbindung(j, k, SigRicht_Akt)
									End If
								End If
						End Select
					End If
GleisXY: 
				Next k
			End If
		Next j
		
		If Not C1.KzFehler Then   '  Kennzeichen Fehler
			
			StrW = 0
			StrY = 0
			StrX = 0
			
			' Phase two: each route entry is walked in turn. TELLAVEL_WeiStra_ErstStep stores the
			' index of the route's first step, so its steps can be found later in the shared step
			' list.
			Do Until StrW = TELLAVEL_WeiStra_Ind
				TELLAVEL_WeiStra_ErstStep(StrW) = TELLAVEL_WeiStep_Ind
				
				GL_X = StaZi_Gleis_X(TELLAVEL_WeiStra_Start(StrW))    ' X-Wert Start-Gleis ermitteln
				GL_Y = StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(StrW))    ' Y-Wert Start-Gleis ermitteln
				TELLAVEL_x = StaZi_Gleis_X(TELLAVEL_WeiStra_Ziel(StrW))    ' X-Wert Ziel-Gleis ermitteln
				TELLAVEL_y = StaZi_Gleis_Y(TELLAVEL_WeiStra_Ziel(StrW))    ' Y-Wert Ziel-Gleis ermitteln
				' A signal start takes its direction from its alignment, not from
				' TELLAVEL_WeiStra_Richt.
				If GlAnl_GleisSymbol(GL_X, GL_Y) = 3 Then    ' Überprüfung ob Start-Gleis ein Signal-TELLAVEL ist
					' A signal start takes its heading from its own alignment. Alignments 0 and 1
					' send the walk west and any other value sends it east. The first step stays
					' in the start row.
					If GlAnl_Ausrichtung(GL_X, GL_Y) = 0 Or GlAnl_Ausrichtung(GL_X, GL_Y) = 1 Then
						Weg_x_Richtung = "W"c    ' Zielrichtung ist West, der Signal-TELLAVEL zeigt in Richtung Ost
						Dist_x = -1
						Dist_y = GL_X - TELLAVEL_x    ' Differenz zw. Start- und Ziel-TELLAVEL (West - Ost)
						Nachbar_x = 0
					Else
						Weg_x_Richtung = "O"c    ' Zielrichtung ist Ost, der Signal-TELLAVEL zeigt in Richtung West
						Dist_x = 1
						Dist_y = TELLAVEL_x - GL_X    ' Differenz zw. Start- und Ziel-TELLAVEL (Ost - West)
						Nachbar_x = 0
					End If
				ElseIf TELLAVEL_WeiStra_Richt(StrW) = "O" Then
					Weg_x_Richtung = "O"c
					Dist_x = 1
					Dist_y = GL_X - TELLAVEL_x
					' On a symbol-2 start, Nachbar_x moves the first step one row up (alignment 0
					' or 3) or one row down, instead of keeping the start row.
					If GlAnl_GleisSymbol(GL_X, GL_Y) = 2 Then
						If GlAnl_Ausrichtung(GL_X, GL_Y) = 0 Or GlAnl_Ausrichtung(GL_X, GL_Y) = 3 Then
							Nachbar_x = -1
						Else
							Nachbar_x = 1
						End If
					Else
						Nachbar_x = 0
					End If
				Else
					Weg_x_Richtung = "W"c
					Dist_x = -1
					Dist_y = TELLAVEL_x - GL_X
					If GlAnl_GleisSymbol(GL_X, GL_Y) = 2 Then
						If GlAnl_Ausrichtung(GL_X, GL_Y) = 0 Or GlAnl_Ausrichtung(GL_X, GL_Y) = 3 Then
							Nachbar_x = -1
						Else
							Nachbar_x = 1
						End If
					Else
						Nachbar_x = 0
					End If
				End If
				
				If GL_Y = TELLAVEL_y Then
					Weg_y_Richtung = "X"c
				ElseIf GL_Y < TELLAVEL_y Then
					Weg_y_Richtung = "S"c    ' wenn GL_Y < TELLAVEL_y Weg_y_Richtung = S
				Else
					Weg_y_Richtung = "N"c    ' wenn GL_Y > TELLAVEL_y Weg_y_Richtung = N
				End If
				
				' The names are crossed here. StrY holds the column (X) and StrX holds the row
				' (Y), and every grid array is indexed (column, row). Example: a start at X=10,
				' Y=5 heading east with Nachbar_x 0 first checks cell (11, 5).
				StrY = StaZi_Gleis_X(TELLAVEL_WeiStra_Start(StrW))
				StrX = StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(StrW))
				ErgVektor_y = StrX
				StrY = StrY + Dist_x
				StrX = StrX + Nachbar_x
				
				Do
					' Ziel gefunden?
					If GlAnl_StartZiel(StrY, StrX) = TELLAVEL_WeiStra_Ziel(StrW) Then
						Exit Do
					End If
					
					SigRicht_Akt = StaZi_SignalRicht(TELLAVEL_WeiStra_Start(StrW))
					SigRicht_Neu = StaZi_SignalRicht(TELLAVEL_WeiStra_Ziel(StrW))
					
					' A crossing passed in the current signal direction records no step. Control
					' then drops through to Weg_Ende.
					If GlAnl_GleisSymbol(StrY, StrX) = 12 And Edit_SigRicht(StrY, StrX) = SigRicht_Akt Then
						' Kreuzung erkannt und auch richtig umfahren
					Else
						TELLAVEL_WeiStep_X(TELLAVEL_WeiStep_Ind) = StrY
						TELLAVEL_WeiStep_Y(TELLAVEL_WeiStep_Ind) = StrX
						' Symbols strictly between 3 and 12 mark the step with "P"; every other
						' symbol gets "X".
						If (GlAnl_GleisSymbol(StrY, StrX) > 3) And (GlAnl_GleisSymbol(StrY, StrX) < 12) Then
							TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Ind) = "P"c
						Else
							TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Ind) = "X"c
						End If
						TELLAVEL_WeiStep_R(TELLAVEL_WeiStep_Ind) = Weg_x_Richtung
						' P87 reports through Weg_Nord, Weg_Mitte and Weg_Süd which neighbouring
						' rows in the next column are open. ErgVektor_y passes in the row of the
						' previous step.
						P87_FolgeWegAlternativen(Weg_Nord, Weg_Mitte, Weg_Süd, StrY, StrX, ErgVektor_y, Dist_x, Nachbar_x, Weg_x_Richtung)
						ErgVektor_y = StrX
						' If exactly one way is open, it is taken directly. If none is open, the
						' walk backtracks.
						If Not Weg_Nord And Not Weg_Mitte And Not Weg_Süd Then
							GoTo Weg_Ende    ' es gibt keinen freien Weg zum Ziel-Gleis
						ElseIf Not Weg_Nord And Not Weg_Süd Then    ' Weg Norden und Süden gesperrt
							TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "M"c
						ElseIf Not Weg_Nord And Not Weg_Mitte Then    ' Weg Norden und Mitte gesperrt
							StrX = StrX + 1    ' südlichen Weg einschlagen, Koordinate erhöhen
							TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "S"c
						ElseIf Not Weg_Süd And Not Weg_Mitte Then    ' Weg Mitte und Süden gesperrt
							StrX = StrX - 1    ' nördlichen Weg einschlagen, Koordinate verringern
							TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "N"c
						Else
							' "A" marks a branch point where backtracking can resume. The try
							' order leans toward the destination row. Heading east with the
							' destination further south, the order is south, middle, north;
							' otherwise it is middle, south, north. Heading west with the
							' destination further north, the order is north, middle, south;
							' otherwise it is middle, north, south.
							TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Ind) = "A"c
							If Weg_x_Richtung = "O" Then
								If TELLAVEL_y > StrX Then
									P68WegSued(Weg_Süd, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegMitte(Weg_Mitte, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegNord(Weg_Nord, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
								Else
									P68WegMitte(Weg_Mitte, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegSued(Weg_Süd, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegNord(Weg_Nord, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
								End If
							Else
								If TELLAVEL_y < StrX Then
									P68WegNord(Weg_Nord, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegMitte(Weg_Mitte, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegSued(Weg_Süd, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
								Else
									P68WegMitte(Weg_Mitte, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegNord(Weg_Nord, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
									P68WegSued(Weg_Süd, StrY, StrX, KzOK)
									If KzOK Then GoTo WegXY
								End If
							End If
							
							' Every open branch at this step has already been tried.
							GoTo Weg_Ende
						End If
						
WegXY: 
						'       oder senkrecht eine Ebene höher oder tiefer den optimalen Weg in Richtung Ziel-Gleis
						StrY = StrY + Dist_x
						' Columns past 100 count as a dead end.
						If StrY > 100 Then
							GoTo Weg_Ende
						Else
							
							' When the step list reaches 10000 entries, an error is raised and
							' this route is abandoned without a 128 end marker.
							If TELLAVEL_WeiStep_Ind = 10000 Then
								P98_FehlerBehandlungGrundstellen()
								Fehl_Art = "H"c
								Fehl_Code = "H-G07-P6806"
								Fehl_Inserts(0) = "X:" & GL_X.ToString & "/Y:" & GL_Y.ToString
								Fehl_Inserts(1) = "X:" & TELLAVEL_x.ToString & "/Y:" & TELLAVEL_y.ToString
								P99_FehlerBehandlung()
								GoTo NächsteWeiStra
							Else
								P68B_TELLAVEL_WeiStep_IndErhoehen()
								Continue Do
							End If
						End If
					End If
Weg_Ende: 
					
					' Kontrollbereich: Endlosschleife wenn der Test wiederholt fehlschlägt
					If TELLAVEL_WeiStep_X(TELLAVEL_WeiStep_Ind) = 128 Or TELLAVEL_WeiStep_Ind = 0 Then
						For i = 0 To TELLAVEL_WeiStep_Dim
							If TELLAVEL_WeiStep_X(i) = 255 Then Exit For
							TELLAVEL_WeiStep_N(i) = False
							TELLAVEL_WeiStep_M(i) = False
							TELLAVEL_WeiStep_S(i) = False
						Next i
						If Not TELLAVEL_WeiStep_Ind = 0 Then TELLAVEL_WeiStep_Ind = TELLAVEL_WeiStep_Ind + 1
						TELLAVEL_WeiStra_Start(StrW) = 255
						GoTo NächsteWeiStra
					End If
					' Steps are removed one at a time until a branch point "A" is reached. The
					' walk then resumes from that cell.
					TELLAVEL_WeiStep_Ind_1 = TELLAVEL_WeiStep_Ind
					TELLAVEL_WeiStep_Ind = TELLAVEL_WeiStep_Ind - 1
					If TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Ind) <> "A" Then GoTo Weg_Ende
					StrY = TELLAVEL_WeiStep_X(TELLAVEL_WeiStep_Ind)
					StrX = TELLAVEL_WeiStep_Y(TELLAVEL_WeiStep_Ind)
					TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "X"c
					
					' Only the steps above the branch point have their try flags cleared. The
					' branch point keeps its own flags, so the P68Weg* calls skip the ways it has
					' already tried.
					For i = TELLAVEL_WeiStep_Ind_1 To TELLAVEL_WeiStep_Dim
						If TELLAVEL_WeiStep_X(i) = 255 Then Exit For
						TELLAVEL_WeiStep_N(i) = False
						TELLAVEL_WeiStep_M(i) = False
						TELLAVEL_WeiStep_S(i) = False
					Next i
					If Not TELLAVEL_WeiStep_Ind = 0 Then
						' The row of the step before the branch point becomes the previous row
						' again for the next P87 call.
						ErgVektor_y = TELLAVEL_WeiStep_Y(TELLAVEL_WeiStep_Ind - 1)
					Else
						ErgVektor_y = StrX
						
					End If
				Loop 
				
				' A found route ends with a step whose X is 128. Weg_Ende stops backtracking at
				' this marker, so the next route cannot remove steps that belong to this one.
				TELLAVEL_WeiStep_X(TELLAVEL_WeiStep_Ind) = 128
				TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Ind) = "X"c
				TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "X"c
				TELLAVEL_WeiStep_R(TELLAVEL_WeiStep_Ind) = "X"c
				
				' Eintragungen im Start-/Zielgleis anfügen
				Select Case GlAnl_Start(GL_X, GL_Y)
					Case 0
						GlAnl_Start(GL_X, GL_Y) = 1
					Case 1
					Case 2
						GlAnl_Start(GL_X, GL_Y) = 3
					Case 3
				End Select
				Select Case GlAnl_Start(TELLAVEL_x, TELLAVEL_y)
					Case 0
						GlAnl_Start(TELLAVEL_x, TELLAVEL_y) = 2
					Case 1
						GlAnl_Start(TELLAVEL_x, TELLAVEL_y) = 3
					Case 2
					Case 3
				End Select
				
				GlAnl_Ziel(TELLAVEL_x, TELLAVEL_y) = True
				
				' Moves past the end marker so the next route begins in a fresh step.
				P68B_TELLAVEL_WeiStep_IndErhoehen()
NächsteWeiStra: 
				StrW = StrW + 1
			Loop 
			
			' An X of 255 ends the whole step list. The clearing loops above stop at this marker.
			TELLAVEL_WeiStep_X(TELLAVEL_WeiStep_Ind) = 255
			TELLAVEL_WeiStep_V(TELLAVEL_WeiStep_Ind) = "X"c
			TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "X"c
			TELLAVEL_WeiStep_R(TELLAVEL_WeiStep_Ind) = "X"c
			TELLAVEL_AnzWeiStra = 0
			If TELLAVEL_WeiStra_Ind > 255 Then
				P98_FehlerBehandlungGrundstellen()
				Fehl_Art = "E"c
				Fehl_Code = "E-F33-P6808"
				Fehl_Inserts(0) = TELLAVEL_AnzWeiStra.ToString
				Fehl_Detail = True
				P99_FehlerBehandlung()
				C1.KzFehler = True
			End If
			
			' Only entries still in use are counted. Entries dropped during the walk are left out.
			For StrW = 0 To TELLAVEL_WeiStra_Ind
				If TELLAVEL_WeiStra_Start(StrW) <> 255 Then
					TELLAVEL_AnzWeiStra = TELLAVEL_AnzWeiStra + 1
				End If
			Next StrW
			
			' The expression equals twice the route count, so the limit is exceeded from 128
			' routes on. For example, 127 routes give 254, which passes, and 128 give 256, which
			' raises the error.
			If ((TELLAVEL_AnzWeiStra - 1) * 2 + 2) > 255 Then
				P98_FehlerBehandlungGrundstellen()
				Fehl_Art = "E"c
				Fehl_Code = "E-F33-P6807"
				Fehl_Inserts(0) = TELLAVEL_AnzWeiStra.ToString
				Fehl_Detail = True
				P99_FehlerBehandlung()
				C1.KzFehler = True
			End If
			
			
			' Hilfsanzeige im TELLAVEL als Text
			Err_Line_a = Nothing
			Dateiname = Nothing
			
			' FileMode.Create overwrites any existing .info file for this layout. The file is
			' written even when the count checks above have just set the error flag.
			Dateiname = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & TELLAVEL_Anlage & ".info"
			FileStream = New System.IO.FileStream(Dateiname, System.IO.FileMode.Create)
			' Writer is declared as Object, so with Option Strict Off its WriteLine and Close
			' calls are resolved at run time.
			Writer = New System.IO.StreamWriter(FileStream)
			
			Err_Line_a = "Start-/Ziel-Gleise"
			
			Writer.WriteLine(Err_Line_a)
			Err_Line_a = "------------------"
			Writer.WriteLine(Err_Line_a)
			' All StaZi_Ind entries are listed, including any after the 255 end marker. Numbers
			' are padded to three digits.
			For i = 0 To StaZi_Ind - 1
				Err_Line_a = Nothing
				Err_Line_a = "Nr. " & i.ToString("000") & " X: " & StaZi_Gleis_X(i).ToString("000") & " Y: " & StaZi_Gleis_Y(i).ToString("000")
				Writer.WriteLine(Err_Line_a)
			Next i
			
			Err_Line_a = Nothing
			Err_Line_a = "                     "
			Writer.WriteLine(Err_Line_a)
			Err_Line_a = "Mögliche Verbindungen"
			Writer.WriteLine(Err_Line_a)
			Err_Line_a = "---------------------"
			Writer.WriteLine(Err_Line_a)
			For i = 0 To TELLAVEL_WeiStra_Ind - 1
				If TELLAVEL_WeiStra_Start(i) <> 255 Then
					Err_Line_a = Nothing
					Err_Line_a = "Nr. " & i.ToString("000") & " Start-Nr. " & TELLAVEL_WeiStra_Start(i).ToString("000") & "  X:" & StaZi_Gleis_X(TELLAVEL_WeiStra_Start(i)).ToString("000") & "  Y:" & StaZi_Gleis_Y(TELLAVEL_WeiStra_Start(i)).ToString("000") & "   Ziel-Nr. " & TELLAVEL_WeiStra_Ziel(i).ToString("000") & "  X:" & StaZi_Gleis_X(TELLAVEL_WeiStra_Ziel(i)).ToString("000") & "  Y:" & StaZi_Gleis_Y(TELLAVEL_WeiStra_Ziel(i)).ToString("000")
					Writer.WriteLine(Err_Line_a)
				End If
			Next i
			
			' Closing the writer also closes the underlying FileStream and writes out any buffered
			' text.
			Writer.Close()
			
		End If
	End Sub
	
	
	
	''' <summary>
	''' The caller passes its row as the second argument, so in this helper the parameter StrY is
	''' the row and subtracting 1 moves one row north. The way is taken only if it is open and has
	''' not yet been tried at the current step.
	''' </summary>
	Private Sub P68WegNord(ByVal Weg_Nord As Boolean, ByRef StrX As Short, ByRef StrY As Short, ByRef KzOK As Boolean)
		'       wenn der Inhalt der Position nicht gesperrt ist, dann den nördl. Weg einschlagen
		
		KzOK = False
		
		If Weg_Nord Then
			If Not TELLAVEL_WeiStep_N(TELLAVEL_WeiStep_Ind) Then
				TELLAVEL_WeiStep_N(TELLAVEL_WeiStep_Ind) = True
				TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "N"c
				StrY = StrY - 1
				KzOK = True
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' The middle way keeps the row. The helper only records that this way has been tried at the
	''' current step.
	''' </summary>
	Private Sub P68WegMitte(ByVal Weg_Mitte As Boolean, ByRef StrX As Short, ByRef StrY As Short, ByRef KzOK As Boolean)
		'       oder geradeaus den mittleren Weg einschlagen
		
		KzOK = False
		
		If Weg_Mitte Then
			If Not TELLAVEL_WeiStep_M(TELLAVEL_WeiStep_Ind) Then
				TELLAVEL_WeiStep_M(TELLAVEL_WeiStep_Ind) = True
				TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "M"c
				KzOK = True
			End If
		End If
	End Sub
	
	
	''' <summary>
	''' As in P68WegNord, StrY here is the caller's row, so adding 1 moves one row south. The S flag
	''' keeps this way from being taken twice at the same step.
	''' </summary>
	Private Sub P68WegSued(ByVal Weg_Süd As Boolean, ByRef StrX As Short, ByRef StrY As Short, ByRef KzOK As Boolean)
		'       oder den südlichen Weg auswählen, wenn der Inhalt der Position nicht gesperrt ist
		
		KzOK = False
		If Weg_Süd Then
			If Not TELLAVEL_WeiStep_S(TELLAVEL_WeiStep_Ind) Then
				TELLAVEL_WeiStep_S(TELLAVEL_WeiStep_Ind) = True
				TELLAVEL_WeiStep_W(TELLAVEL_WeiStep_Ind) = "S"c
				StrY = StrY + 1
				KzOK = True
			End If
		End If
		
	End Sub
End Class
