' Two streaming XML passes rebuild a track layout through temporary files under C1.Pfad_PlanEx &
' "TempFile\", plus a step that numbers TELLAVEL entries and a pair of table-growth helpers. P30
' copies PlxTemp2.Xml to PlxTemp3.Xml. It buffers each Gleis element found outside a Kollektor in
' the Xml_* tables, and at the element's end tag it generates contacts, signals and symbols from
' the Tak and TELLAVEL tables, then writes the buffered nodes followed by the generated entries in
' Plx_Kontakte. P32 reads PlxTemp3.Xml, the file P30 writes, and produces PlxTemp4.Xml. It leaves
' style-36 and style-5323 tracks out of that output and, while the current GleissystemID is "5",
' collects them and their Gleisverbindung elements into the XmlGleis and XmlVerbi form tables,
' which P34 and P33 enlarge as they fill.
Imports System.Xml
Imports System.Text
Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' XmlGleis_NodeType, _Name, _Value and _KzLeer are parallel tables with one slot per XML node,
    ''' filled by P32 with tracks held back under GleissystemID "5". XmlGleis_Index is the next free
    ''' slot and XmlGleis_Dim the current upper bound, raised by 100 in P34.
    ''' </summary>
    Private XmlGleis_NodeType(100) As Byte
    Private XmlGleis_Name(100) As String
    Private XmlGleis_Value(100) As String
    Private XmlGleis_KzLeer(100) As Boolean
    Private XmlGleis_Index As Long
    Private XmlGleis_Dim As Long = 100
    ''' <summary>
    ''' Parallel tables for Gleisverbindung elements held back by P32, each stored as one element
    ''' entry followed by one entry per attribute. They grow by 10 through P33.
    ''' </summary>
    Private XmlVerbi_NodeType(10) As Byte
    Private XmlVerbi_Name(10) As String
    Private XmlVerbi_Value(10) As String
    Private XmlVerbi_KzLeer(10) As Boolean
    Private XmlVerbi_Index As Long
    Private XmlVerbi_Dim As Long = 10
    ''' <summary>
    ''' GleisID values of held-back style-5323 tracks, one per slot. P32 never resets this index or
    ''' the XmlGleis and XmlVerbi indexes, so it appends from whatever values they already hold.
    ''' </summary>
    Private XmlGl5323ID(10) As String
    Private XmlGl5323ID_Index As Long
    Private XmlGl5323ID_Dim As Long = 10
    ''' <summary>
    ''' Generated contact output as name/value pairs. An even slot holds a marker such as "*AnfKon*"
    ''' or "*End*", or else an attribute name, and the next slot holds its value.
    ''' </summary>
    Private Plx_Kontakte(30) As String
    ''' <summary>
    ''' Number of used Plx_Kontakte slots. P30 resets it to 0 at each track end before the contact
    ''' routines run.
    ''' </summary>
    Private Plx_KontInd As Long
    Private TestStop As Byte


    ' ++++++++++++++++++++++++++++++++++++++++
    ' Spezielle Unterprogramme zu Kapitel 2.9.
    ' ----------------------------------------

    Private Sub P28_TabelleTELLAVELSignale()
        ' Gives every TELLAVEL entry from 1 to TELLAVEL_Index consecutive key and contact target numbers and
        ' enters it in the SchaSig tables. Example: with EEP_KeyId_High = 100 and three entries
        ' they get 100, 101 and 102, and the counter ends at 103.
        Dim EEPIdRest As String
        Dim EEPInd As Byte, TELLAVELInd As Short
        For TELLAVELInd = 1 To C1.TELLAVEL_Index
            ' Cleared so that the digit copy below builds the key number from an empty string.
            C1.TELLAVEL_KeyIdNr(TELLAVELInd) = ""
            '      Automatische Ermittlung der EEP-Id-Nummer angelegter Kontakte.
            EEPIdRest = EEP_KeyId_High.ToString("###0")
            ' Copies the formatted counter character by character and stops at the first blank, so
            ' for example 1234 yields "1234".
            For EEPInd = 1 To Len(EEPIdRest)
                If Mid(EEPIdRest, EEPInd, 1) = " " Then Exit For
                C1.TELLAVEL_KeyIdNr(TELLAVELInd) = C1.TELLAVEL_KeyIdNr(TELLAVELInd) & Mid(EEPIdRest, EEPInd, 1)
            Next EEPInd
            '      Automatische Ermittlung der EEP-Kontakt-Ziel-Nummer angelegter Kontakte.
            C1.TELLAVEL_KoZiNr(TELLAVELInd) = ""
            ' The contact target number is built the same way from its own counter,
            ' EEP_KoZiel_High.
            EEPIdRest = EEP_KoZiel_High.ToString("###0")
            For EEPInd = 1 To Len(EEPIdRest)
                If Mid(EEPIdRest, EEPInd, 1) = " " Then Exit For
                C1.TELLAVEL_KoZiNr(TELLAVELInd) = C1.TELLAVEL_KoZiNr(TELLAVELInd) & Mid(EEPIdRest, EEPInd, 1)
            Next EEPInd
            '      Eintragen der ermittelten Daten in die Tabelle SchaSig.
            SchaSigNr(SchaSig_Index) = C1.TELLAVEL_SigNr(TELLAVELInd).ToString("0000")
            SchaSigId(SchaSig_Index) = C1.TELLAVEL_KeyIdNr(TELLAVELInd)
            SchaSigGlNr(SchaSig_Index) = C1.TELLAVEL_GleisNr(TELLAVELInd)
            SchaSigKonZi(SchaSig_Index) = C1.TELLAVEL_KoZiNr(TELLAVELInd)
            ' Called only after all four SchaSig columns of the current SchaSig_Index slot have
            ' been set.
            P25_NaechsterTabPlatzSchalterSignale()
            EEP_KeyId_High = EEP_KeyId_High + 1
            EEP_KoZiel_High = EEP_KoZiel_High + 1
        Next TELLAVELInd
    End Sub


    ''' <summary>
    ''' Rewrites PlxTemp2.Xml as PlxTemp3.Xml one node at a time. Any exception is routed to the
    ''' Catch block, and an error flag from P31 stops the rewrite early.
    ''' </summary>
    Private Sub P30_NeueEEPAnlageAufbauen(ByRef DSN As String)

        Dim StartEndKz As String = ""            ' Start-Ende-Kennzeichen.
        Dim Kz_Gleisname As Boolean           ' Kennzeichnung für die Behandlung von Gleisnamen.
        Dim Kz_Verbindung As Boolean           ' Kennzeichnung für die Behandlung einer Gleisverbindung.
        Dim Kz_Kontaktziel As Boolean           ' Kennzeichnung für die Behandlung einer Kontaktziel.
        Dim Kz_Kollektor As Boolean           ' Kennzeichnung für die Behandlung der Kollektorsammlung.
        Dim Kz_5323 As Boolean           ' Kennzeichnung, dass es im Layer EEP 5323 ist.
        Dim ReaderLeerKz As Boolean           ' Kennzeichnung, dass das bearbeitete Element leer war.
        Dim AttribInd As Long                 ' Zählt die Attribute.
        Dim XmlEncod As New System.Text.UTF8Encoding
        Kz_Gleisname = False
        Kz_Kollektor = False
        Kz_Verbindung = False
        Kz_5323 = False
        Kz_Kontaktziel = False
        Dim PlxReader As XmlTextReader = Nothing
        Dim PlxWriter As XmlTextWriter = Nothing
        Try
            ' A two-character location gets the prefix "VK0", so "12" becomes "VK012". That result
            ' has five characters, so the next line leaves it alone.
            If Len(C1.EEPSignale_VkOrt) = 2 Then C1.EEPSignale_VkOrt = "VK0" & Trim(C1.EEPSignale_VkOrt)
            ' A three-character location is padded with "00", so "VK1" becomes "VK100".
            If Len(Trim(C1.EEPSignale_VkOrt)) = 3 Then C1.EEPSignale_VkOrt = Trim(C1.EEPSignale_VkOrt) & "00"


            PlxReader = New XmlTextReader(C1.Pfad_PlanEx & "TempFile\PlxTemp2.Xml")
            ' With no resolver, external resources such as DTDs referenced by the file are not
            ' fetched while reading.
            PlxReader.XmlResolver = Nothing
            PlxWriter = New XmlTextWriter(C1.Pfad_PlanEx & "TempFile\PlxTemp3.Xml", XmlEncod)
            ' Before the first Read the reader is on no node, so this starts False. The value
            ' actually used is captured for each element further down.
            ReaderLeerKz = PlxReader.IsEmptyElement
            AnzReads = 0
            PlxWriter.WriteStartDocument()

            '----------------------------------------------------------------------------
            ' Die Kette der Bearbeitungen durchführen, so lange bis das Dokumentende erreicht ist.
            '----------------------------------------------------------------------------
            Do While PlxReader.Read
                ' AnzReads counts every node read in this pass. It was reset to 0 just before the
                ' loop.
                AnzReads = AnzReads + 1
                Select Case PlxReader.NodeType
                    Case XmlNodeType.EndElement
                        ' Only end tags of tracks outside a Kollektor trigger processing. Tracks
                        ' nested in a collector are passed through unchanged.
                        If PlxReader.Name = "Gleis" And Not Kz_Kollektor Then
                            Kz_Gleisname = False
                            ' Reset so that contacts generated for the previous track are not
                            ' written again.
                            Plx_KontInd = 0
                            P14_EEPStilNummerSeparieren()
                            ' For styles 36 and 5323 the circuit letter and track number come from
                            ' P15 and P21. Every other style is treated as circuit "G" with
                            ' EEP_GleisId as its number.
                            If EEP_Stil = "36" Or EEP_Stil = "5323" Then
                                P15_PlxGleisNummerSeparieren()
                                P21_PlxGLeisNrErmitteln()
                                If Plx_GleisNr = 275 Then TestStop = 0
                                If Plx_SchaltKreis = "M" Then P51_WeichenGrundstSKMVeraendern()

                            Else
                                Plx_SchaltKreis = "G"
                                Plx_GleisNr = EEP_GleisId
                            End If

                            '              Prüfen, ob für einen Kontakt ein Signal in TELLAVEL vorgesehen war.
                            For Plx_TakInd As Integer = 0 To C1.Tak_Index
                                If C1.Tak_KontaktAdresseTyp(Plx_TakInd) = Plx_SchaltKreis And C1.Tak_KontaktAdresse(Plx_TakInd) = Plx_GleisNr Then
                                    P31_KontakteUndSignaleErstellen(Plx_TakInd)
                                    ' On an error flag, the jump skips the rest of this track and
                                    ' of the file, and both files are closed at EndeLoop. No error
                                    ' code is set here in that case.
                                    If C1.KzFehler Then GoTo EndeLoop
                                End If
                            Next
                            P56_GleisHoeheEinsetzen()
                            '              Symbol Blasenzähler aktivieren.
                            If Plx_SchaltKreis = "B" Then
                                ' Only circuit "B" tracks get panel symbols, one for each TELLAVEL
                                ' entry on this track number.
                                For TellavelInd As Integer = 1 To C1.TELLAVEL_Index
                                    If C1.TELLAVEL_GleisNr(TellavelInd) = Plx_GleisNr Then P45A_TELLAVEL_SymboleAufstellen(TellavelInd)
                                Next TellavelInd
                            End If
                            P57_TELLAVELHoeheEinsetzen()
                            P59_UnverträglichkeitenPruefen()
                            '              Ist bereits der Kontakt angelegt, den Gleissatz beenden und abschliessen.
                            '              Den Kontaktsatz ausgeben.
                            For XmlInd As Long = 0 To Xml_Index - 1
                                Select Case Xml_NodeType(XmlInd)
                                    Case XmlNodeType.Element : PlxWriter.WriteStartElement(Xml_Name(XmlInd))
                                    Case XmlNodeType.Attribute
                                        PlxWriter.WriteAttributeString(Xml_Name(XmlInd), Xml_Value(XmlInd))
                                        ' An empty element yields no EndElement node from the
                                        ' reader, so it is closed here after its last attribute.
                                        If Xml_NodeType(XmlInd + 1) <> XmlNodeType.Attribute And Xml_KzLeer(XmlInd) Then PlxWriter.WriteEndElement()
                                    Case XmlNodeType.Text
                                        If Kz_Kontaktziel And Xml_Name(XmlInd - 1) = "KontaktZiel" Then
                                            PlxWriter.WriteString(EEP_KontaktZiel)
                                        Else
                                            PlxWriter.WriteString(Xml_Value(XmlInd))                              ' Text.
                                        End If
                                    Case XmlNodeType.EndElement : PlxWriter.WriteEndElement()
                                End Select
                            Next XmlInd

                            ' Walks the pairs in steps of two and stops at Plx_KontInd - 2, so
                            ' only complete pairs are read. For example, with Plx_KontInd = 4 the
                            ' indexes 0 and 2 are used.
                            For PlxKonInd As Long = 0 To Plx_KontInd - 2 Step 2
                                Select Case Plx_Kontakte(PlxKonInd)
                                    Case "*AnfKon*" : PlxWriter.WriteStartElement("Kontakt")
                                    Case "*AnfMel*" : PlxWriter.WriteStartElement("Meldung")
                                    Case "*AnfSig*" : PlxWriter.WriteStartElement("Signal")
                                    Case "*AnfZie*"
                                        PlxWriter.WriteStartElement("KontaktZiel")
                                        ' A KontaktZiel element gets its text from the value half
                                        ' of its pair instead of from attributes.
                                        PlxWriter.WriteString(Plx_Kontakte(PlxKonInd + 1))
                                    Case "*End*" : PlxWriter.WriteEndElement()
                                    ' Any other first half is an attribute name. It is added to
                                    ' the element most recently opened by a marker and not yet
                                    ' closed.
                                    Case Else : PlxWriter.WriteAttributeString(Plx_Kontakte(PlxKonInd), Plx_Kontakte(PlxKonInd + 1))
                                End Select
                            Next PlxKonInd
                            PlxWriter.WriteEndElement()
                        Else
                            ' End tags nested inside a buffered track are stored for the replay.
                            ' End tags outside a track are copied, and WriteFullEndElement always
                            ' writes an explicit end tag.
                            If Kz_Gleisname Then
                                Xml_NodeType(Xml_Index) = PlxReader.NodeType
                                Xml_Name(Xml_Index) = PlxReader.Name
                                Xml_Value(Xml_Index) = PlxReader.Value
                                Xml_KzLeer(Xml_Index) = ReaderLeerKz
                                P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                            Else
                                PlxWriter.WriteFullEndElement()
                            End If
                        End If
                        ' Placed after the track check, so an end tag named Kollektor clears the
                        ' flag only after that check has run.
                        If PlxReader.Name = "Kollektor" Then Kz_Kollektor = False

                    Case XmlNodeType.Element
                        ' Captured before the reader moves onto attributes, because IsEmptyElement
                        ' then reports on the attribute rather than the element. Each stored
                        ' attribute carries the element's flag so that the replay can close an
                        ' empty element after its last attribute.
                        ReaderLeerKz = PlxReader.IsEmptyElement
                        If PlxReader.Name = "Kollektor" Then Kz_Kollektor = True

                        If PlxReader.Name = "Gleis" And Not Kz_Kollektor Then
                            Kz_Gleisname = True
                            ' Marks every slot from 0 to Xml_Dim as None, reusing Xml_Index as the
                            ' loop variable. The look-ahead at XmlInd + 1 during the replay then
                            ' finds None after the last stored node instead of stale data from an
                            ' earlier track.
                            For Xml_Index = 0 To Xml_Dim
                                Xml_NodeType(Xml_Index) = XmlNodeType.None
                            Next Xml_Index
                            Xml_Index = 0
                        End If
                        If Kz_Gleisname Then
                            Xml_NodeType(Xml_Index) = PlxReader.NodeType
                            Xml_Name(Xml_Index) = PlxReader.Name
                            Xml_Value(Xml_Index) = PlxReader.Value
                            Xml_KzLeer(Xml_Index) = ReaderLeerKz
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                            ' Each attribute is stored as its own Attribute entry directly after
                            ' the element entry.
                            If PlxReader.MoveToFirstAttribute Then
                                Do
                                    Xml_NodeType(Xml_Index) = PlxReader.NodeType
                                    Xml_Name(Xml_Index) = PlxReader.Name
                                    Xml_Value(Xml_Index) = PlxReader.Value
                                    Xml_KzLeer(Xml_Index) = ReaderLeerKz
                                    P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                                Loop While PlxReader.MoveToNextAttribute
                            End If
                        Else

                            ' Outside a track, the element and its attributes are copied straight
                            ' to the writer.
                            PlxWriter.WriteStartElement(PlxReader.Name)
                            If PlxReader.MoveToFirstAttribute Then
                                Do
                                    PlxWriter.WriteAttributeString(PlxReader.Name, PlxReader.Value)
                                Loop While PlxReader.MoveToNextAttribute
                            End If
                            ' The reader produces no EndElement for an empty element, so it is
                            ' closed here.
                            If ReaderLeerKz Then PlxWriter.WriteEndElement()
                        End If


                    Case XmlNodeType.Text
                        If Kz_Gleisname Then
                            Xml_NodeType(Xml_Index) = PlxReader.NodeType
                            Xml_Name(Xml_Index) = PlxReader.Name
                            Xml_Value(Xml_Index) = PlxReader.Value
                            Xml_KzLeer(Xml_Index) = ReaderLeerKz
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        Else
                            PlxWriter.WriteString(PlxReader.Value)                              ' Text.
                        End If
                End Select
            Loop
EndeLoop:
            ' Both the normal end of the document and the jump to EndeLoop close the files at this
            ' point.
            PlxReader.Close()
            PlxWriter.Close()

        Catch
            If PlxReader IsNot Nothing Then PlxReader.Close()
            If PlxWriter IsNot Nothing Then PlxWriter.Close()
            ' The error is reported only when HoechsteZugID is 0. Otherwise the exception ends the
            ' method without a report, after both files have been closed.
            If HoechsteZugID = 0 Then
                C1.P98_FehlerBehandlungGrundstellen()
                C1.Fehl_Art = "E"
                C1.Fehl_Code = "E-G08-P3001"
                C1.Fehl_Detail = True
                C1.P99_FehlerBehandlung()
                ' RC = 9 tells the caller that the rewrite failed.
                C1.RC = 9
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends Tak entry x to the handler for its type and function. Types and function codes not
    ''' listed here produce nothing.
    ''' </summary>
    Private Sub P31_KontakteUndSignaleErstellen(ByRef x As Short)
        ' Cleared first, so the check in P30 sees only an error raised by the handler that this
        ' call runs.
        C1.KzFehler = False
        If x = 139 Then TestStop = 1
        Select Case C1.Tak_Typ(x)
            Case "W"c : P40_WeichenKontaktAufbereiten(x)                                      ' Schaltkreis M behandeln.
            Case "S"c, "Y"c
                ' Types "S" and "Y" share the function codes. Codes "K" and "U" go to the
                ' head-signal handler, and any other code is ignored.
                Select Case C1.Tak_Funktion(x)
                    Case "1"c, "2"c, "3"c, "4"c, "F"c, "H"c, "N"c, "O"c, "W"c                  ' Kreis K behandeln.
                        P41_SignalUndKontaktAufbereiten(x)
                    Case "K"c, "U"c                                                           ' Kopfsignale gelbes Vorsignale.
                        P42_KopfSignalAufbereiten(x)
                End Select

            Case "X"c : P44_SchalterSignaleSteuerstrecken(x)                                  ' Schaltkreis G behandeln.
            Case "B"c : P45B_TELLAVEL_SymboleSchalten(x)                                           ' Symbol schalten.
            Case "G"c : P48_KontakteStreckenGeschwindigkeit(x)                                ' Geschwindigkeit einsetzen.
            Case "O"c : P49_KontakteSounds(x)                                                 ' Parameter 'Gleis' einsetzen.

        End Select
    End Sub

    ''' <summary>
    ''' Rewrites PlxTemp3.Xml as PlxTemp4.Xml, holding back tracks and connections of system "5" in
    ''' the form tables instead of writing them.
    ''' </summary>
    Private Sub P32_Layer5NachLayer6Verschieben()
        Dim TempReaderName As String
        Dim AttribInd As Long                 ' Zählt die Attribute.
        Dim Kz_Gleisname As Boolean           ' Kennzeichnung für die Behandlung von Gleisnamen.
        Dim Kz_Verbindung As Boolean           ' Kennzeichnung für die Behandlung einer Gleisverbindung.
        Dim Kz_Kontaktziel As Boolean           ' Kennzeichnung für die Behandlung einer Kontaktziel.
        Dim Kz_Kollektor As Boolean           ' Kennzeichnung für die Behandlung der Kollektorsammlung.
        Dim ReaderLeerKz As Boolean           ' Kennzeichnung, dass das bearbeitete Element leer war.
        Dim Kz_KollLeerUndWeitere As Boolean
        Dim XmlEncod As New System.Text.UTF8Encoding
        Kz_Gleisname = False
        Kz_Kollektor = False
        Kz_Verbindung = False
        Kz_Kontaktziel = False
        ' Stays Nothing until an element carrying a GleissystemID attribute has been copied.
        TempReaderName = Nothing
        ' True until the first track under system "5" is seen. It is never set back to True, so it
        ' spans the whole file.
        Kz_KollLeerUndWeitere = True

        ' Reader and writer are opened before the Try, and the Finally closes both. Exceptions
        ' still propagate to the caller.
        Dim PlxReader As New XmlTextReader(C1.Pfad_PlanEx & "TempFile\PlxTemp3.Xml")
        PlxReader.XmlResolver = Nothing
        Dim PlxWriter As New XmlTextWriter(C1.Pfad_PlanEx & "TempFile\PlxTemp4.Xml", XmlEncod)
        Try
        ReaderLeerKz = PlxReader.IsEmptyElement
        AnzReads = 0
        PlxWriter.WriteStartDocument()

        '----------------------------------------------------------------------------
        ' Die Kette der Bearbeitungen durchführen, so lange bis das Dokumentende erreicht ist.
        '----------------------------------------------------------------------------
        Do While PlxReader.Read
            AnzReads = AnzReads + 1
            Select Case PlxReader.NodeType
                Case XmlNodeType.EndElement
                    If PlxReader.Name = "Gleis" And Not Kz_Kollektor Then
                        Kz_Gleisname = False
                        P14_EEPStilNummerSeparieren()
                        If EEP_Stil = "36" Or EEP_Stil = "5323" Then
                            ' Tracks of style 36 or 5323 are never written to PlxTemp4.Xml. Under
                            ' system "5" their buffered nodes are appended to the XmlGleis tables;
                            ' under any other system they are simply left out.
                            If TempReaderName = "5" Then
                                For AttribInd = 0 To Xml_Index - 1
                                    XmlGleis_NodeType(XmlGleis_Index) = Xml_NodeType(AttribInd)
                                    XmlGleis_Name(XmlGleis_Index) = Xml_Name(AttribInd)
                                    XmlGleis_Value(XmlGleis_Index) = Xml_Value(AttribInd)
                                    XmlGleis_KzLeer(XmlGleis_Index) = Xml_KzLeer(AttribInd)
                                    P34_NaechsterTabellenPlatz(XmlGleis_Index, XmlGleis_Dim)
                                    If EEP_Stil = "5323" Then
                                        ' For style 5323 each GleisID value is also recorded
                                        ' separately, with P36 advancing that index.
                                        If Xml_Name(AttribInd) = "GleisID" Then
                                            XmlGl5323ID(XmlGl5323ID_Index) = Xml_Value(AttribInd)
                                            P36_NaechsterTabellenPlatzID5323(XmlGl5323ID_Index, XmlGl5323ID_Dim)
                                        End If
                                    End If
                                Next AttribInd
                            End If
                        Else
                            ' Tracks of other styles are replayed unchanged, in the same way as in
                            ' P30 but without generated contacts, and then closed.
                            For AttribInd = 0 To Xml_Index - 1
                                Select Case Xml_NodeType(AttribInd)
                                    Case XmlNodeType.Element : PlxWriter.WriteStartElement(Xml_Name(AttribInd))
                                    Case XmlNodeType.Attribute
                                        PlxWriter.WriteAttributeString(Xml_Name(AttribInd), Xml_Value(AttribInd))
                                        If Xml_NodeType(AttribInd + 1) <> XmlNodeType.Attribute And Xml_KzLeer(AttribInd) Then PlxWriter.WriteEndElement()
                                    Case XmlNodeType.Text
                                        If Kz_Kontaktziel And Xml_Name(AttribInd - 1) = "KontaktZiel" Then
                                            PlxWriter.WriteString(EEP_KontaktZiel)
                                        Else
                                            PlxWriter.WriteString(Xml_Value(AttribInd))                              ' Text.
                                        End If
                                    Case XmlNodeType.EndElement : PlxWriter.WriteEndElement()
                                End Select
                            Next AttribInd
                            PlxWriter.WriteEndElement()
                        End If
                    Else
                        If Kz_Gleisname Then
                            Xml_NodeType(Xml_Index) = PlxReader.NodeType
                            Xml_Name(Xml_Index) = PlxReader.Name
                            Xml_Value(Xml_Index) = PlxReader.Value
                            Xml_KzLeer(Xml_Index) = ReaderLeerKz
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        Else
                            PlxWriter.WriteFullEndElement()
                        End If
                    End If
                    If PlxReader.Name = "Kollektor" Then Kz_Kollektor = False

                Case XmlNodeType.Element
                    ReaderLeerKz = PlxReader.IsEmptyElement
                    ' Cleared for every element, so only a held-back Gleisverbindung start tag is
                    ' suppressed below.
                    Kz_Verbindung = False
                    Select Case PlxReader.Name
                        Case "Kollektor"
                            Kz_Kollektor = True
                        Case "Gleisverbindung"
                            ' Under system "5" a Gleisverbindung is stored into the XmlVerbi
                            ' tables together with its attributes, and its start tag is not
                            ' written.
                            If TempReaderName = "5" Then
                                XmlVerbi_NodeType(XmlVerbi_Index) = PlxReader.NodeType
                                XmlVerbi_Name(XmlVerbi_Index) = PlxReader.Name
                                XmlVerbi_Value(XmlVerbi_Index) = PlxReader.Value
                                XmlVerbi_KzLeer(XmlVerbi_Index) = ReaderLeerKz
                                P33_NaechsterTabellenPlatz(XmlVerbi_Index, XmlVerbi_Dim)
                                If PlxReader.MoveToFirstAttribute Then
                                    Do
                                        XmlVerbi_NodeType(XmlVerbi_Index) = PlxReader.NodeType
                                        XmlVerbi_Name(XmlVerbi_Index) = PlxReader.Name
                                        XmlVerbi_Value(XmlVerbi_Index) = PlxReader.Value
                                        XmlVerbi_KzLeer(XmlVerbi_Index) = ReaderLeerKz
                                        P33_NaechsterTabellenPlatz(XmlVerbi_Index, XmlVerbi_Dim)
                                    Loop While PlxReader.MoveToNextAttribute
                                End If
                                Kz_Verbindung = True
                            End If
                        Case "Gleis"
                            If Not Kz_Kollektor Then
                                Kz_Gleisname = True
                                ' Same reset as in P30, so the replay look-ahead finds None after
                                ' the last node of this track.
                                For Xml_Index = 0 To Xml_Dim
                                    Xml_NodeType(Xml_Index) = XmlNodeType.None
                                Next Xml_Index
                                Xml_Index = 0
                            End If
                            If TempReaderName = "5" Then
                                If Not Kz_KollLeerUndWeitere Then
                                    ' For every system-"5" track after the first, an EndElement
                                    ' entry is stored in slot 0 before the Gleis element. Because
                                    ' a buffered track has no end tag of its own, replaying the
                                    ' XmlGleis tables uses this entry to close the previous track.
                                    ' For example, two tracks are stored as Gleis..., EndElement,
                                    ' Gleis....
                                    Xml_NodeType(Xml_Index) = XmlNodeType.EndElement
                                    P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                                End If
                                Kz_KollLeerUndWeitere = False
                            End If
                    End Select

                    If Kz_Gleisname Then
                        Xml_NodeType(Xml_Index) = PlxReader.NodeType
                        Xml_Name(Xml_Index) = PlxReader.Name
                        Xml_Value(Xml_Index) = PlxReader.Value
                        Xml_KzLeer(Xml_Index) = ReaderLeerKz
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        If PlxReader.MoveToFirstAttribute Then
                            Do
                                Xml_NodeType(Xml_Index) = PlxReader.NodeType
                                Xml_Name(Xml_Index) = PlxReader.Name
                                Xml_Value(Xml_Index) = PlxReader.Value
                                Xml_KzLeer(Xml_Index) = ReaderLeerKz
                                P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                            Loop While PlxReader.MoveToNextAttribute
                        End If
                    Else
                        If Not Kz_Verbindung Then
                            PlxWriter.WriteStartElement(PlxReader.Name)
                            ' The collection's own attributes are not copied. It is written with
                            ' a first panel entry carrying NextKollId and the world bounds. An
                            ' empty collection is closed right away; a filled one stays open, so
                            ' its entries are copied into it and its own end tag closes it.
                            If PlxReader.Name = "Gleisbildstellpultsammlung" Then
                                PlxWriter.WriteStartElement("Gleisbildstellpult")
                                PlxWriter.WriteAttributeString("kollektorID", NextKollId.ToString)
                                PlxWriter.WriteAttributeString("left", WeltLeft)
                                PlxWriter.WriteAttributeString("top", WeltTop)
                                PlxWriter.WriteAttributeString("right", WeltRight)
                                PlxWriter.WriteAttributeString("bottom", WeltBottom)
                                PlxWriter.WriteEndElement()
                                If ReaderLeerKz Then PlxWriter.WriteEndElement()
                            Else
                                If PlxReader.MoveToFirstAttribute Then
                                    Do
                                        PlxWriter.WriteAttributeString(PlxReader.Name, PlxReader.Value)
                                        ' Remembers the GleissystemID of the most recently copied
                                        ' element that has one. That value decides how the tracks
                                        ' and connections that follow are handled.
                                        If PlxReader.Name = "GleissystemID" Then TempReaderName = PlxReader.Value
                                    Loop While PlxReader.MoveToNextAttribute
                                End If
                                If ReaderLeerKz Then PlxWriter.WriteEndElement()
                            End If
                        End If
                    End If

                Case XmlNodeType.Text
                    If Kz_Gleisname Then
                        Xml_NodeType(Xml_Index) = PlxReader.NodeType
                        Xml_Name(Xml_Index) = PlxReader.Name
                        Xml_Value(Xml_Index) = PlxReader.Value
                        Xml_KzLeer(Xml_Index) = ReaderLeerKz
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else
                        PlxWriter.WriteString(PlxReader.Value)                              ' Text.
                    End If
            End Select
        Loop
        Finally
        PlxReader.Close()
        PlxWriter.Close()
        End Try

    End Sub

    ''' <summary>
    ''' When x reaches d - 1, all four XmlVerbi arrays are enlarged by 10 with their contents kept,
    ''' and then x is advanced. For example, with d = 10 and x = 9 the arrays grow to indexes 0
    ''' through 20, d becomes 20 and x becomes 10. Only the XmlVerbi arrays are resized, so d must
    ''' be XmlVerbi_Dim.
    ''' </summary>
    Private Sub P33_NaechsterTabellenPlatz(ByRef x As Long, ByRef d As Long)
        If x = d - 1 Then
            d = d + 10
            ReDim Preserve XmlVerbi_NodeType(d)
            ReDim Preserve XmlVerbi_Name(d)
            ReDim Preserve XmlVerbi_Value(d)
            ReDim Preserve XmlVerbi_KzLeer(d)
        End If
        x = x + 1
    End Sub


    ''' <summary>
    ''' Same scheme for the four XmlGleis arrays, in steps of 100. For example, with x = 99 and d =
    ''' 100 the arrays grow to 0 through 200, d becomes 200 and x becomes 100. The slot after x
    ''' therefore always exists for the replay look-ahead.
    ''' </summary>
    Private Sub P34_NaechsterTabellenPlatz(ByRef x As Long, ByRef d As Long)
        If x = d - 1 Then
            d = d + 100
            ReDim Preserve XmlGleis_NodeType(d)
            ReDim Preserve XmlGleis_Name(d)
            ReDim Preserve XmlGleis_Value(d)
            ReDim Preserve XmlGleis_KzLeer(d)
        End If
        x = x + 1
    End Sub


End Class
