' Reads an EEP layout file to collect train names and the highest train ID and switch-car suffix,
' then uses those counters to build the contact table for a new switch-car train. It also copies a
' temporary plan XML while adding sound entries to its Options element, files train and route
' contacts into per-letter tables, and derives a direction triad from a unit vector. P92 and P94
' set HoechsteZugID and HoechsteSchAutoNr, which P61 then consumes, so P92 must run before P61 to
' avoid reusing an ID or suffix. P61 and P64 both fill Plx_Kontakte as name/value pairs at
' Plx_KontInd. P63 resets that table, calls P64 itself and writes the pairs out as attributes.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.IO
Imports System.Xml
Imports VB = Microsoft.VisualBasic

Partial Public Class Form8
	Inherits System.Windows.Forms.Form
	'--------------------------------------------------------
	'In dieses Formular sind alle Unterprogramme verlegt worden, die Teile
	'des Planes unterbringen ODER Informationen aus dem Plan auslesen.
	'----------------------------------------------------------------------------
	
	'----------------------------------------------------------------------
	'Allgemeine Prozeduren f?r das Bearbeiten eines Teiles im Oberfl?chenplan
	'----------------------------------------------------------------------
	
	'------------------------------------------------------------------------
	'Bereitstellung interner Bewegungsdaten
	'------------------------------------------------------------------------
	Dim HoechsteSchAutoNr As Byte
	
	'--------------------------------------------------------------------
	'Programmteil zum Öffnen von bestehenden Plänen und zum Einspeichern neuer
	'Unterpläne über die Funktion "Weitere Dateien importieren"
	'--------------------------------------------------------------------
	Public Shared Koinf_Dim As Byte
	'Anmerkung:
	'Das Einlesen und Abspeichern aller Plankomponenten findet in der Prozedur
	'"Form4.PC100_InTabBringen" bzw. "Form4.PC109_InDateiEinfuegen" statt.
	
	'------------------------------------------------------------------
	'Programmteil SoundsEinfügen
	'------------------------------------------------------------------
	Dim EEP_SoundNeu(0) As Boolean
	'-------------------------------------------------------------------
	' Programmteil für "Zug/Signal Kollektor"
	'-------------------------------------------------------------------
	Public Shared Koinf_Zug(51, 0) As String
	''' <summary>
	''' Koinf_Zug and Koinf_SIR are parallel tables with one row per contact group 0..51, filled
	''' column by column by P80; Koinf_Ind holds each row's current count.
	''' </summary>
	Public Shared Koinf_SIR(51, 0) As Char
	Public Shared Koinf_Ind(51) As Byte 'Anzahl der Einträge je Kontaktgruppe
	''' <summary>
	''' ZugDim is the upper bound P93 grows ZugTab by; P92 resets ZugInd but not ZugDim, so ZugTab
	''' keeps its size across repeated scans.
	''' </summary>
	Public Shared ZugDim As Short = 10
	
	Private Sub P99_ProgrammEnde()
		'-------------------------------------------------------------------
		'Kennzeichen für das Programmende setzen und das Formular schließen.
		'------------------------------------------------------------------
		KzEnde = True
		' KzEnde is set before Close so the flag is already True while the form's closing events
		' run.
		Me.Close()
	End Sub
	
	Private Sub P61_SchaltAutosErstellen()
		'----------------------------------------------------------------
		'Die Prozedur trägt alle Kontakte ein, die für einen Schaltauto-Zug notwendig sind.
		'----------------------------------------------------------------
		'Der Zug erhält die nächste freie ZugID und wird in PlanEx
		'unter der Adresse "EEP_AdrSchAuto" positioniert.
		'------------------------------------------------------------------------
		Dim PCount As Byte
		' Val returns 0 for an empty or non-numeric address, which skips everything, so neither
		' the train ID nor the switch-car counter is used up.
		If Val(Me.EEP_AdrSchAuto) = 0 Then GoTo Plx_NeuAnlSchAutoExit
		'-------------------------------------------------
		'Generieren aller Parameter für den Schaltauto-Zug.
		HoechsteZugID = HoechsteZugID + 1
		ZvbParmValue(0) = HoechsteZugID.ToString("##0")
		
		' HoechsteSchAutoNr holds the next free suffix from P94: 0 means no switch car exists yet
		' and gives plain "#SchaltAuto", while 3 gives "#SchaltAuto;003". Raising it afterwards
		' gives a second call in the same session the next number.
		If HoechsteSchAutoNr > 0 Then
			ZvbParmValue(10) = "#SchaltAuto;" & HoechsteSchAutoNr.ToString("000")
			RolParmValue(9) = "SchaltAuto;" & HoechsteSchAutoNr.ToString("000")
		Else
			ZvbParmValue(10) = "#SchaltAuto"
			RolParmValue(9) = "SchaltAuto"
		End If
		HoechsteSchAutoNr = HoechsteSchAutoNr + 1
		OrtParmValue(1) = Me.EEP_AdrSchAuto
		'PlanEx Kontakte generieren:
		Plx_Kontakte(Plx_KontInd) = "*AnfZvb*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 11
			Plx_Kontakte(Plx_KontInd) = ZvbParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = ZvbParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		Plx_Kontakte(Plx_KontInd) = "*AnfOrt*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 3
			Plx_Kontakte(Plx_KontInd) = OrtParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = OrtParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		'
		Plx_Kontakte(Plx_KontInd) = "*AnfRol*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 15
			Plx_Kontakte(Plx_KontInd) = RolParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = RolParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		'
		Plx_Kontakte(Plx_KontInd) = "*AnfZgm*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 1
			Plx_Kontakte(Plx_KontInd) = ZgmParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = ZgmParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		Plx_Kontakte(Plx_KontInd) = "*AnfMot*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 3
			Plx_Kontakte(Plx_KontInd) = MotParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = MotParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		'
		Plx_Kontakte(Plx_KontInd) = "*AnfGtr*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = GtrParmName
		Plx_Kontakte(Plx_KontInd + 1) = GtrParmValue
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = GngParmName
		' The four Gng groups share GngParmName and carry fixed values -2, -4, 4 and 2 instead of
		' values from a parameter array.
		Plx_Kontakte(Plx_KontInd + 1) = "-2"
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = GngParmName
		Plx_Kontakte(Plx_KontInd + 1) = "-4"
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = GngParmName
		Plx_Kontakte(Plx_KontInd + 1) = "4"
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfGng*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = GngParmName
		Plx_Kontakte(Plx_KontInd + 1) = "2"
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		' This *End* closes Gtr and the next one closes Zgm; Rol stays open and receives the Mod
		' group with its two Ach groups.
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfMod*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfAch*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 1
			Plx_Kontakte(Plx_KontInd) = AchParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = AchParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*AnfAch*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		For PCount = 0 To 1
			Plx_Kontakte(Plx_KontInd) = AchParmName(PCount)
			Plx_Kontakte(Plx_KontInd + 1) = AchParmValue(PCount)
			Call Me.P54_Plx_KontIndErhoehen()
		Next 
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		' These three markers close Mod, Rol and Zvb in that order.
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		Call Me.P54_Plx_KontIndErhoehen()
		
