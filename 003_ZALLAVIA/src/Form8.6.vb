' These procedures edit one track element held as a flat node table (parallel arrays Xml_Name,
' Xml_Value, Xml_NodeType and Xml_KzLeer, with Xml_Index entries in use) and write the finished
' layout file. Each helper scans the table for a named entry and patches values at fixed offsets
' after it; for a "Vektor" entry whose +4 value is "Pos", offsets +1, +2 and +3 hold x, y and z.
' P60 copies a temporary XML file to the output file and buffers the "Fuhrpark" section into the
' same table. When that section ends, P60 writes the buffer back and appends the contact pairs
' that P54 makes room for in Plx_Kontakte. Numbers switch between point and comma around parsing
' and formatting, so Convert works on the comma form and the table keeps the point form.
Imports System.Xml
Partial Public Class Form8
    Inherits System.Windows.Forms.Form

#Region " Deklarationen "

    ''' <summary>
    ''' Highest index P52 searches in EEP_SoundName, inclusive.
    ''' </summary>
    Private EEP_SoundAnz As Byte
    Private EEP_SoundName(0) As String
    ''' <summary>
    ''' Upper bound kept in step with Plx_Kontakte. It starts at 30, grows by 30 in P54 and never
    ''' shrinks, even when P60 resets Plx_KontInd to 0.
    ''' </summary>
    Private Plx_KontDim As Long = 30

#End Region

#Region " Prozeduren zur EEP-Schaltdatei "

    ''' <summary>
    ''' Sets the first "weichenstellung" value from the stored basic setting of the current track
    ''' number in WeichenGrundSt_SKM.
    ''' </summary>
    Private Sub P51_WeichenGrundstSKMVeraendern()


        Dim Ind, IndX As Short
        Dim S1, S2 As String


        ' Track numbers above WeiGruSt_SKM_Dim leave the table unchanged.
        If Plx_GleisNr <= WeiGruSt_SKM_Dim Then

            S1 = CStr(WeichenGrundSt_SKM(Plx_GleisNr))

            ' "A" gives "2" and any other setting gives "1". Only the first "weichenstellung"
            ' entry is changed, because the sub returns right after it.
            If S1 = "A" Then
                For Ind = 0 To CShort(Xml_Index - 1)
                    If Xml_Name(Ind) = "weichenstellung" Then Xml_Value(Ind) = "2" : Exit Sub
                Next

            Else
                For Ind = 0 To CShort(Xml_Index - 1)
                    If Xml_Name(Ind) = "weichenstellung" Then Xml_Value(Ind) = "1" : Exit Sub
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns, through SoundNr, the position of s in EEP_SoundName as text. Positions 0 through
    ''' EEP_SoundAnz are compared in order, and the first match wins.
    ''' </summary>
    Private Sub P52_SoundNrErmitteln(ByVal s As String, ByRef SoundNr As String)

        Dim Ind As Byte

        For Ind = 0 To EEP_SoundAnz

            If s = EEP_SoundName(Ind) Then
                SoundNr = Ind.ToString
                Exit Sub
            End If
        Next
        ' A name not in the list gets sound "1".
        SoundNr = "1"
    End Sub

#End Region
   
#Region "Prozeduren zur Gleisplanumwandlung"

    ''' <summary>
    ''' Replaces the value of the first "stil" entry with the track id whose template id equals
    ''' EEP_Stil; template 320 maps to TELLAVEL_GleisID.
    ''' </summary>
    Private Sub P53_GleisStilEinsetzen()

        Dim GleisID As Short
        Dim s1, s2, s3, s4 As String

        ' "##0" writes no leading zeros, so 7 becomes "7" and 0 becomes "0".
        GleisID = GlAnl_StilId : s1 = GleisID.ToString("##0")
        GleisID = CShort(SteuStrId) : s2 = GleisID.ToString("##0")
        GleisID = CShort(WendeStrId) : s3 = GleisID.ToString("##0")
        GleisID = TELLAVEL_GleisID : s4 = GleisID.ToString("##0")

        For GleisID = 0 To CShort(Xml_Index - 1)
            If Xml_Name(GleisID) = "stil" Then
                ' If EEP_Stil matches no case, the entry keeps its old value. The sub still
                ' returns after the first "stil" entry.
                Select Case EEP_Stil
                    Case TempGleisId : Xml_Value(GleisID) = s1
                    Case TempStrGlId : Xml_Value(GleisID) = s2
                    Case TempWendeStrId : Xml_Value(GleisID) = s3
                    Case 320 : Xml_Value(GleisID) = s4
                End Select
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Advances Plx_KontInd by one name/value pair (two slots) and grows Plx_Kontakte first when
    ''' fewer than three slots would remain.
    ''' </summary>
    Private Sub P54_Plx_KontIndErhoehen()

        ' Example: Plx_KontInd 28 is greater than 30 - 3, so the bound becomes 60, the array keeps
        ' its contents, and the index moves to 30.
        If Plx_KontInd > (Plx_KontDim - 3) Then

            Plx_KontDim = Plx_KontDim + 30
            ReDim Preserve Plx_Kontakte(Plx_KontDim)
        End If
        Plx_KontInd = Plx_KontInd + 2
    End Sub

#End Region

#Region "Prozedur zur AnlageElementeDesGleisplans"

    ''' <summary>
    ''' Shifts the first position vector by the plan offset and, when overhead wiring is on, marks
    ''' the first "data" entry as "1".
    ''' </summary>
    Private Sub P55_AdressVersatzUndOberleitung()

        Dim fs As Single
        Dim S1 As String
        Dim Ind7 As Short


        For Ind7 = 0 To CShort(Xml_Index - 1)

            ' And evaluates both sides, so the +4 slot is read for every entry. The table must
            ' therefore reach at least four slots past Xml_Index - 1.
            If Xml_Name(Ind7) = "Vektor" And Xml_Value(Ind7 + 4) = "Pos" Then
                ' Each coordinate goes through P11_PunktKommaWandlung with "PtoK" before parsing
                ' and "KtoP" after formatting, the same swap the inline loops elsewhere in this
                ' class do.
                P11_PunktKommaWandlung("PtoK", Xml_Value(Ind7 + 1))
                fs = Convert.ToSingle(Xml_Value(Ind7 + 1))
                ' The offsets are scaled by 100. Example: x "12.5" with Plx_Diff_X 3 becomes
                ' 312.5.
                fs = fs + (Plx_Diff_X * 100)
                Xml_Value(Ind7 + 1) = fs.ToString
                P11_PunktKommaWandlung("KtoP", Xml_Value(Ind7 + 1))
                P11_PunktKommaWandlung("PtoK", Xml_Value(Ind7 + 2))
                fs = Convert.ToSingle(Xml_Value(Ind7 + 2))
                fs = fs + (Plx_Diff_Y * 100)
                Xml_Value(Ind7 + 2) = fs.ToString
                P11_PunktKommaWandlung("KtoP", Xml_Value(Ind7 + 2))
                Exit For
            End If
        Next

        ' The "data" entry is left unchanged unless GlAnl_Oberleitung is set.
        If GlAnl_Oberleitung = False Then Exit Sub

        For Ind7 = 0 To CShort(Xml_Index - 1)

            If Xml_Name(Ind7) = "data" Then Xml_Value(Ind7) = "1" : Exit Sub
        Next
    End Sub

#End Region

#Region "Prozeduren zur EEP-Schaltdatei"

    ''' <summary>
    ''' For circuit "B", writes the running height TELLAVEL_HoeheOben into the z slot, first
    ''' lowering it by one row when the element's characteristic length starts a new row.
    ''' </summary>
    Private Sub P57_TELLAVELHoeheEinsetzen()

     
        Dim hoehe As Double
        Dim tellavel_Winkel, charakt As Double
        Dim Ind10, Ind11 As Short
        Dim s1 As String


        tellavel_Winkel = Math.PI / 3
        ' Row height is 2 · sin 60° · 100 ≈ 173.2. Example: TELLAVEL_HoeheOben 1000 becomes 826.8 on a
        ' new row.
        hoehe = 2 * Math.Sin(tellavel_Winkel) * 100


        '   Neue Zeile  ?     --> Gleiche TELLAVEL_Höhe wiederholen
        For Ind10 = 0 To CShort(Xml_Index - 1)
            If Xml_Name(Ind10) = "Charakteristik" Then
                ' Only circuit "B" sets TELLAVEL_NeueZeile, and only for a length from 580 up to, but
                ' not including, 620. The flag is a field, so it carries over to later calls until
                ' it is used.
                If Plx_SchaltKreis = "B" Then
                    s1 = Xml_Value(Ind10 + 5)
                    If s1 = "" Then s1 = Xml_Value(Ind10 + 4)
                    For Ind11 = 1 To CShort(Len(s1))
                        If Mid(s1, Ind11, 1) = "." Then Mid(s1, Ind11, 1) = ","
                    Next
                    charakt = Convert.ToDouble(s1)
                    If (charakt >= 580) And (charakt < 620) Then TELLAVEL_NeueZeile = True
                    Exit For
                End If
            End If
        Next

        '   TELLAVEL-Höhe einsetzen
        For Ind10 = 0 To CShort(Xml_Index - 1)
            ' The z coordinate sits at offset +3 after "Vektor". Only the first "Pos" vector is
            ' set, and only for circuit "B".
            If Xml_Name(Ind10) = "Vektor" Then
                If Xml_Value(Ind10 + 4) = "Pos" Then

                    If Plx_SchaltKreis = "B" Then
                        If TELLAVEL_NeueZeile = True Then
                            TELLAVEL_HoeheOben = TELLAVEL_HoeheOben - hoehe
                            TELLAVEL_NeueZeile = False
                        End If
                        Xml_Value(Ind10 + 3) = TELLAVEL_HoeheOben.ToString
                        P11_PunktKommaWandlung("KtoP", Xml_Value(Ind10 + 3)) : Exit Sub
                    End If
                End If
            End If
        Next

    End Sub

   
    ''' <summary>
    ''' Sets z of the first position vector: the plan's track height for circuit "G", and -5000 for
    ''' any other circuit.
    ''' </summary>
    Private Sub P56_GleisHoeheEinsetzen()

        Dim Ind10 As Short

        For Ind10 = 0 To CShort(Xml_Index - 1)  ' Suche nach x-, y-, z-Koordinaten
            ' Both conditions are evaluated for every entry, so the +4 slot must exist for each
            ' index scanned.
            If Xml_Name(Ind10) = "Vektor" And Xml_Value(Ind10 + 4) = "Pos" Then
                If Plx_SchaltKreis = "G" Then   'Gleis
                    Xml_Value(Ind10 + 3) = GlAnl_GlHoehe.ToString
                Else                            'Belegt
                    Xml_Value(Ind10 + 3) = CStr(-5000)
                End If
                Exit Sub
            End If
        Next

    End Sub

#End Region

#Region "Behandlung von Unverträglichkeiten"

    ''' <summary>
    ''' Walks the table and caps each contact and message position that reaches or passes the
    ''' current characteristic length. A capped value becomes half that length and is reported
    ''' through P99_FehlerBehandlung.
    ''' </summary>
    Private Sub P59_UnverträglichkeitenPruefen()

        Dim S1, S2, S3, S4 As String
        Dim Wert1, Wert2 As Single
        Dim Ind10, LauInd, LInd1, LInd2, LInd3 As Byte
        Dim Ind19 As Short

        For Ind19 = 0 To CShort(Xml_Index - 1)

            ' An empty name is taken as the end of the used table, and scanning stops there.
            If Xml_Name(Ind19) = "" Then Exit Sub

            ' The track name is kept only for the report inserts.
            If Xml_Name(Ind19) = "Gleis" Then S2 = Xml_Value(Ind19 + 1)

            If Xml_Name(Ind19) = "Charakteristik" Then
                ' This is a text comparison of the first version character, so "8", "9" and
                ' letters select slot +5, while "7" and lower select +4.
                If Mid(EEP_Anl3Vers, 1, 1) > "7" Then S1 = Xml_Value(Ind19 + 5) Else S1 = Xml_Value(Ind19 + 4)
                For Ind10 = 1 To Len(S1)
                    If Mid(S1, Ind10, 1) = "." Then Mid(S1, Ind10, 1) = ","
                Next
                Wert2 = Convert.ToSingle(S1)
            End If

            '   Kontaktwerte pr1fen und >= Charakteristik Kontaktwert auf halben Wert der Charakteristikh korrigieren
            If Xml_Name(Ind19) = "Kontakt" Then
                ' A position is checked against the length of the most recent "Charakteristik"
                ' entry. That entry must therefore come before the contacts it governs.
                S3 = Xml_Value(Ind19 + 1)
                For Ind10 = 1 To Len(S3)
                    If Mid(S3, Ind10, 1) = "." Then Mid(S3, Ind10, 1) = ","
                Next
                Wert1 = Convert.ToSingle(S3)
                ' Example: length 600 and contact 650 give "300.000000" after formatting and the
                ' comma-to-point swap.
                If Wert1 >= Wert2 Then
                    Xml_Value(Ind19 + 1) = (Wert2 / 2).ToString("######0.000000")
                    For LInd1 = 1 To CByte(Len(Xml_Value(Ind19 + 1)))
                        If Mid(Xml_Value(Ind19 + 1), LInd1, 1) = "," Then Mid(Xml_Value(Ind19 + 1), LInd1, 1) = "."
                    Next
                    ' Capped contacts are reported only when sTest is set. Capped messages are
                    ' always reported.
                    If sTest = True Then
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "H"c
                        Fehl_Code = "H-F12-P5901"
                        Fehl_Inserts(0) = S2 : Fehl_Inserts(1) = S1 : Fehl_Inserts(2) = S3 : Fehl_Inserts(3) = Xml_Value(Ind19 + 1)
                        Fehl_Detail = True : P99_FehlerBehandlung()
                    End If
                End If
            End If

            '   Meldungswert prüfen und >= Charakteristik Meldungswert auf halben Wert der Charakteristik korrigieren
            If Xml_Name(Ind19) = "Meldung" Then
                S4 = Xml_Value(Ind19 + 1)
                For Ind10 = 1 To Len(S4)
                    If Mid(S4, Ind10, 1) = "." Then Mid(S4, Ind10, 1) = ","
                Next
                Wert1 = Convert.ToSingle(S4)
                If Wert1 >= Wert2 Then
                    Xml_Value(Ind19 + 1) = (Wert2 / 2).ToString("######0.000000")
                    For LInd3 = 1 To CByte(Len(Xml_Value(Ind19 + 1)))
                        If Mid(Xml_Value(Ind19 + 1), LInd3, 1) = "," Then Mid(Xml_Value(Ind19 + 1), LInd3, 1) = "."
                    Next
                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "H"c
                    Fehl_Code = "H-F12-P5902"
                    Fehl_Inserts(0) = S2 : Fehl_Inserts(1) = S1 : Fehl_Inserts(2) = S4
                    Fehl_Inserts(3) = Xml_Value(Ind19 + 1).ToString : Fehl_Detail = True : P99_FehlerBehandlung()
                End If
            End If

        Next

    End Sub

