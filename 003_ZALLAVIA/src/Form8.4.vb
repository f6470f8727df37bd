' Converts the temporary layout file PlxTemp4.Xml into PlxTemp5.Xml and assembles contact
' parameter blocks. P35 copies every node outside a Gleissystem element straight to the writer. It
' buffers each Gleissystem element in the Xml_ tables and replays it at its closing tag. For
' system "6" it also appends the buffered XmlGleis track data, the XmlVerbi connection data, a
' Kollektor with its Dreibein, and one Gleis reference per ID in XmlGl5323ID. P37 moves the 5323
' positions inside the XmlGleis buffer, so its shift reaches the output only if it runs before
' P35. P40 to P42 fill KonParmValue or UmkParmValue and append them to Plx_Kontakte at Plx_KontInd
' as "*AnfKon*" … "*End*" blocks, and P43 derives an effect distance from the contact function
' code.
Option Strict Off
Option Explicit On

Imports System.Xml

Partial Public Class Form8
	Inherits System.Windows.Forms.Form
	
	
	Dim KollZ As String 'Z-Höhe für die Gleise
	''' <summary>
	''' P35 writes these as given, as the x and y of the Dir and Nor vectors in the Kollektor's
	''' Dreibein; nothing in this code assigns them.
	''' </summary>
	Dim DreiDirX, DreiDirY, DreiNorX, DreiNorY As String
	
	'Zwischenspeicher für die Xml-Gleisdaten die von Prozedur "P35_Layer6Erstellen" gefüllt werden
	
	'Zwischenspeicher für die Xml-Gleisdaten die in der Prozedur "P37" versetzt werden
	
	'Zwischenspeicher für die Xml-Verbindungsdaten
	
	'Zwischenspeicher für die Gleis-IDs des Gleissystems 5323
	
	
	'Parameter aus Datei "Plm_Kont"
	'Parameter aus Datei "PlmUmk"
	
	'für den Aufbau des Kontaktholzes
	
	'für den Aufbau des Zugholzes
	Public Shared ZugInd As Short
	''' <summary>
	''' P40 searches entries 0 to ZugInd-1 of ZugTab for one that starts with "#" plus a train name;
	''' the declaration gives indexes 0 to 10.
	''' </summary>
	Public Shared ZugTab(10) As String
	
	'======================================================================
	Private Sub P35_Layer6Erstellen()
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		'die Xml-Sätze die für den Layer6 zusätzlich benötigt werden aufbereiten
		'und in der Plx-Tempdatei ablegen
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		Dim UTF8Converter As New System.Text.UTF8Encoding
		' True from a Gleissystem start tag up to its end tag; while it is set, nodes go into the
		' Xml_ buffer instead of to the writer.
		Dim KzGleisAufb As Boolean
		' Taken from the GleissystemID attribute of the current Gleissystem; only the value "6"
		' triggers the extra track, connection and Kollektor output.
		Dim StrGleisSystem As String
		Dim KzEmpty As Boolean
		Dim StrPlxName As String = ""
		Dim x As Long
		
		
		KzGleisAufb = False
		StrGleisSystem = Nothing
		
		
		'den PlxName vor dem Punkt mit "_TELLAVEL" ergänzen
		For x = 1 To Len(EEPAnl_PfadUndName)
			' Inserts "_TELLAVEL" before every dot, including dots in folder names; e.g. "Anl\Bahn.anl"
			' becomes "Anl\Bahn_TELLAVEL.anl".
			If Mid(EEPAnl_PfadUndName, x, 1) = "." Then
				StrPlxName = StrPlxName & "_TELLAVEL"
			End If
			StrPlxName = StrPlxName & Mid(EEPAnl_PfadUndName, x, 1)
		Next x
		
		
		' Reads PlxTemp4.Xml and writes PlxTemp5.Xml, both in the TempFile folder under
		' Pfad_PlanEx; the writer encodes UTF-8.
		Dim PlxTemp4Reader As XmlTextReader = New XmlTextReader(Pfad_PlanEx & "TempFile\" & "PlxTemp4.Xml")
		
		Dim TempWriter As XmlTextWriter = New XmlTextWriter(Pfad_PlanEx & "TempFile\" & "PlxTemp5.Xml", UTF8Converter)
		
		KzEmpty = PlxTemp4Reader.IsEmptyElement
		
		' Counts every node the reader returns, including node types the Select below ignores.
		AnzReads = 0
		
		' Only Element, EndElement and Text nodes are handled, so the source's declaration,
		' whitespace, comments and other node types do not reach PlxTemp5.Xml.
		TempWriter.WriteStartDocument()
		
		Do While PlxTemp4Reader.Read
			
			AnzReads = AnzReads + 1
			
			Select Case PlxTemp4Reader.NodeType
				
				Case XmlNodeType.EndElement
					
					' The buffer holds the Gleissystem start tag and all its children but not this
					' end tag, so after the replay the Gleissystem element is still open on the
					' writer.
					If PlxTemp4Reader.Name = "Gleissystem" Then
						
						KzGleisAufb = False
						
						Plx_KontInd = 0
						
						'Koordinaten noch nicht verändern, da die Bearbeitung der Gleisobjekte erst später stattfindet
						
						For x = 0 To Xml_Index - 1
							Select Case Xml_NodeType(x)
								Case XmlNodeType.Element
									TempWriter.WriteStartElement(Xml_Name(x))
								Case XmlNodeType.Attribute
									TempWriter.WriteAttributeString(Xml_Name(x), Xml_Value(x))
									
									' An empty element has no EndElement node of its own, so the
									' replay closes it after its last attribute; the element's
									' empty flag was stored with each attribute for this purpose.
									If Xml_NodeType(x + 1) <> XmlNodeType.Attribute And Xml_KzLeer(x) = True Then
										TempWriter.WriteEndElement()
									End If
									
								Case XmlNodeType.Text
									TempWriter.WriteString(Xml_Value(x))
								Case XmlNodeType.EndElement
									TempWriter.WriteEndElement()
							End Select
						Next x
						
						' For any other system ID only the buffered block is replayed before the
						' end element at the bottom of this branch.
						If StrGleisSystem = "6" Then
							
							'die bisher analysierten und ergänzten Gleissystem-Informationen ablegen
							
							For x = 0 To XmlGleis_Index - 1
								Select Case XmlGleis_NodeType(x)
									Case XmlNodeType.Element
										TempWriter.WriteStartElement(XmlGleis_Name(x))
									Case XmlNodeType.Attribute
										TempWriter.WriteAttributeString(XmlGleis_Name(x), XmlGleis_Value(x))
										
										If XmlGleis_NodeType(x + 1) <> XmlNodeType.Attribute And XmlGleis_KzLeer(x) = True Then
											TempWriter.WriteEndElement()
										End If
										
									Case XmlNodeType.Text
										TempWriter.WriteString(XmlGleis_Value(x))
									Case XmlNodeType.EndElement
										TempWriter.WriteEndElement()
								End Select
							Next x
							
							' Closes the element left open after the XmlGleis replay; the closing
							' order here fixes the nesting of the output.
							TempWriter.WriteEndElement() 'Gleissystem
							
							
							'die neuen Verbindungsdaten 5323 hinzufügen
							
							For x = 0 To XmlVerbi_Index - 1
								Select Case XmlVerbi_NodeType(x)
									Case XmlNodeType.Element
										TempWriter.WriteStartElement(XmlVerbi_Name(x))
									Case XmlNodeType.Attribute
										TempWriter.WriteAttributeString(XmlVerbi_Name(x), XmlVerbi_Value(x))
										
										If XmlVerbi_NodeType(x + 1) <> XmlNodeType.Attribute And XmlVerbi_KzLeer(x) = True Then
											TempWriter.WriteEndElement()
										End If
										
									Case XmlNodeType.Text
										TempWriter.WriteString(XmlVerbi_Value(x))
									Case XmlNodeType.EndElement
										TempWriter.WriteEndElement()
								End Select
							Next x
							
							TempWriter.WriteEndElement() 'Verbindungen
							
							' The Kollektor's Pos vector uses the world centre for x and y and
							' KollZ as z; NextKollId supplies its id.
							KollZ = C1.TELLAVEL_Loz.ToString
							TempWriter.WriteStartElement("Kollektor")
							TempWriter.WriteAttributeString("id", NextKollId.ToString)
							
							TempWriter.WriteStartElement("Dreibein")
							
							TempWriter.WriteStartElement("Vektor")
							TempWriter.WriteAttributeString("x", WeltMitteX.ToString)
							TempWriter.WriteAttributeString("y", WeltMitteY.ToString)
							TempWriter.WriteAttributeString("z", KollZ)
							TempWriter.WriteString("Pos")
							TempWriter.WriteEndElement()
							
							' The Dir and Nor vectors are written with z fixed at 0, so both lie
							' in the horizontal plane.
							TempWriter.WriteStartElement("Vektor")
							TempWriter.WriteAttributeString("x", DreiDirX)
							TempWriter.WriteAttributeString("y", DreiDirY)
							TempWriter.WriteAttributeString("z", "0")
							TempWriter.WriteString("Dir")
							TempWriter.WriteEndElement()
							
							TempWriter.WriteStartElement("Vektor")
							TempWriter.WriteAttributeString("x", DreiNorX)
							TempWriter.WriteAttributeString("y", DreiNorY)
							TempWriter.WriteAttributeString("z", "0")
							TempWriter.WriteString("Nor")
							TempWriter.WriteEndElement()
							
							' Bin is always the unit vector along z, (0, 0, 1).
							TempWriter.WriteStartElement("Vektor")
							TempWriter.WriteAttributeString("x", "0")
							TempWriter.WriteAttributeString("y", "0")
							TempWriter.WriteAttributeString("z", "1")
							TempWriter.WriteString("Bin")
							TempWriter.WriteEndElement()
							
							TempWriter.WriteEndElement() 'Dreibein
							
							' Writes one Gleis reference per collected ID, each tagged with
							' gleissystemID "6".
							For x = 0 To XmlGl5323ID_Index - 1
								
								TempWriter.WriteStartElement("Gleis")
								TempWriter.WriteAttributeString("gleisID", XmlGl5323ID(x))
								TempWriter.WriteAttributeString("gleissystemID", "6")
								TempWriter.WriteEndElement()
								
								
							Next x
							
						End If
						
						TempWriter.WriteEndElement() 'Kollektor
						
					Else
						
						' End tags of child elements inside a Gleissystem are buffered as well, so
						' the replay in the branch above reproduces the nesting.
						If KzGleisAufb = True Then
							
							Xml_NodeType(Xml_Index) = PlxTemp4Reader.NodeType
							Xml_Name(Xml_Index) = PlxTemp4Reader.Name
							Xml_Value(Xml_Index) = PlxTemp4Reader.Value
							Xml_KzLeer(Xml_Index) = KzEmpty 'wird verwendet um festzustellen, ob nach einem Attribut ein EndElement-Satz folgen muss)
							P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
							
						Else
							
							' Forces an explicit closing tag even when the element had no content
							' written.
							TempWriter.WriteFullEndElement()
							
						End If
						
					End If
					
				Case XmlNodeType.Element
					
					
					' Read here while the reader is still on the element node; after
					' MoveToNextAttribute the reader sits on an attribute, where IsEmptyElement no
					' longer describes the element.
					KzEmpty = PlxTemp4Reader.IsEmptyElement
					
					
					If PlxTemp4Reader.Name = "Gleissystem" Then
						
						KzGleisAufb = True
						
						'beim Start des Gleissystems die Xml-Tabelle neu aufbauen
						
						For Xml_Index = 0 To Xml_Dim
							Xml_NodeType(Xml_Index) = XmlNodeType.None
						Next Xml_Index
						
						Xml_Index = 0
						
					End If
					
					If KzGleisAufb = True Then
						
						Xml_NodeType(Xml_Index) = PlxTemp4Reader.NodeType
						Xml_Name(Xml_Index) = PlxTemp4Reader.Name
						Xml_Value(Xml_Index) = PlxTemp4Reader.Value
						Xml_KzLeer(Xml_Index) = KzEmpty 'wird verwendet um festzustellen, ob nach einem Attribut ein EndElement-Satz folgen muss)
						P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
						
						' Each attribute becomes its own buffer entry after the element entry,
						' carrying the owning element's empty flag.
						Do While PlxTemp4Reader.MoveToNextAttribute
							
							Xml_NodeType(Xml_Index) = PlxTemp4Reader.NodeType
							Xml_Name(Xml_Index) = PlxTemp4Reader.Name
							Xml_Value(Xml_Index) = PlxTemp4Reader.Value
							Xml_KzLeer(Xml_Index) = KzEmpty 'wird verwendet um festzustellen, ob nach einem Attribut ein EndElement-Satz folgen muss)
							
							' The ID is captured while buffering, so it is known when the end tag
							' triggers the replay.
							If PlxTemp4Reader.Name = "GleissystemID" Then
								StrGleisSystem = PlxTemp4Reader.Value
							End If
							
							P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
							
						Loop
						
					Else
						
						' Outside a Gleissystem, elements and their attributes are copied directly
						' to the writer.
						TempWriter.WriteStartElement(PlxTemp4Reader.Name)
						
						Do While PlxTemp4Reader.MoveToNextAttribute
							TempWriter.WriteAttributeString(PlxTemp4Reader.Name, PlxTemp4Reader.Value)
						Loop 
						
						' The reader yields no EndElement for an empty element, so the writer
						' closes it at once.
						If KzEmpty = True Then
							TempWriter.WriteEndElement()
						End If
						
					End If
					
					
					
				Case XmlNodeType.Text
					
					' Text nodes are buffered with their empty reader name; the replay writes only
					' the value.
					If KzGleisAufb = True Then
						
						Xml_NodeType(Xml_Index) = PlxTemp4Reader.NodeType
						Xml_Name(Xml_Index) = PlxTemp4Reader.Name
						Xml_Value(Xml_Index) = PlxTemp4Reader.Value
						Xml_KzLeer(Xml_Index) = KzEmpty 'wird verwendet um festzustellen, ob nach einem Attribut ein EndElement-Satz folgen muss)
						P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
						
					Else
						
						TempWriter.WriteString(PlxTemp4Reader.Value)
						
					End If
			End Select
			
		Loop 
		
		' Closing the writer flushes any remaining output to PlxTemp5.Xml.
		PlxTemp4Reader.Close()
		TempWriter.Close()
		
	End Sub
	
	'======================================================================
	Private Sub P36_NaechsterTabellenPlatzID5323(ByRef x As Long, ByRef d As Long)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' nächster freier Tabellen-Platz in "GleisId5323"
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		If x = d - 1 Then
			
			d = d + 10
			
			ReDim Preserve XmlGl5323ID(d)
			
		End If
		x = x + 1
		
	End Sub
	
	'======================================================================
	Private Sub P37_TELLAVELZumWeltmittelpunktVerschieben()
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' die Gleise des Gleissystems 5323 um den Abstand der TELLAVEL-Mitte
		' zum Weltmittelpunkt verschieben
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		Dim StilWert As String
		Dim IndX, IndY As Integer
		Dim GtypName, StrX, StrY As String
		Dim DiffX, DiffY As Integer
		' CInt rounds the midpoint. For example, Lox 1000 and Rux 1400 give 1200, and 1000 and
		' 1401 give 1200.5, which rounds to 1200.
		Dim TellavelMitteX As Integer = CInt((TELLAVEL_Lox + TELLAVEL_Rux) / 2)
		Dim TellavelMitteY As Integer = CInt((TELLAVEL_Loy + TELLAVEL_Ruy) / 2)
		
		' Added to every 5323 position; e.g. world centre 5000 and TELLAVEL centre 1200 give DiffX
		' 3800.
		DiffX = WeltMitteX - TellavelMitteX
		DiffY = WeltMitteY - TellavelMitteY
		
		Dim NeuX, NeuY, x As Integer
		
		' Walks the buffer in order, remembering the latest Gleis name, stil value and x/y values
		' with their slots; the Vektor attributes come before its text, so x and y are already
		' known when "Pos" arrives.
		For x = 0 To XmlGleis_Index - 1
			
			If XmlGleis_Name(x) = "Gleis" Then
				GtypName = XmlGleis_Name(x)
			End If
			
			If XmlGleis_Name(x) = "stil" Then
				StilWert = XmlGleis_Value(x)
			End If
			
			If XmlGleis_Name(x) = "x" Then
				StrX = XmlGleis_Value(x)
				IndX = x
			End If
			
			If XmlGleis_Name(x) = "y" Then
				StrY = XmlGleis_Value(x)
				IndY = x
			End If
			
			' A Pos vector is shifted only while the most recently seen stil is "5323"; earlier
			' values stay in effect until a later stil or coordinate overwrites them.
			If XmlGleis_Value(x) = "Pos" Then
				If GtypName = "Gleis" And StilWert = "5323" Then
					
					' The text is passed through P11_PunktKommaWandlung with "PtoK" before CInt,
					' and the shifted value is written back as a whole number into the same buffer
					' slot. For example, "1200" with DiffX 3800 becomes "5000".
					P11_PunktKommaWandlung("PtoK", StrX)
					NeuX = CInt(StrX)
					NeuX = NeuX + DiffX
					StrX = NeuX.ToString
					XmlGleis_Value(IndX) = StrX
					
					P11_PunktKommaWandlung("PtoK", StrY)
					NeuY = CInt(StrY)
					NeuY = NeuY + DiffY
					StrY = NeuY.ToString
					XmlGleis_Value(IndY) = StrY
					
				End If
			End If
			
		Next x
		
	End Sub
	
	'======================================================================
	Private Sub P38_GSBNamenAustauschen()
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' Gleistyp und Stil aus den Gleisdaten ermitteln
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		Dim StilWert As String
		Dim GtypName As String
		Dim x As Integer
		
		
		' Scans the whole buffer and keeps the last Gleis name and stil value in locals.
		For x = 0 To XmlGleis_Index - 1
			
			
			If XmlGleis_Name(x) = "Gleis" Then
				GtypName = XmlGleis_Name(x)
			End If
			
			If XmlGleis_Name(x) = "stil" Then
				StilWert = XmlGleis_Value(x)
			End If
		Next x
		
	End Sub
	
	'======================================================================
	Private Sub P40_WeichenKontaktAufbereiten(ByVal x As Short)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' die Einträge für einen Weichenkontakt in die Paramterliste
		' übertragen. Falls keine Linknummer in der "KontaktTabelle"
		' vorhanden ist, wird der zuvor gesetzte Eintrag in der "KonParmValue"
		' belassen
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		Dim LenVbs As Short
		Dim StrId As String
		Dim GrenzeN As Single
		Dim InZugTab As Byte
	
		' If both filter and route are empty, nothing is changed and the parameters are built from
		' the remaining fields.
		If (Tak_Filter(x) = "" Or Tak_Filter(x) = Nothing) And (Tak_Route(x) = "" Or Tak_Route(x) = Nothing) Then
			
		
		ElseIf Tak_Filter(x) = "" Or Tak_Filter(x) = Nothing Then
			
			' A route whose third character is "$" is recorded by P80 and then cut to the text
			' after the three-character prefix. For example, "#A$Gleis1" gives LenVbs 6 and
			' "Gleis1".
			If Len(RTrim(Tak_Route(x))) > 2 Then
				If Mid(Tak_Route(x), 3, 1) = "$" Then
					LenVbs = Len(RTrim(Tak_Route(x))) - 3
					P80_GesetzteKontakteMerken(x, Tak_Route(x), LenVbs)
					Tak_Route(x) = Mid(Tak_Route(x), 4, LenVbs)
				End If
			End If
		
		ElseIf Len(RTrim(Tak_Filter(x))) > 2 Then
			' A filter longer than two characters without "$" in third place jumps to the
			' parameter build unchanged; a filter of two or fewer characters falls through to it
			' as well.
			If Mid(Tak_Filter(x), 3, 1) = "$" Then 'Item-Description zwischen "#" + 2 und "$" auswerten
				LenVbs = Len(RTrim(Tak_Filter(x))) - 3
				' A second character of "S" marks a train name, which is accepted only if it
				' appears in ZugTab; any other letter is recorded and stripped straight away.
				If Mid(Tak_Filter(x), 2, 1) <> "S" Then 'kein Zugname
					P80_GesetzteKontakteMerken(x, Tak_Filter(x), LenVbs)
					Tak_Filter(x) = Mid(Tak_Filter(x), 4, LenVbs)
					GoTo 2200
				End If
			Else
				GoTo 2200
			End If
			
			' For example, "#S$Zug7" gives StrId "#Zug7", which matches a ZugTab entry beginning
			' with "#Zug7".
			StrId = "#" & Mid(Tak_Filter(x), 4, LenVbs)
			
			'Zugname im Zugholz suchen
			'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
			'denn eine ZugId kann nur simuliert werden, wenn der richtige Anfangsblock ausgewählt wurde
			
			Dim MyInd As Short
			For MyInd = 0 To ZugInd - 1
				' The length test keeps Mid from returning a shorter piece, so only a full prefix
				' match counts.
				If Len(StrId) <= Len(RTrim(ZugTab(MyInd))) Then
					If StrId = Mid(ZugTab(MyInd), 1, Len(StrId)) Then
							
							P80_GesetzteKontakteMerken(x, Tak_Filter(x), LenVbs)
							Tak_Filter(x) = Mid(Tak_Filter(x), 4, LenVbs)
							GoTo 2200
					End If
				End If
			Next MyInd
			
			' An unknown train name ends the method before any parameters are set or a contact
			' block is appended.
			Exit Sub
			
		End If
		
2200:
		
		'Position ///////////////////////////////////////
		GrenzeN = Tak_AdrInGleis(x) * 100
		' The position is the track address times 100, converted with "KtoP". For example, 2.5
		' gives "250".
		Dim GStr0 As String = GrenzeN.ToString
		Call P11_PunktKommaWandlung("KtoP", GStr0)
		
		KonParmValue(0) = GStr0
		
		'Richtung
		If Tak_Richtung(x) = 0 Then
			' Direction 0 sets the forward flag (index 2); any other value sets only the reverse
			' flag (index 3).
			KonParmValue(2) = "1"
			KonParmValue(3) = "0"
		Else
			KonParmValue(2) = "0"
			KonParmValue(3) = "1"
		End If
		
		
		
		
		'Kontakt am Anfang oder Ende
		If Tak_AnfangOderEnde(x) = "A" Then
			KonParmValue(6) = "0"
		Else
			KonParmValue(6) = "1"
		End If
		
		
		'Reversepunkt
		KonParmValue(7) = "0"
		
		'Verzoegerung
		GStr0 = Tak_Verzoegerung(x).ToString
		Call P11_PunktKommaWandlung("KtoP", GStr0)
		KonParmValue(10) = GStr0
		
		'Funktion
		Select Case Tak_Funktion(x)
			' Other function codes leave index 19 with whatever value it held before, as the
			' header describes.
			Case "F"c
				KonParmValue(19) = "1"
			Case "A"c
				KonParmValue(19) = "2"
			Case "K"c
				KonParmValue(19) = "3"
		End Select
		
		' This is a string comparison, so for example "1" passes and an empty value fails. After
		' the error is reported, processing continues.
		If KonParmValue(19) < "0" Or KonParmValue(19) > "9" Then
			Call P98_FehlerBehandlungGrundstellen()
			Fehl_Art = "A"c
			Fehl_Code = "A-F12-P4001"
			Fehl_Inserts(0) = x.ToString
			Fehl_Inserts(1) = KonParmValue(19)
			Fehl_Detail = True
			Call P99_FehlerBehandlung()
			KzFehler = True
		End If
			
			
		
		'Filter
		If RTrim(Tak_Filter(x)) <> "" Then
			' The stripped filter gets its "#" back. For example, "Gleis1" becomes "#Gleis1".
			KonParmValue(23) = "#" & (RTrim(Tak_Filter(x)))
		Else
			KonParmValue(23) = ""
		End If
		
		
		'Bedingungsbezug
		If Tak_BedSchaltNr(x) = 0 Then
			KonParmValue(25) = "0"
		Else
			
			' KzFehler is checked only on this path, so an error flag stops the block only when a
			' condition number is present.
			Call P46_KontaktBedingungAufbereiten(x, GStr0)
			
			If KzFehler = True Then
				Exit Sub
			Else
				Call P11_PunktKommaWandlung("KtoP", GStr0)
				KonParmValue(25) = GStr0
			End If
		End If
		
		
		'EEP-Kontaktziel
		GStr0 = Tak_EEPKontaktZiel(x).ToString
		Call P11_PunktKommaWandlung("KtoP", GStr0)
		KonParmValue(26) = GStr0
		
		'///////////////////////////////////////////////////////////////////
		'jetzt den Kontaktbaustein descriptiv auffüllen
		Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		
		Call P54_Plx_KontIndErhoehen()
		
		' Writes all 29 parameter pairs, indexes 0 to 28, between the start and end markers.
		For InZugTab = 0 To 28
			
			Plx_Kontakte(Plx_KontInd) = KonParmName(InZugTab)
			Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(InZugTab)
			
			Call P54_Plx_KontIndErhoehen()
		Next InZugTab
		
		
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		
		Call P54_Plx_KontIndErhoehen()
		
	End Sub
	'======================================================================
	Private Sub P41_SignalUndKontaktAufbereiten(ByRef x As Short)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' die Einträge für einen Bahnhof, Segment-Bahnhof, Langsamfahrstelle,
		'                      Gleissperre und Signale (Kontaktbaustein) in die Parameterliste
		' übertragen. Falls keine Linknummer in der "KontaktTabelle"
		' vorhanden ist, wird der zuvor gesetzte Eintrag in der "KonParmValue"
		' belassen
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		Dim GStr0 As String
		Dim GrenzeN As Single
		Dim I As Byte
		
	
		' Function "N" produces no contact block.
		If Tak_Funktion(x) = "N" Then
			Exit Sub
		
		ElseIf Tak_Funktion(x) = "O" Then
			' Function "O" uses a fixed position of "100" instead of the track address.
			GStr0 = "100"
		Else
			GrenzeN = Tak_AdrInGleis(x) * 100
			GStr0 = GrenzeN.ToString
		End If
		
		Call P11_PunktKommaWandlung("KtoP", GStr0)
		KonParmValue(0) = GStr0
		
		'Richtung
		Select Case Tak_Richtung(x)
			' Any direction value other than 0, 1 or 2 leaves indexes 2 and 3 as they were.
			Case 0 'Normale Fahrrichtung "Vorwärts"
				KonParmValue(2) = "1"
				KonParmValue(3) = "0"
			Case 1 'Fahrrichtung "Rückwärts"
				KonParmValue(2) = "0"
				KonParmValue(3) = "1"
			Case 2 'unabhängig von der Fahrrichtung  "Vorwärts" + "Rückwärts" (= beide)
				KonParmValue(2) = "1"
				KonParmValue(3) = "1"
		End Select
		
		
		
		'Kontakt am Anfang oder Ende
		If Tak_AnfangOderEnde(x) = "A" Then
			KonParmValue(6) = "0"
		Else
			KonParmValue(6) = "1"
		End If
		
		
		'Reversepunkt
		KonParmValue(7) = "0"
		
		'Verzoegerung
		GStr0 = Tak_Verzoegerung(x).ToString
		
		Call P11_PunktKommaWandlung("KtoP", GStr0)
		KonParmValue(10) = GStr0
		
		Select Case Tak_Funktion(x)
			' F and H take the signal's own position values; any other code is copied as is, so
			' only a digit character passes the range check below.
			Case "F"c 'Fahrt
				KonParmValue(19) = Tak_SigFahrt(x)
			Case "H"c 'Halt
				KonParmValue(19) = Tak_SigHalt(x)
			Case Else
				KonParmValue(19) = Tak_Funktion(x)
		End Select
		
		If KonParmValue(19) < "0" Or KonParmValue(19) > "9" Then
			Call P98_FehlerBehandlungGrundstellen()
			Fehl_Art = "A"c
			Fehl_Code = "A-F12-P4101"
			Fehl_Inserts(0) = x.ToString
			Fehl_Inserts(1) = KonParmValue(19)
			Fehl_Detail = True
			Call P99_FehlerBehandlung()
			KzFehler = True
		End If
		
		
		'Filter
		KonParmValue(23) = ""
		
		'Bedingungsbezug
		If Tak_BedSchaltNr(x) = 0 Then
			KonParmValue(25) = "0"
		Else
			
			Call P46_KontaktBedingungAufbereiten(x, GStr0)
			
			If KzFehler = True Then
				Exit Sub
			Else
				Call P11_PunktKommaWandlung("KtoP", GStr0)
				KonParmValue(25) = GStr0
			End If
		End If
		
		'EEP-Kontaktziel
		GStr0 = Tak_EEPKontaktZiel(x).ToString
		Call P11_PunktKommaWandlung("KtoP", GStr0)
		KonParmValue(26) = GStr0
		
		
		
		'///////////////////////////////////////////////////////////////////
		'jetzt den Kontaktbaustein descriptiv auffüllen
		Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		
		Call P54_Plx_KontIndErhoehen()
		
		For I = 0 To 28
			
			Plx_Kontakte(Plx_KontInd) = KonParmName(I)
			
			Plx_Kontakte(Plx_KontInd + 1) = KonParmValue(I)
			
			Call P54_Plx_KontIndErhoehen()
		Next I
		
		
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		
		Call P54_Plx_KontIndErhoehen()
		
	End Sub
	'======================================================================
	Private Sub P42_KopfSignalAufbereiten(ByRef x As Short)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' die Einträge für ein Kopf-Signal (Kontaktbaustein) in die Parameterliste
		' übertragen. Falls keine Linknummer in der "KontaktTabelle"
		' vorhanden ist, wird der zuvor gesetzte Eintrag in der "KonParmValue"
		' belassen
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		Dim I As Byte
	
		'Position ///////////////////////////////////////
		UmkParmValue(0) = "200"
		
		'Richtung
		UmkParmValue(2) = "1"
		UmkParmValue(3) = "0"
		
		
		'Kontakt am Anfang
		UmkParmValue(6) = "0"
		
		
		'Ebene
		UmkParmValue(8) = "5"
		
		'Reversepunkt
		UmkParmValue(9) = "0"
		
		
		
		'Filter
		UmkParmValue(23) = ""
		
		'Bedingungsbezug
		UmkParmValue(25) = 0
		
		
		'jetzt den Kontaktbaustein descriptiv auffüllen
		Plx_Kontakte(Plx_KontInd) = "*AnfKon*"
		' Only indexes 0, 2, 3, 6, 8, 9, 23 and 25 are set above; the other UmkParmValue entries
		' keep what they already held.
		Plx_Kontakte(Plx_KontInd + 1) = ""
		
		Call P54_Plx_KontIndErhoehen()
		
		' This block holds 27 pairs, indexes 0 to 26, taken from UmkParmName and UmkParmValue.
		For I = 0 To 26
			
			Plx_Kontakte(Plx_KontInd) = UmkParmName(I)
			Plx_Kontakte(Plx_KontInd + 1) = UmkParmValue(I)
			
			Call P54_Plx_KontIndErhoehen()
		Next I
		
		
		Plx_Kontakte(Plx_KontInd) = "*End*"
		Plx_Kontakte(Plx_KontInd + 1) = ""
		
		Call P54_Plx_KontIndErhoehen()
		
	End Sub
	
	'======================================================================
	Private Sub P43_WirkungsDistanzErmitteln(ByRef x As Short, ByRef w As Single, ByRef KzStart As Boolean)
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		' die Wirkungsdistanz abhängig von der Kontaktfunktion ermitteln
		'~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
		
		
		Select Case Tak_Funktion(x)
			
			' The distance is the object length less a fixed amount. For example, a length of 1000
			' gives 400 for H and 200 for K or U.
			Case "H"c
				w = GlAnl_LaengeObj - 600
			Case "K"c, "U"c
				w = GlAnl_LaengeObj - 800
			Case "W"c
				w = 0
			Case "O"c
				w = 0
			' Function codes not listed here leave w at the caller's value.
			Case "N"c
				w = 1
		End Select
		
		
	End Sub
End Class