Plx_NeuAnlSchAutoExit: 
	End Sub
	
	Private Sub P63_SoundsEinfuegen()
		'--------------------------------------------------------------------------
		'Die Prozedur überträgt die Datei "PlxTemp1.Xml" in die Datei "PlxTemp2.Xml".
		'Der Inhalt des Knotens "Options" wird dabei nicht direkt übernommen, sondern
		'zwischengespeichert und beim nächsten Element zusammen mit den Kontakten
		'der neuen Sounds ausgegeben. Das Attribut "SoundItems" erhält die Anzahl der Sounds.
		'-----------------------------------------------------------------------------
		Dim AsString As String = ""
		Dim FileReader As System.Xml.XmlTextReader
		Dim LetzterNodeOptions As Boolean
		Dim KzasdqeElementLeer As Boolean
		Dim Plx_Unicode As UTF8Encoding
		Dim Plx_Writer As System.Xml.XmlTextWriter
		Dim PCount As Long
		'
		Plx_Unicode = New System.Text.UTF8Encoding()
		
		LetzterNodeOptions = False
		' Both files are in the TempFile folder under C1.Pfad_PlanEx; the writer creates
		' PlxTemp2.Xml anew in UTF-8.
		FileReader = New System.Xml.XmlTextReader(C1.Pfad_PlanEx & "TempFile\" & "PlxTemp1.Xml")
		Plx_Writer = New System.Xml.XmlTextWriter(C1.Pfad_PlanEx & "TempFile\" & "PlxTemp2.Xml", Plx_Unicode)
		KzasdqeElementLeer = FileReader.IsEmptyElement
		AnzReads = 0
		Plx_Writer.WriteStartDocument()
		While FileReader.Read
			AnzReads = AnzReads + 1
			With FileReader
				Select Case FileReader.NodeType
					Case XmlNodeType.Element
						' Buffering ends at the first element start after Options. The buffered
						' Options element is rebuilt here with SoundItems set to EEP_SoundAnz, and
						' the sound pairs from P64 are appended as further attributes before the
						' element is closed. Plx_KontInd is reset first so the table holds only
						' sound pairs. Example: new sounds 1 and 2 add SndId_0=1, SndName_0,
						' SndId_1=2 and SndName_1.
						If LetzterNodeOptions = True Then
							'Der Knoten "Options" wurde vollständig gelesen: die zwischengespeicherten
							'Einträge und die Kontakte der neuen Sounds werden jetzt ausgegeben.
							LetzterNodeOptions = False
							Plx_KontInd = 0
							If Me.EEP_SoundAnz > 0 Then Call P64_SoundsErstellen()
							For PCount = 0 To Xml_Index - 1
								' Only element, attribute and end-element entries are replayed.
								Select Case Xml_NodeType(PCount)
									Case XmlNodeType.Element
										Plx_Writer.WriteStartElement(Xml_Name(PCount))
									Case XmlNodeType.Attribute
										If Xml_Name(PCount) = "SoundItems" Then Xml_Value(PCount) = Me.EEP_SoundAnz.ToString
										Plx_Writer.WriteAttributeString(Xml_Name(PCount), Xml_Value(PCount))
									Case XmlNodeType.EndElement
										Plx_Writer.WriteEndElement()
								End Select
							Next 
							' The loop runs in steps of two up to Plx_KontInd - 2, the start of
							' the last pair; with Plx_KontInd 0 (no sounds) it does not run.
							For PCount = 0 To Plx_KontInd - 2 Step 2
								Plx_Writer.WriteAttributeString(Plx_Kontakte(PCount), Plx_Kontakte(PCount + 1))
							Next 
							Plx_Writer.WriteEndElement()
						Else
							' For Local the empty flag is forced to False, so no end tag is
							' written right after the start and closing is left to the EndElement
							' case. Other elements that are empty in the source are closed at
							' once, because the reader reports no separate EndElement for them.
							If FileReader.Name = "Local" Then
								KzasdqeElementLeer = False
							Else
								KzasdqeElementLeer = FileReader.IsEmptyElement()
							End If
							' Reaching Options clears the node types of all slots up to Xml_Dim
							' and restarts the buffer at index 0.
							If FileReader.Name = "Options" Then
								'Merkzeichen setzen, um den Inhalt des Knotens nicht direkt zu übernehmen,
								'sondern zwischenzuspeichern.
								LetzterNodeOptions = True
								'Die Zwischenspeicher-Tabelle wird geleert.
								For Xml_Index = 0 To Xml_Dim
									Xml_NodeType(Xml_Index) = XmlNodeType.None
								Next 
								Xml_Index = 0
							End If
							If LetzterNodeOptions Then
								'Element und seine Attribute in der Zwischenspeicher-Tabelle ablegen.
								Xml_NodeType(Xml_Index) = FileReader.NodeType
								Xml_Name(Xml_Index) = FileReader.Name
								Xml_Value(Xml_Index) = FileReader.Value
								Xml_KzLeer(Xml_Index) = KzasdqeElementLeer
								Call Me.P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
								' MoveToNextAttribute walks the current element's attributes;
								' their node type is Attribute, which the replay matches.
								While FileReader.MoveToNextAttribute
									Xml_NodeType(Xml_Index) = FileReader.NodeType
									Xml_Name(Xml_Index) = FileReader.Name
									Xml_Value(Xml_Index) = FileReader.Value
									Xml_KzLeer(Xml_Index) = KzasdqeElementLeer
									Call Me.P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
								End While 
							Else
								Plx_Writer.WriteStartElement(FileReader.Name)
								While FileReader.MoveToNextAttribute
									Plx_Writer.WriteAttributeString(FileReader.Name, FileReader.Value)
								End While 
								If KzasdqeElementLeer Then Plx_Writer.WriteEndElement()
							End If
						End If
					Case XmlNodeType.Text
						If LetzterNodeOptions Then
							'Text in der Zwischenspeicher-Tabelle ablegen.
							Xml_NodeType(Xml_Index) = FileReader.NodeType
							Xml_Name(Xml_Index) = FileReader.Name
							Xml_Value(Xml_Index) = FileReader.Value
							Xml_KzLeer(Xml_Index) = KzasdqeElementLeer
							Call Me.P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
						Else 'Verarbeitung im normalen Dokument
							Plx_Writer.WriteString(FileReader.Value)
						End If
					Case XmlNodeType.EndElement
						' WriteFullEndElement always writes an explicit end tag, so elements with
						' content never collapse to the short form; this case also runs while
						' Options is being buffered.
						Plx_Writer.WriteFullEndElement()
				End Select
			End With
		End While
		FileReader.Close()
		' Closing the writer flushes the remaining output into PlxTemp2.Xml.
		Plx_Writer.Close()
	End Sub
	
	Private Sub P64_SoundsErstellen()
		Dim PK_S_Item As Byte 'S_Item bedeutet Soundnr. im EEP-File
		Dim PK_NrWert As String
		Dim PK_NrInhalt As String
		Dim PK_SoundNameInhalt As String
		Dim PK_SoundNrName As String
		
		' Items run from 0 to EEP_SoundAnz inclusive, and only items flagged in EEP_SoundNeu add a
		' pair. Attribute numbers are one below the item number: item 3 gives SndId_2 = "3" and
		' SndName_2 = EEP_SoundName(3).
		For PK_S_Item = 0 To Me.EEP_SoundAnz
			If Me.EEP_SoundNeu(PK_S_Item) Then
				PK_NrWert = "SndId_" & (PK_S_Item - 1).ToString
				PK_NrInhalt = PK_S_Item.ToString
				PK_SoundNrName = "SndName_" & (PK_S_Item - 1).ToString
				PK_SoundNameInhalt = Me.EEP_SoundName(PK_S_Item)
				' The pairs use the same two-slot layout as P61 and start wherever Plx_KontInd
				' stands; P63 resets it to 0 before calling.
				Me.Plx_Kontakte(Me.Plx_KontInd) = PK_NrWert
				Me.Plx_Kontakte(Me.Plx_KontInd + 1) = PK_NrInhalt
				Call Me.P54_Plx_KontIndErhoehen()
				Me.Plx_Kontakte(Me.Plx_KontInd) = PK_SoundNrName
				Me.Plx_Kontakte(Me.Plx_KontInd + 1) = PK_SoundNameInhalt
				Call Me.P54_Plx_KontIndErhoehen()
			End If
		Next 
	End Sub
	
	''' <summary>
	''' x is not read. FiOderRou holds the group letter at position 1 and the SIR character at
	''' position 2; position 3 is skipped, and FiLen characters are taken from position 4.
	''' </summary>
	Private Sub P80_GesetzteKontakteMerken(ByRef x As Short, ByRef FiOderRou As String, ByRef FiLen As Short)
		'-------------------------------------------------------------------
		'Diese Prozedur erweitert die Tabelle der Zug- und Weichenstraßen-
		'Kontakte.
		'-------------------------------------------------------------------
		Dim ZgWsNr As Byte
		Dim KontInd As Byte
		ZgWsNr = Asc(Mid(FiOderRou, 1, 1))
		' Upper-case letters map to groups 0..25 (A = 65 gives 0) and lower-case letters to 26..51
		' (a = 97 minus 71 gives 26), matching the 52 rows of the Koinf tables.
		If ZgWsNr < Asc("a") Then
			KontInd = ZgWsNr - Asc("A")
		Else
			KontInd = ZgWsNr - Asc("G")
		End If
		' Example: "BSxAbcd" with FiLen 4 stores "Abcd" and 'S' in row 1 at that row's current
		' count, and then raises the count.
		Koinf_Zug(KontInd, Koinf_Ind(KontInd)) = Mid(FiOderRou, 4, FiLen) 'erst FahrMsg dann WsMsg
		Koinf_SIR(KontInd, Koinf_Ind(KontInd)) = CChar(Mid(FiOderRou, 2, 1))
		Koinf_Ind(KontInd) = Koinf_Ind(KontInd) + 1
		' When a row's count passes Koinf_Dim - 1, both tables get 10 more columns; with Koinf_Dim
		' at 0, the first entry grows them to 10. ReDim Preserve can only change the last
		' dimension, which is the one resized here.
		If Koinf_Ind(KontInd) > Koinf_Dim - 1 Then
			Koinf_Dim = Koinf_Dim + 10
			ReDim Preserve Koinf_Zug(51, Koinf_Dim)
			ReDim Preserve Koinf_SIR(51, Koinf_Dim)
		End If
		
	End Sub
	
	Private Sub P91_KollektorDreibeinWerte()
		'---------------------------------------------------------------------------------------
		'Das Dreibein wird aus der Richtung der Bezugskomponente berechnet.
		'Die Richtung wird angegeben durch den Einheitsvektor.
		'---------------------------------------------------------------------------------------
		Dim Winkel As Double
		Dim CosWi, SinWi, NSinWi, CosPi As Double
		Dim PCount As Byte
		
		' Acos only returns 0..π, so for a negative Y the angle is mirrored to 2π - Acos(X) to
		' cover the full circle; an X outside -1..1 makes Acos return NaN.
		If Me.Plx_Dir_Y >= 0 Then
			Winkel = System.Math.Acos(Me.Plx_Dir_X)
		Else
			Winkel = 2 * System.Math.PI - System.Math.Acos(Me.Plx_Dir_X)
		End If
		' Adding π/2 turns the reference direction by 90 degrees, and the normal (-sin, cos) lies
		' a further 90 degrees on. Example: direction (1, 0) gives angle π/2, so Dir is about (0,
		' 1) and Nor about (-1, 0).
		Winkel = Winkel + System.Math.PI / 2
		CosWi = System.Math.Cos(Winkel)
		SinWi = System.Math.Sin(Winkel)
		NSinWi = System.Math.Sin(Winkel) * -1
		CosPi = System.Math.Cos(Winkel)
		Me.DreiDirX = CosWi.ToString
		Me.DreiDirY = SinWi.ToString
		Me.DreiNorX = NSinWi.ToString
		Me.DreiNorY = CosPi.ToString
		' ToString follows the current culture, which may use a comma as decimal separator; the
		' Mid statement swaps each comma for a dot in place.
		For PCount = 1 To Len(Me.DreiDirX)
			If Mid(Me.DreiDirX, PCount, 1) = "," Then Mid(Me.DreiDirX, PCount, 1) = "."
		Next 
		For PCount = 1 To Len(Me.DreiDirY)
			If Mid(Me.DreiDirY, PCount, 1) = "," Then Mid(Me.DreiDirY, PCount, 1) = "."
		Next 
		For PCount = 1 To Len(Me.DreiNorX)
			If Mid(Me.DreiNorX, PCount, 1) = "," Then Mid(Me.DreiNorX, PCount, 1) = "."
		Next 
		For PCount = 1 To Len(Me.DreiNorY)
			If Mid(Me.DreiNorY, PCount, 1) = "," Then Mid(Me.DreiNorY, PCount, 1) = "."
		Next 
		Me.DreibeinBer = True
	End Sub
	
	''' <summary>
	''' The scan fills ZugTab with train names, raises HoechsteZugID to the largest ZugID found, and
	''' passes switch-car names to P94 so P61 can later pick an unused ID and suffix.
	''' </summary>
	Private Sub P92_ZuegeErmitteln(ByRef KzFehlerSchaltauto As Boolean)
		Dim Path As String = C1.EEPAnl_PfadUndName
		Dim FileReader As XmlTextReader = New XmlTextReader(Path)
		Dim ZugName As String
		Dim ZugID As Short
		
		Dim ElementName As String
		Dim AttributName As String
		
		Dim KzSchaltauto As Byte
		Me.ZugInd = 0
		
		Try
		' The Select also sees end tags with these names, but they carry no attributes, so their
		' attribute loops do nothing.
		While FileReader.Read
			ElementName = FileReader.Name
			Select Case ElementName
				Case "Fuhrpark"
					While FileReader.MoveToNextAttribute
						AttributName = FileReader.Name
						' KzSchaltauto keeps the FuhrparkID of the latest Fuhrpark element, so
						' names are handled only under a Fuhrpark with ID 1; ZugID values count
						' regardless.
						If AttributName = "FuhrparkID" Then KzSchaltauto = CByte(FileReader.Value)
					End While
				Case "Zugverband"
					While FileReader.MoveToNextAttribute
						AttributName = FileReader.Name
						Select Case AttributName
							Case "name"
								ZugName = FileReader.Value
								If KzSchaltauto = 1 Then
									' Names starting with "#SchaltAuto" are not listed as trains
									' but feed the suffix counter; all other names go into ZugTab
									' at ZugInd.
									If (Len(LTrim(ZugName)) > 10) And (Mid(ZugName, 1, 11) = "#SchaltAuto") Then
										Call Me.P94_NaechsteSchAutoNr(ZugName, KzFehlerSchaltauto)
									Else
										Me.ZugTab(Me.ZugInd) = ZugName
										Call Me.P93_IndexZugInd()
									End If
								End If
							Case "ZugID"
								ZugID = CShort(FileReader.Value)
								If ZugID > Me.HoechsteZugID Then Me.HoechsteZugID = ZugID
						End Select
					End While
			End Select
		End While
		Finally
			' Finally closes the file even when the parser, CByte or CShort throws; the exception
			' still reaches the caller.
			FileReader.Close()
		End Try
	End Sub
	
	Private Sub P93_IndexZugInd()
		' ZugTab grows by 10 before the index reaches its last slot: with ZugDim 10 and ZugInd 9,
		' ZugTab gets upper bound 20 and ZugInd becomes 10.
		If Me.ZugInd = Me.ZugDim - 1 Then
			Me.ZugDim = Me.ZugDim + 10
			ReDim Preserve Me.ZugTab(Me.ZugDim)
		End If
		Me.ZugInd = Me.ZugInd + 1
	End Sub
	
	Private Sub P94_NaechsteSchAutoNr(ByRef ZugName As String, ByRef KzFehlerSchaltauto As Boolean)
		Dim WortLen As Integer
		Dim ZusatzNr As Byte
		WortLen = Len(ZugName)
		' Turns a switch-car name into the next free suffix: "#SchaltAuto" gives 1,
		' "#SchaltAuto;004" gives 5, and a twelfth character other than ';' leaves 0. A value only
		' replaces HoechsteSchAutoNr if it is larger, so the counter ends one above the highest
		' suffix seen.
		If WortLen > 11 Then
			If Mid(ZugName, 12, 1) = ";" Then
				Try
					' A missing or non-numeric number lands in Catch, and so does 255, whose
					' successor does not fit in a Byte. The error flag is then set and
					' HoechsteSchAutoNr stays unchanged.
					ZusatzNr = CByte(Mid(ZugName, 13, 3)) + 1
				Catch
					KzFehlerSchaltauto = True
					Exit Sub
				End Try
			End If
		ElseIf WortLen = 11 Then 
			ZusatzNr = 1
		Else
			' P92 only passes names of at least 11 characters, so this case does not arise from
			' it.
			ZusatzNr = 0
		End If
		If ZusatzNr > Me.HoechsteSchAutoNr Then Me.HoechsteSchAutoNr = ZusatzNr
	End Sub
End Class