#End Region

#Region "Schaltautos einfügen"

    ''' <summary>
    ''' Copies the temporary plan XML to the file named by C1.P96_TELLAVELAnlagenName and holds back
    ''' the whole "Fuhrpark" section. At its closing tag, the section is written again followed by
    ''' the switching cars built from Plx_Kontakte. Node types other than element, end element and
    ''' text are not copied.
    ''' </summary>
    Private Sub P60_SchaltAutosEinfuegen(ByRef DSN As String)

        Dim EEPSav_DSN As String
        Dim Ind58, max4 As Long
        Dim Zeile1, LeerVorhz, ZugverbandFlg As Boolean
        Dim LoesFlg, LeerFlg, KontZielFlg As Boolean
        Dim reader7 As XmlTextReader
        Dim writer5 As XmlTextWriter

        Dim Encoding As New System.Text.UTF8Encoding()

        '           Gleisplan Datei Ausgabe Pfad eröffnen
        EEPSav_DSN = C1.P96_TELLAVELAnlagenName()

        reader7 = New XmlTextReader(Pfad_PlanEx & "TempFile\PlxTemp5.Xml")
        ' With no resolver, the reader does not fetch external DTDs or entities.
        reader7.XmlResolver = Nothing
        writer5 = New XmlTextWriter(EEPSav_DSN, Encoding)


        LeerVorhz = reader7.IsEmptyElement

        AnzReads = 0
        writer5.WriteStartDocument()

        '   Reader7 starten / Gleisplan _Tellavel Analysieren / Schleife mit Exit Select beenden
        '---------------------------------------------------------------------------------------

        While reader7.Read
            ' AnzReads counts every node read in this pass.
            AnzReads = AnzReads + 1
            Select Case reader7.NodeType

                '   StartElement + Ende der einz1gen Schaltdaten
                '-----------------------------------------------
                Case XmlNodeType.EndElement
                    '   erste Leerzeile einsetzen, Schaltautos einsetzen  und Element beenden
                    If reader7.Name = "Fuhrpark" Then

                        ' Buffering stops here, and the contact list restarts at 0 before
                        ' P61_SchaltAutosErstellen, which runs only when HoechsteZugID > 0.
                        LoesFlg = False : Plx_KontInd = 0

                        If HoechsteZugID > 0 Then P61_SchaltAutosErstellen()


                        ' Replays the buffered section, Fuhrpark start tag included, in the order
                        ' it was read.
                        For Ind58 = 0 To Xml_Index - 1
                            Select Case Xml_NodeType(Ind58)
                                Case XmlNodeType.Element
                                    writer5.WriteStartElement(Xml_Name(Ind58))
                                    ' An element flagged empty is closed right after its last
                                    ' attribute, or right after its start if it has none. The
                                    ' following slot's type decides which case applies.
                                    If Xml_NodeType(Ind58 + 1) <> XmlNodeType.Attribute And _
                                         Xml_KzLeer(Ind58) = True Then writer5.WriteEndElement()
                                Case XmlNodeType.Attribute
                                    writer5.WriteAttributeString(Xml_Name(Ind58), Xml_Value(Ind58))
                                    If Xml_NodeType(Ind58 + 1) <> XmlNodeType.Attribute And _
                                         Xml_KzLeer(Ind58) = True Then writer5.WriteEndElement()

                                Case XmlNodeType.Text
                                    If KontZielFlg = True And Xml_Name(Ind58 - 1) = "KontaktZiel" Then
                                        writer5.WriteString(EEP_KontaktZiel)
                                    Else
                                        writer5.WriteString(Xml_Value(Ind58))
                                    End If

                                Case XmlNodeType.EndElement : writer5.WriteEndElement()
                            End Select
                        Next

                        '   Interne Schaltbefehle wandeln und in die Schaltdatei schreiben
                        '-------------------------------------------------------------------
                        For Ind58 = 0 To Plx_KontInd - 2
                            ' The contacts are stored as pairs. Marker names open or close
                            ' elements, and any other name is written as an attribute with the
                            ' value in the next slot.
                            Select Case Plx_Kontakte(Ind58)

                                Case "*AnfZvb*" : writer5.WriteStartElement("Zugverband")
                                Case "*AnfOrt*" : writer5.WriteStartElement("Gleisort")
                                Case "*AnfRol*" : writer5.WriteStartElement("Rollmaterial")
                                Case "*AnfZgm*" : writer5.WriteStartElement("Zugmaschine")
                                Case "*AnfMot*" : writer5.WriteStartElement("Motor")
                                Case "*AnfGtr*" : writer5.WriteStartElement("Getriebe")
                                Case "*AnfGng*" : writer5.WriteStartElement("Gang")
                                Case "*AnfMod*" : writer5.WriteStartElement("Modell")
                                Case "*AnfAch*" : writer5.WriteStartElement("Achse")
                                Case "*End*" : writer5.WriteEndElement()
                                Case Else : writer5.WriteAttributeString(Plx_Kontakte(Ind58), Plx_Kontakte(Ind58 + 1))
                            End Select
                            ' This extra step makes the loop visit 0, 2, 4, …. For example,
                            ' Plx_KontInd 6 visits 0, 2 and 4.
                            Ind58 = Ind58 + 1
                        Next
                        ' Closes Fuhrpark itself. Its own end tag was never buffered.
                        writer5.WriteEndElement()

                    Else

                        '   Schaltautos an Gleisplandatei anfügen
                        '----------------------------------------------------
                        If LoesFlg = True Then

                            ' End tags of elements nested in Fuhrpark are buffered, so the replay
                            ' closes them in place.
                            Xml_NodeType(Xml_Index) = reader7.NodeType
                            Xml_Name(Xml_Index) = reader7.Name
                            Xml_Value(Xml_Index) = reader7.Value
                            Xml_KzLeer(Xml_Index) = LeerFlg
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                        Else
                            writer5.WriteEndElement()

                        End If
                    End If

                    '   StartElement + Leerevektor 'Fuhrpark'
                '---------------------------------------------------------
                Case XmlNodeType.Element        '   KzLeer auslesen
                    ' IsEmptyElement must be read on the element node. After MoveToNextAttribute
                    ' the reader sits on an attribute, and the flag would no longer be available.
                    LeerFlg = reader7.IsEmptyElement


                    If reader7.Name = "Fuhrpark" Then

                        LoesFlg = True

                        ' Every slot is reset to None so that the look-ahead at Ind58 + 1 after
                        ' the last buffered entry never sees a leftover Attribute type.
                        For Xml_Index = 0 To Xml_Dim
                            Xml_NodeType(Xml_Index) = XmlNodeType.None
                        Next Xml_Index : Xml_Index = 0
                    End If

                    If LoesFlg = True Then

                        '   Minielemente bis zum nächsten schreiben
                        '-------------------------------------------------------------
                        Xml_NodeType(Xml_Index) = reader7.NodeType
                        Xml_Name(Xml_Index) = reader7.Name
                        Xml_Value(Xml_Index) = reader7.Value
                        Xml_KzLeer(Xml_Index) = LeerFlg
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                        '   Attribute nach Minielement schreiben
                        '-----------------------------------------------------------
                        While reader7.MoveToNextAttribute

                            ' Each attribute gets its own slot, carrying the owning element's
                            ' empty flag.
                            Xml_NodeType(Xml_Index) = reader7.NodeType
                            Xml_Name(Xml_Index) = reader7.Name
                            Xml_Value(Xml_Index) = reader7.Value
                            Xml_KzLeer(Xml_Index) = LeerFlg
                            P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)

                        End While

                    Else
                        ' Outside Fuhrpark, elements are copied straight through with their
                        ' attributes.
                        writer5.WriteStartElement(reader7.Name)

                        Do While (reader7.MoveToNextAttribute)
                            writer5.WriteAttributeString(reader7.Name, reader7.Value)
                        Loop
                        ' An empty element produces no EndElement node, so it is closed here.
                        If LeerFlg = True Then writer5.WriteEndElement()
                    End If

                '   Textwerte merken / Textwerte lesen
                '----------------------------------------
                Case XmlNodeType.Text
                    ' Text inside Fuhrpark is buffered, and all other text is written directly.
                    If LoesFlg = True Then
                        Xml_NodeType(Xml_Index) = reader7.NodeType
                        Xml_Name(Xml_Index) = reader7.Name
                        Xml_Value(Xml_Index) = reader7.Value
                        Xml_KzLeer(Xml_Index) = LeerFlg
                        P13_NaechsterTabellenPlatz(Xml_Index, Xml_Dim)
                    Else
                        writer5.WriteString(reader7.Value)
                    End If
            End Select
        End While

        reader7.Close()

        writer5.Close()
    End Sub


#End Region

End Class
