' Helper routines on C1's shared fields for the track diagram and its TELLAVEL lists. P85 reads
' the click point and the marked track from the text in EEP_Daten, and P86/P91 first adapt decimal
' separators to DezTrenn. P87 decides which of three ways (Nord, Mitte, Süd) a grid cell offers
' when entered towards "O" or otherwise. The other routines search the start/destination signal
' table, grow the TELLAVEL arrays, find the used grid bounds, split "name=value" lines, load the
' rotation symbol bitmaps and read the primary screen size. Nearly all results go to shared fields
' or ByRef arguments, so callers must preset what a routine only narrows or leaves untouched.
Option Strict Off
Option Explicit On

Partial Public Class C1

    ''Gleisbild Settings ( TELLAVEL ) 
    '   KeyVar enthält -1 wenn undefiniert; EESI =EEPSignalID; KOSI =KonfigurationsSignalNr; KOZI =ZielListenNr; ROSI =ZugfolgeID

    Public Shared Sub P85_EEPDatenVomClipBoard()
        ' 27.12.08 von TELLAVEL2 nach TELLAVEL3
        Dim EEP_Pkte_x As String = ""
        Dim Index_1 As Byte = 1
        Dim Index_2 As Byte
        Dim EEP_Inhalt_Pkt_x, EEP_Inhalt_Pkt_y As Single
        Dim Länge As Byte = Len(EEP_Daten)

        ' Find ClickPoint_x
        For Index_2 = 1 To Länge
            ' The click point labels are a precondition: without "ClickPoint_x =" the value loop
            ' below finds no characters and Convert.ToSingle fails on the collected text.
            If Mid(EEP_Daten, Index_2, 14) = "ClickPoint_x =" Then
                Exit For
            End If
        Next

        ' Skip the 14-character label so collection starts right after "=".
        Index_1 = Index_2 + 14
        ' Find end ClickPoint_x
        For Index_2 = Index_1 To Len(EEP_Daten)
            ' The value ends at the "[cm]" unit marker; only digits (ASCII 48 to 57), "." and "-"
            ' are kept, so "ClickPoint_x = -1234.5 [cm]" yields "-1234.5".
            If Mid(EEP_Daten, Index_2, 4) = "[cm]" Then
                Exit For
            End If
            If (Asc(Mid(EEP_Daten, Index_2, 1)) > 47 And Asc(Mid(EEP_Daten, Index_2, 1)) < 58) Or Mid(EEP_Daten, Index_2, 1) = "." Or Mid(EEP_Daten, Index_2, 1) = "-" Then
                EEP_Pkte_x = EEP_Pkte_x & Mid(EEP_Daten, Index_2, 1)
            End If
        Next
        ' Convert.ToSingle parses with the current culture, so the separator is adapted to
        ' DezTrenn first.
        P86_PunktKommaWandlung(EEP_Pkte_x)
        EEP_Inhalt_Pkt_x = Convert.ToSingle(EEP_Pkte_x)
        ' The search for y starts where x ended, so the y label must follow the x value in the
        ' text.
        Index_1 = Index_2
        EEP_Pkte_x = ""

        ' Find ClickPoint_y
        For Index_2 = Index_1 To Len(EEP_Daten)
            If Mid(EEP_Daten, Index_2, 14) = "ClickPoint_y =" Then
                Exit For
            End If
        Next
        Index_1 = Index_2 + 14
        ' Find end ClickPoint_y
        For Index_2 = Index_1 To Len(EEP_Daten)
            If Mid(EEP_Daten, Index_2, 4) = "[cm]" Then
                Exit For
            End If
            If (Asc(Mid(EEP_Daten, Index_2, 1)) > 47 And Asc(Mid(EEP_Daten, Index_2, 1)) < 58) Or Mid(EEP_Daten, Index_2, 1) = "." Or Mid(EEP_Daten, Index_2, 1) = "-" Then
                EEP_Pkte_x = EEP_Pkte_x & Mid(EEP_Daten, Index_2, 1)
            End If
        Next
        P86_PunktKommaWandlung(EEP_Pkte_x)
        EEP_Inhalt_Pkt_y = Convert.ToSingle(EEP_Pkte_x)
        Index_1 = Index_2
        EEP_Pkte_x = ""

        ' Centimetres to metres: -1234.5 cm becomes PosX = -12.345.
        PosX = (EEP_Inhalt_Pkt_x / 100)
        PosY = (EEP_Inhalt_Pkt_y / 100)

        ' Find Systemid
        Dim Gleissystem As String = Nothing
        Dim Gleis As Integer = 0
        For Index_2 = Index_1 To Len(EEP_Daten)
            If Mid(EEP_Daten, Index_2, 27) = "MarkedTrack_GleissystemID =" Then
                Exit For
            End If
        Next
        ' A missing track label ends the routine; PosX and PosY are already set, but GleisSystemID
        ' and GleisID keep their old values.
        If Index_2 > Len(EEP_Daten) Then
            Exit Sub
        End If
        Index_1 = Index_2 + 27
        ' Find end SystemID
        For Index_2 = Index_1 To Len(EEP_Daten)
            ' The system ID ends where the next "Mark..." key begins; only digits are kept, so a
            ' sign is dropped.
            If Mid(EEP_Daten, Index_2, 4) = "Mark" Then
                Exit For
            End If
            If Asc(Mid(EEP_Daten, Index_2, 1)) > 47 And Asc(Mid(EEP_Daten, Index_2, 1)) < 58 Then
                EEP_Pkte_x = EEP_Pkte_x & Mid(EEP_Daten, Index_2, 1)
            End If
        Next
        Gleissystem = EEP_Pkte_x
        Index_1 = Index_2
        EEP_Pkte_x = ""

        ' Find Gleisnummer
        For Index_2 = Index_1 To Len(EEP_Daten)
            If Mid(EEP_Daten, Index_2, 21) = "MarkedTrack_GleisID =" Then
                Exit For
            End If
        Next
        If Index_2 > Len(EEP_Daten) Then
            Exit Sub
        End If
        Index_1 = Index_2 + 21
        ' Ziffern der Gleisnummer sammeln
        For Index_2 = Index_1 To Len(EEP_Daten)
            ' Spaces before the number are skipped while nothing is collected; the first non-digit
            ' after a digit ends it, so "MarkedTrack_GleisID = 42" followed by a line break gives
            ' "42".
            If Asc(Mid(EEP_Daten, Index_2, 1)) > 47 And Asc(Mid(EEP_Daten, Index_2, 1)) < 58 Then
                EEP_Pkte_x = EEP_Pkte_x & Mid(EEP_Daten, Index_2, 1)
            ElseIf EEP_Pkte_x <> "" Then
                Exit For
            End If
        Next
        P86_PunktKommaWandlung(EEP_Pkte_x)
        Gleis = Convert.ToSingle(EEP_Pkte_x)
        Index_1 = Index_2
        EEP_Pkte_x = ""

        ' Both track results are written together here, so an early exit above leaves both
        ' unchanged.
        GleisSystemID = Gleissystem
        GleisID = CInt(Gleis)
    End Sub

    ''' <summary>
    ''' Works in place through the Mid statement and ByRef, keeping the length: with DezTrenn ","
    ''' the text "12.5" becomes "12,5"; with any other DezTrenn, "12,5" becomes "12.5".
    ''' </summary>
    Public Shared Sub P86_PunktKommaWandlung(ByRef text As String)
        ' Text mit falschen Dez Komma oder Punkt Trennern korrigieren
        ' Dez Trenner sofern falsch durch richtigen ersetzen
        Dim Index_9 As Byte
        For Index_9 = 1 To Len(text)
            If DezTrenn = "," Then
                If Mid(text, Index_9, 1) = "." Then
                    Mid(text, Index_9, 1) = ","
                End If
            Else
                If Mid(text, Index_9, 1) = "," Then
                    Mid(text, Index_9, 1) = "."
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The name step 4 gives the new EEP layout: the layout's path with "_TELLAVEL" before every dot of
    ''' its file name, e.g. "C:\EEP.10\Anlage.anl3" -> "C:\EEP.10\Anlage_TELLAVEL.anl3". Dots in folder
    ''' names stay.
    ''' </summary>
    Public Shared Function P96_TELLAVELAnlagenName() As String
        ' The later of the last "\" and the last "/" marks where the file name starts; with
        ' neither, NamePos is 0 and the whole text is treated as the file name, so "Anlage.anl3"
        ' becomes "Anlage_TELLAVEL.anl3".
        Dim NamePos As Integer = Math.Max(InStrRev(EEPAnl_PfadUndName, "\"), InStrRev(EEPAnl_PfadUndName, "/"))
        Return Strings.Left(EEPAnl_PfadUndName, NamePos) & Replace(Mid(EEPAnl_PfadUndName, NamePos + 1), ".", "_TELLAVEL.")
    End Function

    ''' <summary>
    ''' All three flags are cleared first, so every early exit reports no way. For "O", symbols 8, 9
    ''' and 15 are decided from the row change (StrY against StrY_Alt) and the Ausrichtung, and the
    ''' rest from ValiTab columns 3 to 5. Otherwise, the same symbols use mirrored rules and ValiTab
    ''' columns 0 to 2.
    ''' </summary>
    Public Shared Sub P87_FolgeWegAlternativen(ByRef Weg_Nord As Boolean, ByRef Weg_Mitte As Boolean, ByRef Weg_Süd As Boolean, ByVal StrX As Short, ByVal StrY As Short, ByVal StrY_Alt As Short, ByVal StrStepX As Short, ByVal StrStepY As Short, ByVal KzZielRicht_WO As Char)
        ' Rückmeldung Weg_Nord/Hauptrichtung ... Süd/Nebenrichtung = True False
        Weg_Nord = False
        Weg_Mitte = False
        Weg_Süd = False
        Dim GSym_Basis, GAu_Basis As Byte
        Dim GSym, GAu, GZiel_Gleis As Byte '  GleisSymbol, Ausrichtung, Startzielrichtung des aktuellen Gleisfeldes StrX,StrY
        GSym = GlAnl_GleisSymbol(StrX, StrY)
        GAu = GlAnl_Ausrichtung(StrX, StrY)
        GZiel_Gleis = GlAnl_StartZiel(StrX, StrY)

        ' StartPunkt nicht setzen wenn Startgleis <> Zielgleis
        If ((Edit_Symbol(StrX, StrY) = 13 And KzZielRicht_WO <> "O") Or (Edit_Symbol(StrX, StrY) <> 13 And KzZielRicht_WO <> "W")) AndAlso (StrX = 0 OrElse (GlAnl_StartZiel(StrX, StrY) <> 255 And DiPla_ZielGleise(DiPla_Index) <> GlAnl_StartZiel(StrX, StrY))) Then Exit Sub

        ' Example: symbol 8 with StrY = StrY_Alt gives only Mitte; with a row change and
        ' Ausrichtung 3 it gives Nord, with Ausrichtung 1 Süd.
        If KzZielRicht_WO = "O" Then
            If GSym = 8 Then
                If StrY = StrY_Alt Then ' Weg geradeaus
                    Weg_Mitte = True
                Else ' Richtungsaenderung
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Nord = True
                    Else
                        Weg_Süd = True
                    End If
                End If
            ElseIf GSym = 9 Then
                ' And binds tighter than Or: straight means StrY = StrY_Alt, or both StrY_Alt and
                ' StrStepY are 0.
                If StrY = StrY_Alt Or StrY_Alt = 0 And StrStepY = 0 Then ' Weg geradeaus
                    Weg_Mitte = True
                    ' When going straight, Ausrichtung 2 adds Süd and 3 adds Nord; 0 and 1 leave
                    ' Mitte alone.
                    If GlAnl_Ausrichtung(StrX, StrY) = 2 Then Weg_Süd = True
                    If GlAnl_Ausrichtung(StrX, StrY) = 3 Then Weg_Nord = True
                Else
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Nord = True
                    Else
                        Weg_Süd = True
                    End If
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 1 Then Weg_Mitte = True
                End If
            ElseIf GSym = 15 Then
                ' Moving to a larger row gives Süd; the same or a smaller row gives Nord.
                If StrY > StrY_Alt Then
                    Weg_Süd = True
                Else
                    Weg_Nord = True
                End If
            Else
                ' A cell whose GlAnl symbol is 2 while the edit symbol is 1 is looked up as symbol
                ' 1 with the edit Ausrichtung; 255 means no symbol and yields no way.
                If GlAnl_GleisSymbol(StrX, StrY) = 2 AndAlso Edit_Symbol(StrX, StrY) = 1 Then
                    GSym_Basis = 1
                    GAu_Basis = Edit_Ausrichtung(StrX, StrY)
                Else
                    GSym_Basis = GlAnl_GleisSymbol(StrX, StrY)
                    GAu_Basis = GlAnl_Ausrichtung(StrX, StrY)
                    If GlAnl_GleisSymbol(StrX, StrY) = 255 Then
                        Weg_Nord = False
                        Weg_Mitte = False
                        Weg_Süd = False
                        Exit Sub ' ohne Gleissymbol kein Weitermachen
                    End If
                End If
                ' A ValiTab entry of 1 opens the way; any other value closes it.
                If ValiTab(GSym_Basis, GAu_Basis, 3) = 1 Then
                    Weg_Nord = True
                Else
                    Weg_Nord = False
                End If
                If ValiTab(GSym_Basis, GAu_Basis, 4) = 1 Then
                    Weg_Mitte = True
                Else
                    Weg_Mitte = False
                End If
                If ValiTab(GSym_Basis, GAu_Basis, 5) = 1 Then
                    Weg_Süd = True
                Else
                    Weg_Süd = False
                End If
            End If
        Else
            If GSym = 8 Then
                ' Unlike the "O" branch, StrY_Alt = 0 alone already counts as straight for symbol
                ' 8.
                If StrY = StrY_Alt Or StrY_Alt = 0 Then ' Weg geradeaus
                    Weg_Mitte = True
                Else ' Richtungsaenderung
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Süd = True
                    Else
                        Weg_Nord = True
                    End If
                End If
                Exit Sub
            ElseIf GSym = 9 Then
                If StrY = StrY_Alt Or StrY_Alt = 0 And StrStepY = 0 Then ' Weg geradeaus
                    Weg_Mitte = True
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Then Weg_Süd = True
                    If GlAnl_Ausrichtung(StrX, StrY) = 1 Then Weg_Nord = True
                Else
                    If GlAnl_Ausrichtung(StrX, StrY) = 0 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then
                        Weg_Süd = True
                    Else
                        Weg_Nord = True
                    End If
                    If GlAnl_Ausrichtung(StrX, StrY) = 2 Or GlAnl_Ausrichtung(StrX, StrY) = 3 Then Weg_Mitte = True
                End If
                Exit Sub
            ElseIf GSym = 15 Then
                If StrY > StrY_Alt Then
                    Weg_Süd = True
                Else
                    Weg_Nord = True
                End If
                Exit Sub
            ElseIf GSym = 255 Then
                Weg_Nord = False
                Weg_Mitte = False
                Weg_Süd = False
                Exit Sub ' ohne Gleissymbol kein Weitermachen
            Else
                ' Counterpart of the lookup above with columns 0 to 2; here no symbol-2
                ' substitution is made, and 255 has already been handled.
                If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 0) = 1 Then
                    Weg_Nord = True
                Else
                    Weg_Nord = False
                End If
                If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 1) = 1 Then
                    Weg_Mitte = True
                Else
                    Weg_Mitte = False
                End If
                If ValiTab(GlAnl_GleisSymbol(StrX, StrY), GlAnl_Ausrichtung(StrX, StrY), 2) = 1 Then
                    Weg_Süd = True
                Else
                    Weg_Süd = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear search over the first StaZi_Ind entries; the first match wins. Without a match
    ''' StaZiInd is left as passed in, so the caller must preset it.
    ''' </summary>
    Public Shared Sub P88_EEPSignalIDSuchenInStaZiTab(ByVal SigID As Short, ByRef StaZiInd As Short)
        ' 20140902
        Dim StaZiSig As Short
        Dim StaZiIndTemp As Short
        For StaZiIndTemp = 0 To StaZi_Ind - 1
            ' Characters 2 to 5 are converted to Short implicitly (Option Strict Off): an entry
            ' carrying "0042" there matches SigID 42. Non-numeric characters there make the
            ' conversion fail.
            StaZiSig = Mid(StaZi_Signal(StaZiIndTemp), 2, 4)
            If StaZiSig = SigID Then
                StaZiInd = StaZiIndTemp
                Exit Sub
            End If
        Next
    End Sub

    Public Shared Sub P89_Naechster_TELLAVEL_Index()
        ' 24.12.2010
        TELLAVEL_Index = TELLAVEL_Index + 1
        ' ReDim Preserve (n) gives indexes 0 to n, so the index may equal the dimension. Example:
        ' index 9 and dimension 10 give index 10, dimension 20, and arrays 0 to 20.
        If TELLAVEL_Index >= TELLAVEL_Dimension Then TELLAVEL_Dimension = TELLAVEL_Dimension + 10
        ' All seven TELLAVEL_ arrays must stay the same size; they are redimensioned on every call,
        ' even when the dimension did not change.
        ReDim Preserve TELLAVEL_GleisNr(TELLAVEL_Dimension) ' interne GleisNr zu der dieser Streckenabschnitt zugeordnet ist
        ReDim Preserve TELLAVEL_PosInGleis(TELLAVEL_Dimension) ' Positionsmarke [m/10] Abschnitt in Gleis; Wege Station/Signale und Besetzt 0.05,0.10 = Nord; 0.25; 0.50 =Mitte; 0.75; 0.90 Süd;
        ReDim Preserve TELLAVEL_Name(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_Typ(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_SigNr(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_KoZiNr(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_KeyIdNr(TELLAVEL_Dimension)

    End Sub

    ''' <summary>
    ''' Only widens the bounds already stored, so Glx_Low and Gly_Low must be preset above 100 and
    ''' the High fields below 0 before the call. Otherwise earlier bounds survive.
    ''' </summary>
    Public Shared Sub P90_LowUndHighVerwendungFeststellen()

        Dim Glx, Gly As Byte
        For Glx = 0 To 100
            For Gly = 0 To 100
                ' 255 marks an empty cell; every other symbol counts as used.
                If Edit_Symbol(Glx, Gly) <> 255 Then
                    If Glx < Glx_Low Then
                        Glx_Low = Glx
                    End If
                    If Glx > Glx_High Then
                        Glx_High = Glx
                    End If
                    If Gly < Gly_Low Then
                        Gly_Low = Gly
                    End If
                    If Gly > Gly_High Then
                        Gly_High = Gly
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same in-place separator conversion as P86_PunktKommaWandlung.
    ''' </summary>
    Public Shared Sub P91_PunktKommaWandlung(ByRef text As String)
        ' Text mit falschen Dez Komma oder Punkt Trennern korrigieren
        ' Dez Trenner sofern falsch durch richtigen ersetzen
        Dim Index_9 As Byte
        For Index_9 = 1 To Len(text)
            If DezTrenn = "," Then
                If Mid(text, Index_9, 1) = "." Then
                    Mid(text, Index_9, 1) = ","
                End If
            Else
                If Mid(text, Index_9, 1) = "," Then
                    Mid(text, Index_9, 1) = "."
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: "Breite=120" gives Parameter "Breite" and ParmInhalt "120". Without any "=", the
    ''' second loop finds nothing and ParmInhalt receives the same text as Parameter.
    ''' </summary>
    Public Shared Sub P92_ParmSeparieren(ByVal Parmsatz As String, ByRef Parameter As String, ByRef ParmInhalt As String)
        Dim Par_Befehl As String = "                    "
        Dim Index_1, Zähler2 As Short
        Dim Länge As Short = 1

        ' Zerlegung Parmsatz in Parameter und Parameterinhalt nach '='
        For Index_1 = 1 To Len(Parmsatz) - 1
            ' The name ends at "=" or at two spaces. The loop stops one before the end, so the
            ' last character never joins the name.
            If Mid(Parmsatz, Index_1, 1) = "=" Or Mid(Parmsatz, Index_1, 2) = "  " Then
                Exit For
            End If
            Mid(Par_Befehl, Länge, 1) = Mid(Parmsatz, Index_1, 1)
            Länge = Länge + 1
        Next

        ' The Mid statement cannot lengthen the 20-space buffer, so names are cut to 20
        ' characters.
        Parameter = RTrim(Par_Befehl)

        ' Starts where the name ended and takes the value after the first "=" up to two spaces or
        ' the end, cut to the 250-character buffer.
        For Index_1 = Länge To Len(Parmsatz) - 1
            If Mid(Parmsatz, Index_1, 1) = "=" Then   ' isolierung des Parameterinhaltes
                Par_Befehl = " "
                Par_Befehl = Par_Befehl.PadRight(250, " "c)
                Länge = 1
                For Zähler2 = Index_1 + 1 To Len(Parmsatz)
                    If Mid(Parmsatz, Zähler2, 2) = "  " Then
                        Exit For
                    End If
                    Mid(Par_Befehl, Länge, 1) = Mid(Parmsatz, Zähler2, 1)
                    Länge = Länge + 1
                Next
                Exit For
            End If
        Next
        ParmInhalt = RTrim(Par_Befehl)
    End Sub

    ''' <summary>
    ''' P98 resets the error fields before kind, code and detail flag are set, and P99 handles them
    ''' afterwards, so this order matters.
    ''' </summary>
    Public Shared Sub P93_TextHandbuchReaderFehlt()
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "E"
        Fehl_Code = "E-C01-P9300"
        Fehl_Detail = True
        P99_FehlerBehandlung()
    End Sub

    ''' <summary>
    ''' Fills slots 0 to 15 for each of the four columns 0 to 3, 64 loads in all. Each call to
    ''' Image.FromFile gives every slot its own image, and a missing file raises an exception. Slots
    ''' 12 and 13 reuse the straight bitmap, and 14 and 15 the diagonal one.
    ''' </summary>
    Public Shared Sub P94_DrehsymboleLesen()
        Dim Zähler As Byte = 0
        Do
            DrSym_Bild(0, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Gerade.bmp"))
            DrSym_Bild(1, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Bogen.bmp"))
            DrSym_Bild(2, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Diag_Diagonal.bmp"))
            DrSym_Bild(3, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Ende.bmp"))
            DrSym_Bild(4, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Abzw_Gerade.bmp"))
            DrSym_Bild(5, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Abzw_Diagonal.bmp"))
            DrSym_Bild(6, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Dreiweg.bmp"))
            DrSym_Bild(7, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Verzweig.bmp"))
            DrSym_Bild(8, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Kreuz.bmp"))
            DrSym_Bild(9, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_DiagKreuz.bmp"))
            DrSym_Bild(10, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_BahnSt1.bmp"))
            DrSym_Bild(11, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_BahnSt2.bmp"))
            DrSym_Bild(12, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Gerade.bmp"))
            DrSym_Bild(13, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Gerade.bmp"))
            DrSym_Bild(14, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Diag_Diagonal.bmp"))
            DrSym_Bild(15, Zähler) = System.Drawing.Image.FromFile(SystemPfad(Pfad_PlanEx & "Symbole\" & "SymDreh_Diag_Diagonal.bmp"))
            Zähler = Zähler + 1
        Loop Until Zähler > 3
    End Sub

    ''' <summary>
    ''' Rectangle.ToString gives text like "{X=0,Y=0,Width=1920,Height=1040}", which is scanned for
    ''' the width and height values.
    ''' </summary>
    Public Shared Sub P95_BildschirmAufloesung()
        Dim scr As Screen
        Dim Screen_String As String = Nothing
        Dim Screen_Width_String As String = "      "
        Dim Screen_Height_String As String = "      "
        Dim Index_1 As Byte

        ' Arbeitsbereich des primären Monitors ermitteln
        For Each scr In Screen.AllScreens
            If scr.Primary Then
                Screen_String = scr.WorkingArea.ToString
            End If
        Next

        ' Interpretation Screen_String
        For Index_1 = 1 To Len(Screen_String)
            ' Exactly four characters follow each label, so values up to 9999 come through: width
            ' 800 gives "800,".
            If Mid(Screen_String, Index_1, 6) = "Width=" Then
                Screen_Width_String = Mid(Screen_String, Index_1 + 6, 4)
            End If
            If Mid(Screen_String, Index_1, 7) = "Height=" Then
                Screen_Height_String = Mid(Screen_String, Index_1 + 7, 4)
            End If
        Next

        For Index_1 = 1 To Len(Screen_Width_String)
            ' Non-digits become spaces, so "800," turns into "800 ", which Convert.ToInt16 accepts
            ' as 800 because surrounding whitespace is allowed.
            If Mid(Screen_Width_String, Index_1, 1) > "9" Or Mid(Screen_Width_String, Index_1, 1) < "0" Then
                Mid(Screen_Width_String, Index_1, 1) = " "
            End If
        Next

        For Index_1 = 1 To Len(Screen_Height_String)
            If Mid(Screen_Height_String, Index_1, 1) > "9" Or Mid(Screen_Height_String, Index_1, 1) < "0" Then
                Mid(Screen_Height_String, Index_1, 1) = " "
            End If
        Next

        BildBreite = Convert.ToInt16(Screen_Width_String)
        BildHöhe = Convert.ToInt16(Screen_Height_String)

    End Sub

End Class
