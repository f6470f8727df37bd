' Copies a track-plan XML file to a temporary file, renumbering contact targets on the way, and
' then cross-checks contact-target references in a layout file. P12 streams the input through an
' XmlTextReader. Every Gleis element outside a Kollektor is held node by node in the parallel
' Xml_* tables. On its end tag, P14, P15/P21, P16 and P22 work out the track style, the Plx track
' number and whether the Tak table wants a number for it, and the held nodes are then written
' back. Numbers come from the running counters EEP_KoZiel_High and EEP_KeyId_High, with
' switch/signal links recorded through P24. P19 counts each number's uses in a layout file and
' reports the first mismatch through P19A.
Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives, in P22, the EEP_GleisId of the track whose Plx number equals AdrSchaltAuto.
    ''' </summary>
    Dim EEP_AdrSchAuto As String

    ''' <summary>
    ''' Plx track number, track system and switching circuit of the current track, set by P21 or,
    ''' for styles other than 36 and 5323, directly in P12.
    ''' </summary>
    Dim Plx_GleisNr As Short
    Dim Plx_GleisSystem As Char
    Dim Plx_SchaltKreis As Char
    ''' <summary>
    ''' Offsets between the new and the old Plx position, written only by P20.
    ''' </summary>
    Dim Plx_Diff_X As Single
    Dim Plx_Diff_Y As Single

    ''' <summary>
    ''' Encoding handed to the XmlTextWriter that writes the temporary file in P12.
    ''' </summary>
    Dim XMLCodeAuswahl As System.Text.UTF8Encoding

    ''' <summary>
    ''' Shared by all instances of the form; P20 reads them to pick the end track and to decide
    ''' whether a position offset is taken.
    ''' </summary>
    Public Shared Plx_Endgleis As Byte
    Public Shared Plx_NeuePos_X As Single
    Public Shared Plx_NeuePos_Y As Single
    Public Shared KzAusrichtErfolgt As Boolean

    ''' <summary>
    ''' Buffer of one Gleis element: entry k holds a node's type (1 start, 2 attribute, 3 text, 15
    ''' end), name, value and the empty-element flag of the element it belongs to. Xml_Index is the
    ''' next free entry and Xml_Dim the highest index; P13 grows all four arrays together.
    ''' </summary>
    Dim Xml_NodeType(10) As Byte
    Dim Xml_Name(10) As String
    Dim Xml_Value(10) As String
    Dim Xml_KzLeer(10) As Boolean
    Dim Xml_Index As Long
    Dim Xml_Dim As Long = 10

    ''' <summary>
    ''' Switch/signal reference table filled by P24: formatted target number, key id, Plx track
    ''' number and contact target per row, with SchaSig_Index as the next free row and SchaSig_Dim
    ''' as the highest valid index.
    ''' </summary>
    Dim SchaSigNr(10) As String
    Dim SchaSigId(10) As Short
    Dim SchaSigGlNr(10) As Short
    Dim SchaSigKonZi(10) As Short
    Dim SchaSig_Index As Short
    Dim SchaSig_Dim As Short = 10

    ''' <summary>
    ''' Line-signal reference table filled by P26, indexed and grown the same way by P27.
    ''' </summary>
    Dim StreSigNr(10) As String
    Dim StreSigId(10) As Short
    Dim StreSig_Index As Short
    Dim StreSig_Dim As Short = 10

    ''' <summary>
    ''' Writes DSN to PlxTemp1.Xml under Pfad_PlanEx. Nodes outside a Gleis are copied at once, but
    ''' a Gleis is held until its end tag, because its KontaktZiel text can only be chosen once
    ''' stil, GleisID, Key_Id and the Pos entry are known. Node types other than element, end
    ''' element and text, such as whitespace or comments, are not copied.
    ''' </summary>
    Private Sub P12_KontaktZieleVergeben(ByRef DSN As String, ByRef KzFehler As Boolean)   ' Neue Kontaktziele vergeben
        Dim KzGleisEr As Boolean = False
        Dim KzKontZiel As Boolean = False
        Dim KzKollektor As Boolean = False      ' Lese-Filter für Kollektor
        Dim KzTeil_W As Boolean = False      ' Lese-Filter für KzSchaltauto (Gleis-Id-Anpassung)
        Dim KzLeer As Boolean                ' Kennzeichen "leerer Eintrag NodeTypen mit Schließung"
        Dim KontEingefPlx As String = Nothing
        Dim k As Short
        Dim j As Byte
        Dim reader As New System.Xml.XmlTextReader(DSN)
        Dim writer As New System.Xml.XmlTextWriter((Pfad_PlanEx & "TempFile\PlxTemp1.Xml"), XMLCodeAuswahl)

        Try
        ' With XmlResolver set to Nothing, the reader resolves no external DTDs or entities.
        reader.XmlResolver = Nothing
        KzLeer = reader.IsEmptyElement
        ' AnzReads counts every node read, including those held for a Gleis.
        AnzReads = 0
        ' The writer emits its own XML declaration here; the declaration node of the input falls
        ' outside the handled node types and is not copied.
        writer.WriteStartDocument()
        Do While reader.Read  ' Lies Elemente des Schienenplans
            AnzReads = AnzReads + 1
            Select Case reader.NodeType
                Case Xml.XmlNodeType.EndElement
                    ' Only the end tag of a held Gleis triggers the rewrite; a Gleis inside a
                    ' Kollektor was copied straight through and closes in the final Else branch.
                    If reader.Name = "Gleis" And Not KzKollektor Then
                        KzGleisEr = False       ' Berücksichtigung der Attribute bis Gleis-Element er- reicht
                        KzKontZiel = False
                        ' P14 must run first: it sets EEP_Stil, EEP_GleisId and EEP_KeyId from the
                        ' held attributes, which all following steps read.
                        Call P14_EEPStilNummerSeparieren()     ' -> in Variable "EEP_Stil" steht der Gleisstil der EEP-Anlage
                        If EEP_Stil = "36" Or EEP_Stil = "5323" Then
                            ' For styles 36 and 5323 the number comes from the Plx id held next to
                            ' the Pos value: P15 picks the id, and P21 turns it into number,
                            ' system and circuit.
                            Call P15_PlxGleisNummerSeparieren()     '-> in Variable Plx_GleisNR steht die Gleisnummer des Schienenplans
                            Call P21_PlxGLeisNrErmitteln()         ' Ausrechnen der PlxGleisNummer (letzte Stelle)
                            Call P16_KontaktZielErfordernisPruefen(KzKontZiel, KzTeil_W)       ' Prüft, ob für das aktuelle Gleis ein Kontaktziel zu vergeben ist
                            If EEP_Stil = "36" Then
                                Call P22_GleisIdFuerSchaltAutos()   ' Anpassung der GleisID für Schaltauto-Infos
                            End If
                        Else
                            ' Other styles use EEP_GleisId directly as the Plx number with circuit
                            ' G, so P16 matches them only against Tak rows of type G.
                            Plx_GleisSystem = "G"c
                            Plx_SchaltKreis = "G"c
                            Plx_GleisNr = CType(EEP_GleisId, Short)
                            Call P16_KontaktZielErfordernisPruefen(KzKontZiel, KzTeil_W)
                        End If   ' Anpassung der $07-Infos

                        ' Because And binds tighter than Or, the held element is replayed when the
                        ' style is neither 36 nor 5323, or when KontEingefPlx is empty.
                        If EEP_Stil <> "36" And EEP_Stil <> "5323" Or KontEingefPlx = Nothing Then
                            ' Replays the buffer in order; the end tag of the Gleis itself was
                            ' never held and is written after the loop.
                            For k = 0 To (Xml_Index - 1) : Select Case Xml_NodeType(k)
                                    Case 1      ' StartElement
                                        writer.WriteStartElement(Xml_Name(k))
                                        ' An empty element gets no end-tag entry, so it is closed
                                        ' right away when no attribute follows. The look-ahead at
                                        ' k + 1 reads 0 past the last entry because the table was
                                        ' cleared when the Gleis started.
                                        If Xml_NodeType(k + 1) <> 2 And Xml_KzLeer(k) Then
                                            writer.WriteEndElement()     ' leeres Element ohne Attribute sofort schließen
                                        End If
                                    Case 2      ' Aattribute
                                        writer.WriteAttributeString(Xml_Name(k), Xml_Value(k))
                                        ' Same rule for attributes of an empty element: types 1,
                                        ' 2, 2 with the flag set close the element after the
                                        ' second attribute, where the next type is no longer 2.
                                        If Xml_NodeType(k + 1) <> 2 And Xml_KzLeer(k) Then
                                            writer.WriteEndElement()     ' EndeElement bei nodeType=1, kein Nest-Schalter, Attribut, dann EndElement
                                        End If
                                    Case 3      ' Text
                                        ' Text entries carry an empty name, so Xml_Name(k - 1) is
                                        ' the node just before the text. The new number replaces
                                        ' the text when that node is named KontaktZiel, as the
                                        ' start tag of an attribute-less KontaktZiel element is.
                                        If KzKontZiel And Xml_Name(k - 1) = "KontaktZiel" Then   ' Kennzeichen stammt aus Plx-Gleis
                                            writer.WriteString(EEP_KontaktZiel)
                                        Else
                                            writer.WriteString(Xml_Value(k))
                                        End If
                                    Case 15     ' EndElement
                                        writer.WriteEndElement()
                                End Select
                            Next k
                            writer.WriteEndElement()
                        Else
                            KontEingefPlx = Nothing     ' Ende löschen, weil Plx-EndElement gefunden
                        End If

                    ElseIf KzGleisEr Then  ' Gleis-Element haben alle EEP-Attribute ersetzt
                        ' Inside a held Gleis the end tags of its children are held too, as type
                        ' 15 entries.
                        Xml_NodeType(Xml_Index) = reader.NodeType
                        Xml_Name(Xml_Index) = reader.Name
                        Xml_Value(Xml_Index) = reader.Value
                        Xml_KzLeer(Xml_Index) = KzLeer
                        Call P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                    Else
                        ' An element the layout closes with an end tag keeps it in every copy, so that
                        ' P35 and P60 also meet the end of an empty Gleissystem or Fuhrpark.
                        writer.WriteFullEndElement()
                    End If
                    ' Leaving a Kollektor lets the next Gleis be held again.
                    If reader.Name = "Kollektor" Then
                        KzKollektor = False
                    End If

                Case Xml.XmlNodeType.Element
                    ' KzLeer is taken per element and stored with each of its attributes, because
                    ' the attribute loop moves the reader off the element.
                    KzLeer = reader.IsEmptyElement
                    If reader.Name = "Kollektor" Then
                        KzKollektor = True
                    End If
                    ' The clearing below leaves 0 in every type entry, so the replay's look-ahead
                    ' never sees a type left from an earlier Gleis.
                    If reader.Name = "Gleis" And Not KzKollektor Then
                        KzGleisEr = True
                        For Xml_Index = 0 To Xml_Dim     ' Tabellenfelder "Nesttype" löschen
                            Xml_NodeType(Xml_Index) = 0
                        Next Xml_Index
                        Xml_Index = 0     ' Tabellenindex auf "0" setzen zum Einlesen der EEP-Attribute
                    End If
                    ' While holding, the element and then each attribute take one entry each in
                    ' document order: a start tag with two attributes fills entries 0, 1 and 2
                    ' with types 1, 2 and 2.
                    If KzGleisEr Then
                        Xml_NodeType(Xml_Index) = reader.NodeType
                        Xml_Name(Xml_Index) = reader.Name
                        Xml_Value(Xml_Index) = reader.Value
                        Xml_KzLeer(Xml_Index) = KzLeer
                        Call P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        While reader.MoveToNextAttribute
                            Xml_NodeType(Xml_Index) = reader.NodeType
                            Xml_Name(Xml_Index) = reader.Name
                            Xml_Value(Xml_Index) = reader.Value
                            Xml_KzLeer(Xml_Index) = KzLeer
                            Call P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                        End While
                    Else
                        ' Outside a Gleis the element is copied at once; an empty one is closed
                        ' immediately, since the reader reports no end tag for it.
                        writer.WriteStartElement(reader.Name)
                        While reader.MoveToNextAttribute
                            writer.WriteAttributeString(reader.Name, reader.Value)  ' writer writes the attribute
                        End While
                        If KzLeer Then
                            writer.WriteEndElement()
                        End If
                    End If

                Case Xml.XmlNodeType.Text   '3
                    If KzGleisEr Then
                        Xml_NodeType(Xml_Index) = reader.NodeType
                        Xml_Name(Xml_Index) = reader.Name
                        Xml_Value(Xml_Index) = reader.Value
                        Xml_KzLeer(Xml_Index) = KzLeer
                        Call P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else
                        writer.WriteString(reader.Value)
                    End If
            End Select
        Loop

        Finally
            ' Both files are closed even when reading throws.
            reader.Close()
            writer.Close()
        End Try
    End Sub


    '***   Tabellenplatz für Elemente , Attribute und Werte einrichten                   ***

    Private Sub P13_NaechsterTabellenPlatz(ByRef x As Long, ByRef d As Long)  ' d= Dimension, x= Tabellenplatz
        ' Grows all four arrays by ten when x reaches d - 1, before x advances, so x stays at most
        ' d - 1 and the entry at x read by the replay's look-ahead exists. Example: x = 9, d = 10
        ' gives d = 20, arrays 0..20, x = 10.
        If x = d - 1 Then
            d = d + 10
            ReDim Preserve Xml_NodeType(d), Xml_Name(d), Xml_Value(d), Xml_KzLeer(d)
        End If
        x = x + 1
    End Sub


    '***   Stil-Nummer des aktuellen EEPGleises ermitteln und nummerisch separieren      ***

    Private Sub P14_EEPStilNummerSeparieren()
        Dim i As Short
        ' Scans the held entries of the current Gleis; a name that occurs twice keeps its last
        ' value. Only EEP_Stil is cleared first, so a Gleis without GleisID or Key_Id keeps the
        ' previous track's values, and one without stil has Nothing, which P12 treats as neither
        ' 36 nor 5323.
        EEP_Stil = Nothing
        For i = 0 To Xml_Index - 1
            Select Case Xml_Name(i)
                Case "stil" : EEP_Stil = Xml_Value(i)
                Case "GleisID" : EEP_GleisId = Xml_Value(i)
                Case "Key_Id" : EEP_KeyId = Xml_Value(i)
            End Select
        Next i
    End Sub

    '***   aktuelle Plx-Gleisnummer separieren      ***

    Private Sub P15_PlxGleisNummerSeparieren()
        Dim i As Short
        ' Takes the value of the entry just before a "Pos" value as Plx_GleisId; with several
        ' matches the last wins, and with none Plx_GleisId keeps its earlier value.
        For i = 0 To Xml_Index - 1
            If Xml_Value(i) = "Pos" Then
                Plx_GleisId = Xml_Value(i - 1)
            End If
        Next i
    End Sub

    '***   Kontaktziel-Erfordernis prüfen                                                ***
    '***   Ermittlung der Kontaktziele vom aktuellen Gleis und Rückmeldern (Weichen...)  ***
    '***   -> Es gibt Weichen, die eine andere Kontaktzielnummer haben als ihr Gleis    ***

    Private Sub P16_KontaktZielErfordernisPruefen(ByRef KzKontZiel As Boolean, ByRef KzKeyId As Boolean)
        Dim k, j As Short
        Dim KontaktZielNr As Short
        Dim Haltepunkt As Byte
        Dim SchaltZiel As Short
        Dim SchaltTyp As Char
        Dim SchaltAdresse As Short
        Dim zV As Char
        Dim StilTemp As String
        Dim j2 As String
        Dim SchaltManZiel As Short
        Dim SchaltZielA As Short
        Dim EEP_GleisId_Temp As String

        ' Both flags start cleared and are set only by a matching Tak row; every row matched for
        ' this track gets the same EEP_KoZiel_High, which is raised once after the loop.
        KzKontZiel = False
        KzKeyId = False
        If Plx_GleisNr = 95 Then Haltepunkt = 0

        For k = 0 To Tak_Index - 1
            If k = 188 Then Haltepunkt = 0        ' Lichtsignal 5-171-3 gestört ???

            If EEP_KoZiel_High = 8 Then Haltepunkt = 0

            SchaltZiel = Tak_ZielNr(k)       ' Schaltobjekte aus TAK-Tabelle
            SchaltTyp = Tak_ZielTyp(k)
            SchaltAdresse = Tak_ZielAdresse(k)
            zV = Tak_Typ(k)
            StilTemp = EEP_Stil
            EEP_GleisId_Temp = EEP_GleisId
            j2 = CStr(Tak_BedSchaltNr(k))

            ' G tracks match only G rows by address. A row gets a contact target once; meeting a
            ' row that already has one clears both flags, so no new number is used, and a later
            ' match can set them again.
            If Plx_SchaltKreis = "G" And Tak_ZielTyp(k) = "G" Then  ' Plx- und EEP-Gleisnr. feststellen
                If Tak_ZielAdresse(k) = Plx_GleisNr Then       ' aktuelles EEP-Gleis in TAK-Tabelle gefunden ?
                    If Tak_EEPKontaktZiel(k) = 0 Then    ' noch kein Kontaktziel ?
                        Tak_EEPKontaktZiel(k) = EEP_KoZiel_High    ' Kontaktziel vergeben
                        KzKontZiel = True
                        KzKeyId = True

                    Else
                        KzKontZiel = False    ' Zieldisplay bereits durchgeführt
                        KzKeyId = False
                    End If
                    j = k
                Else

                End If
            Else
                ' Other circuits need a used row (ZielNr not 0) with the same circuit letter and
                ' address; here an existing contact target is overwritten.
                If Tak_ZielNr(k) <> 0 Then       ' TAK-Eingang verwendet ?
                    If Tak_ZielTyp(k) = Plx_SchaltKreis And Tak_ZielAdresse(k) = Plx_GleisNr Then  ' EEP- und Plx-Adresse gleich ?
                        Select Case Tak_Typ(k)
                            ' A W row also stores the track's own Key_Id, while an X row takes the
                            ' running key id and passes the new contact target to P24 through
                            ' KontaktZielNr.
                            Case "W"c ' Weiche gefunden
                                j = k
                                KzKontZiel = True
                                Tak_EEPKontaktZiel(k) = EEP_KoZiel_High
                                Tak_EEPKeyId(k) = EEP_KeyId
                            Case "X"c
                                j = k
                                KzKeyId = True
                                Tak_EEPKeyId(k) = EEP_KeyId_High
                                KzKontZiel = True

                                Tak_EEPKontaktZiel(k) = EEP_KoZiel_High
                                KontaktZielNr = EEP_KoZiel_High
                            Case Else
                                j = k
                                ' Other types take a contact target unless their Funktion is K.
                                If Tak_Funktion(k) <> "K" Then
                                    KzKontZiel = True
                                    Tak_EEPKontaktZiel(k) = EEP_KoZiel_High
                                End If
                        End Select
                    End If
                End If
            End If           ' EEP- und Plx-Gleisnr. abgeglichen
        Next k

        ' j is the last matching row, or 0 when nothing matched; its target number and address go
        ' to P24.
        SchaltManZiel = Tak_ZielNr(j)     ' Schaltobjekte des letzten Ziel-Treffers beim Abgleich EEP-Gleis zuweisen
        SchaltZielA = Tak_ZielAdresse(j)  ' (Plx-Gleisnr.) für Schaltauto-Weichen

        ' Counters rise only after use, so P17 and P24 format the value just handed out: with
        ' EEP_KoZiel_High = 12 each match of this track gets 12 and the next track starts at 13.
        If KzKontZiel Then
            Call P17_KontaktZielAufbereiten()
            EEP_KoZiel_High = EEP_KoZiel_High + 1
        End If
        If KzKeyId Then
            Call P24_TabelleSchalterSignale(SchaltManZiel, SchaltZielA, KontaktZielNr)
            EEP_KeyId_High = EEP_KeyId_High + 1
        End If
    End Sub

    '***   Kontaktziel aufbereiten                                                       ***
    Private Sub P17_KontaktZielAufbereiten()
        Dim i As Byte
        Dim Y1 As String

        ' Turns EEP_KoZiel_High into its decimal digits in EEP_KontaktZiel, 42 giving "42"; the
        ' custom format "####0" adds no padding, so the loop copies each character.
        EEP_KontaktZiel = ""
        Y1 = EEP_KoZiel_High.ToString("####0")

        For i = 1 To Len(Y1)
            If Mid(Y1, i, 1) = " " Then Exit Sub

            EEP_KontaktZiel = EEP_KontaktZiel.ToString & Mid(Y1, i, 1)
        Next i

    End Sub

    '***   Vollständigkeit der Kontaktziel-Nummern Prüfen                                ***
    '***   Gibt es nicht vergebene Kontaktziel-Nummern ?
    '***   Lösch-Info: weil Gleise im EEP-Anlagenplan fehlen oder soviel gelöscht sind   ***
    '***                                                     das dessen Kontakte gelöscht *
    '***                                                     werden können                *
    Private Sub P18_KontaktZielVollstaendigkeitPruefen(ByRef KzFehler As Boolean, ByRef FehlZielAdr As Short, ByRef KontZeile As Short)
        Dim j As Short

        ' Reports the first Tak row from index 1 whose Funktion is not K, U or X and that still
        ' has contact target 0, then stops; row 0 is not checked, and the out values stay
        ' untouched when every row is covered.
        KzFehler = False
        For j = 1 To Tak_Index - 1
            If Tak_Funktion(j) <> "K" And Tak_Funktion(j) <> "U" And Tak_Funktion(j) <> "X" _
                And Tak_EEPKontaktZiel(j) = 0 Then
                FehlZielAdr = Tak_ZielAdresse(j)
                KontZeile = j
                KzFehler = True
                Exit Sub
            Else

            End If
        Next j
    End Sub

    ' ****************************************************************************************
    '   Abgleich der  Referenzen "KoZiel/KeyId" zwischen III-Km und EEP-Anlagendatei  05.03.2013
    '   Abstimmungsart:          EEP                           III-Km                  Reaktion
    '                     1.    nicht vorhanden                 vorhanden          Fehleranzeige oder Löschung
    '                     2.    mehrfach -> Rechnerisch        einfach            keine
    '                     3.    mehrfach -> TELLAVEL gebunden       mehrfach           Fehleranzeige
    ' ****************************************************************************************

    Private Sub P19_ReferenzenAbgleich(ByRef DSN As String, ByRef KzFehler As Boolean)
        Dim Zaehler7() As Short                ' Vergleichsfeld Stil=5323 / TELLAVEL-Gleis
        Dim Zaehler8() As Short                ' Feld TELLAVEL-SchaltsignalAuto, das für EEP-SchalterSignale keine Signalanzeige benötigt
        Dim Zaehler9() As Short
        Dim KzSchaltautoSignale As Short = 0     ' Vergleichsfeld III-Km / schaltauto-Signal -> Bedeutung: keine Anzeige von EEP
        Dim FNR As Byte
        Dim Haltepunkt As Byte
        Dim GleisId_7() As String        ' Feld SchaltAuto-Signal, das für EEP-SchalterSignale keine Signalanzeige benötigt
        Dim GleisId_8() As String
        Dim IstKeyId, KeyId As Long
        Dim reader As System.Xml.XmlTextReader
        Dim z As System.Xml.XmlNodeType
        Dim File As String
        Dim i As Long
        Dim Gleis30Id As String = Nothing

        ' One slot per number 0 to EEP_KoZiel_High: Zaehler7 counts KontaktZiel elements, Zaehler8
        ' KontaktZiel attributes and SignalData references, and GleisId_7/8 keep the GleisID of
        ' the last Gleis seen for each.
        ReDim Zaehler7(EEP_KoZiel_High)  ' Vergleichsfelder definieren
        ReDim Zaehler8(EEP_KoZiel_High)  ' Vergleichsfelder definieren
        ReDim GleisId_8(EEP_KoZiel_High)
        ReDim GleisId_7(EEP_KoZiel_High)
        ReDim Zaehler9(EEP_KoZiel_High)

        For i = 0 To EEP_KoZiel_High
            Zaehler7(i) = 0
            Zaehler8(i) = 0
        Next i

        ' The file checked is the one named by C1.P96_TELLAVELAnlagenName, not DSN.
        File = C1.P96_TELLAVELAnlagenName()          ' EEP-Dateiname ermitteln

        reader = New System.Xml.XmlTextReader(File)   ' EEP-Anlagendatei einlesen
        Try
        reader.XmlResolver = Nothing
        Do While reader.Read  ' Lies Elemente des Schienenplans
            z = reader.NodeType
            If z = 1 Then
                ' Keeps the GleisID of the latest Gleis, so each reference found before the next
                ' Gleis is linked to it in an error message.
                If reader.Name = "Gleis" Then
                    While reader.MoveToNextAttribute
                        If reader.Name = "GleisID" Then
                            Gleis30Id = reader.Value
                        End If
                    End While
                End If
                If reader.Name = "KontaktZiel" Then
                    ' ReadElementString takes the number from the element's text and leaves the
                    ' reader on the node after its end tag.
                    i = CShort(reader.ReadElementString)
                    Zaehler7(i) = Zaehler7(i) + 1
                    GleisId_7(i) = Gleis30Id
                End If

                ' On a Gleis element the loop above has already passed every attribute, so this
                ' loop reads attributes of other elements only.
                While reader.MoveToNextAttribute
                    If reader.Name = "KontaktZiel" Then
                        i = CShort(reader.Value)
                        Zaehler8(i) = Zaehler8(i) + 1
                        GleisId_8(i) = Gleis30Id
                        If i = 8 Then Haltepunkt = 0
                    End If

                    '***   Schalt/Signal-Referenzen abgleichen   ***
                    If reader.Name = "SignalData" Then
                        KeyId = Convert.ToInt32(reader.Value)              ' (Format: 10.Ziffer abgeschnitten)
                        ' Values up to 65535 are ignored. Examples: 65540 -> 4, 131080 -> 8.
                        If KeyId > 65535 Then
                            If KeyId > 131071 Then
                                IstKeyId = KeyId - 131072
                            Else
                                IstKeyId = KeyId - 65536
                            End If
                            ' The reduced id goes to P47_KontaktAdresseAusKeyId together with i;
                            ' only i values up to EEP_KoZiel_High are counted.
                            Call P47_KontaktAdresseAusKeyId(IstKeyId, i)
                            If i <= EEP_KoZiel_High Then
                                Zaehler8(i) = Zaehler8(i) + 1
                            End If
                        End If
                    End If
                End While
            End If
        Loop
        Finally
            reader.Close()    ' Datei schließen
        End Try

        KzFehler = False
        ' Judges each number from 1 upward and stops at the first error: references without a
        ' KontaktZiel element give code 1 with the reference count, and a number on more than one
        ' element gives code 3. A number with neither element nor reference passes.
        For i = 1 To EEP_KoZiel_High
            FNR = 0
            Select Case Zaehler7(i)
                Case 0      ' kein Gleis mit Kontaktziel gefunden
                    If Zaehler8(i) <> 0 Then ' Referenz bei SIGNAL/SCHALTER gefunden
                        FNR = 1              ' Info 3 = KontaktZiel fehlt im Schienenplan
                        Call P19A_FehlerAnzeige(FNR, i, Zaehler8(i), GleisId_8(i))
                        KzFehler = True
                        Exit For
                    End If
                Case 1      ' genau ein Gleis mit Kontaktziel gefunden
                    If Zaehler8(i) = 0 Then FNR = 2
                Case Else       ' mehr als ein Gleis mit Kontaktziel gefunden
                    FNR = 3
                    Call P19A_FehlerAnzeige(FNR, i, 0, GleisId_7(i))
                    KzFehler = True
                    Exit For
            End Select
        Next i
        If FNR = 0 Then
        Else

        End If
    End Sub

    ' **********************************************
    '  Informationstexte ausgeben // 04.03.2013 ###
    ' **********************************************

    Private Sub P19A_FehlerAnzeige(ByVal FNr As Byte, ByVal x As Short, ByVal zV As Short, ByVal GleisID As String)
        ' Each case resets the error fields through P98, sets kind (A or W), code and inserts,
        ' then hands over to P99: code 1 gets number, reference count and GleisID, code 2 the
        ' number only, code 3 number and GleisID. Other values do nothing.
        Select Case FNr
            Case 1
                Call P98_FehlerBehandlungGrundstellen()

                Fehl_Art = "A"c
                Fehl_Code = "A-G08-P1901"
                Fehl_Inserts(0) = x.ToString
                Fehl_Inserts(1) = zV.ToString
                Fehl_Inserts(2) = GleisID
                Call P99_FehlerBehandlung()

            Case 2
                Call P98_FehlerBehandlungGrundstellen()

                Fehl_Art = "W"c
                Fehl_Code = "W-G08-P1902"
                Fehl_Inserts(0) = x.ToString
                Call P99_FehlerBehandlung()

            Case 3
                Call P98_FehlerBehandlungGrundstellen()

                Fehl_Art = "A"c
                Fehl_Code = "A-G08-P1903"
                Fehl_Inserts(0) = x.ToString
                Fehl_Inserts(1) = GleisID
                Call P99_FehlerBehandlung()
        End Select
    End Sub

    '***   PlxGleis- und EEPGleisbezug feststellen und Referenz-Tabellen füllen      ***

    Private Sub P20_ReferenzTabellenFuellen()
        ' Computes the Plx number first so it can be compared with the track at the end-track
        ' position from StaZi_Gleis_X/Y(Plx_Endgleis). Offsets are taken only for a G track there,
        ' and only when a new position is non-zero or alignment is done; otherwise Plx_Diff_X/Y
        ' keep their values.
        Call P21_PlxGLeisNrErmitteln()
        If Plx_SchaltKreis = "G" Then
            If Plx_GleisNr = GlAnl_GleisNummerInd(StaZi_Gleis_X(Plx_Endgleis), StaZi_Gleis_Y(Plx_Endgleis)) Then
                If Plx_NeuePos_X <> 0 Or KzAusrichtErfolgt Then Plx_Diff_X = Plx_NeuePos_X - Plx_Pos_X
                If Plx_NeuePos_Y <> 0 Or KzAusrichtErfolgt Then Plx_Diff_Y = Plx_NeuePos_Y - Plx_Pos_Y
            End If

        End If
    End Sub


    ''' <summary>
    ''' Needs Plx_GleisId from P15. Bands: below 20001 gives G/G minus 1000, below 50001 S/M minus
    ''' 20000, below 60001 B/A minus 50000, higher B/B minus 60000. With the example below, 25053
    ''' falls in the second band: Plx_GleisNr 5053, system S, circuit M. Assigning the Single to the
    ''' Short rounds to the nearest whole number.
    ''' </summary>
    Private Sub P21_PlxGLeisNrErmitteln()

        Dim U As Boolean
        Dim GleisId As Single

        ' The id comes with a decimal dot or, written with the PC's setting, with a comma. The comma
        ' is made a dot and the id read with the invariant culture, whatever the PC's setting.
        ' Example: "-2505,3" -> "-2505.3" -> 2505.3 * 10 = 25053.
        GleisId = Convert.ToSingle(Double.Parse(Plx_GleisId.Replace(",", "."), Globalization.CultureInfo.InvariantCulture) * -1) * 10

        U = GleisId < 20001
        If U = True Then
            Plx_GleisNr = GleisId - 1000
            Plx_GleisSystem = "G"
            Plx_SchaltKreis = "G"
        Else
            U = GleisId < 50001
            If U = True Then
                Plx_GleisNr = GleisId - 20000
                Plx_GleisSystem = "S"
                Plx_SchaltKreis = "M"
            Else
                U = GleisId < 60001
                If U = True Then
                    Plx_GleisNr = GleisId - 50000
                    Plx_GleisSystem = "B"
                    Plx_SchaltKreis = "A"
                Else
                    Plx_GleisNr = GleisId - 60000
                    Plx_GleisSystem = "B"
                    Plx_SchaltKreis = "B"
                End If
            End If
        End If
    End Sub

    ' GleisIDs bei Schaltautos anpassen  15.06.2013
    Private Sub P22_GleisIdFuerSchaltAutos()
        ' Applies only to circuit M as set by P21, and P12 calls it only for style 36.
        If Plx_SchaltKreis = "M" Then  ' Schalt-Auto-Erkennung
            If AdrSchaltAuto = Plx_GleisNr Then   ' Schaltautogleis erkannt
                EEP_AdrSchAuto = EEP_GleisId   ' Gleisnr. des Schaltgleises in EEP-Id-Form speichern
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tracks the corner values TELLAVEL_Lox, Rux, Loy and Ruy over the points given; 9999999 marks
    ''' a value not yet set and is filled from the point, and updates run only once Ruy is set. For
    ''' negative x, Lox keeps the larger and Rux the smaller value; from 0 up it is the reverse, and
    ''' y works alike. Example: Lox = Rux = -10 and x = -4 give Lox = -4, Rux = -10.
    ''' </summary>
    Private Sub P23_EckpunkteTELLAVELErmitteln(ByVal strX As String, ByVal strY As String)

        Dim TELLAVEL_X As Single = CSng(strX)
        Dim TELLAVEL_Y As Single = CSng(strY)

        If TELLAVEL_Lox = 9999999 Then TELLAVEL_Lox = CInt(strX)
        If TELLAVEL_Rux = 9999999 Then TELLAVEL_Rux = CInt(strX)
        If TELLAVEL_Loy = 9999999 Then TELLAVEL_Loy = CInt(strY)
        If TELLAVEL_Ruy = 9999999 Then
            TELLAVEL_Ruy = CInt(strY)
        Else
            ' nur TELLAVEL-Gleise abwählen
            If CDbl(strX) < 0 Then      ' x negativ ?
                If TELLAVEL_X > TELLAVEL_Lox Then TELLAVEL_Lox = TELLAVEL_X
                If TELLAVEL_X < TELLAVEL_Rux Then TELLAVEL_Rux = TELLAVEL_X
            Else
                If TELLAVEL_X < TELLAVEL_Lox Then TELLAVEL_Lox = TELLAVEL_X
                If TELLAVEL_X > TELLAVEL_Rux Then TELLAVEL_Rux = TELLAVEL_X
            End If

            If CDbl(strY) < 0 Then   ' y negativ ?
                If TELLAVEL_Y > TELLAVEL_Loy Then TELLAVEL_Loy = TELLAVEL_Y
                If TELLAVEL_Y < TELLAVEL_Ruy Then TELLAVEL_Ruy = TELLAVEL_Y
            Else
                If TELLAVEL_Y < TELLAVEL_Loy Then TELLAVEL_Loy = TELLAVEL_Y
                If TELLAVEL_Y > TELLAVEL_Ruy Then TELLAVEL_Ruy = TELLAVEL_Y
            End If
        End If
    End Sub
    '***   Straßenbahn-Schalter/Signal-Referenz-Tabelle füllen                               ***

    Private Sub P24_TabelleSchalterSignale(ByVal ZielNr As Short, ByVal ZielGleisNr As Short, ByVal KontaktZiel As Short)
        Dim j As Byte
        Dim Y2 As String

        ' Turns EEP_KeyId_High into digits, overwriting the Key_Id that P14 put in EEP_KeyId.
        ' Stores a row: the target number padded to four digits (7 gives "0007"), that key id
        ' converted to Short, the Plx track number and the contact target. P16 raises
        ' EEP_KeyId_High after this call, so the row holds the id just handed out.
        EEP_KeyId = ""
        Y2 = EEP_KeyId_High.ToString("###0")

        For j = 1 To Len(Y2)
            If Mid(Y2, j, 1) = " " Then Exit For

            EEP_KeyId = EEP_KeyId.ToString & Mid(Y2, j, 1)
        Next j

        SchaSigNr(SchaSig_Index) = ZielNr.ToString("0000")
        SchaSigId(SchaSig_Index) = EEP_KeyId
        SchaSigGlNr(SchaSig_Index) = ZielGleisNr
        SchaSigKonZi(SchaSig_Index) = KontaktZiel
        Call P25_NaechsterTabPlatzSchalterSignale()
    End Sub

    '***   Nächsten Tabellenplatz für Schaltauto-Verkehr einrichten                      ***
    Private Sub P25_NaechsterTabPlatzSchalterSignale()

        ' Advances first and grows by ten only when the index passes SchaSig_Dim, so the index
        ' never exceeds the highest valid slot: 10 still fits arrays 0..10, while 11 grows them to
        ' 0..20.
        SchaSig_Index = SchaSig_Index + 1
        If SchaSig_Index > SchaSig_Dim Then
            SchaSig_Dim = SchaSig_Dim + 10
            ReDim Preserve SchaSigNr(SchaSig_Dim), SchaSigId(SchaSig_Dim), SchaSigGlNr(SchaSig_Dim), SchaSigKonZi(SchaSig_Dim)
        End If
    End Sub

    '***   Straßenbahn/Strecken-Signal-Referenz-Tabelle füllen                           ***

    Private Sub P26_TabelleStreckenSignale(ByVal StreSig As String, ByVal StreSigKeyId As Short)

        ' Stores a signal name and its key id at the next free row, then P27 advances.
        StreSigNr(StreSig_Index) = StreSig
        StreSigId(StreSig_Index) = StreSigKeyId
        Call P27_NaechsterTabPlatzStreckenSignale()
    End Sub

    '***   Nächsten Tabellenplatz für Stra+Beh-Signal-Referenzen einrichten             ***
    Private Sub P27_NaechsterTabPlatzStreckenSignale()

        ' Same rule as P25: grows by ten once the index passes StreSig_Dim.
        StreSig_Index = StreSig_Index + 1
        If StreSig_Index > StreSig_Dim Then
            StreSig_Dim = StreSig_Dim + 10
            ReDim Preserve StreSigNr(StreSig_Dim), StreSigId(StreSig_Dim)
        End If
    End Sub

End Class
