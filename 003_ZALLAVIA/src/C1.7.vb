' Keeps the station-target tables, route tables and settings of class C1 in shared fields, which
' these routines fill and read. P14 grows the parallel StaZi arrays one slot at a time, and P16
' and P17 use them to find a signal for a track and to classify where a signal sits on a
' connection. P18 turns that classification and a signal position flag into a counter-direction
' flag. P28 takes the layout name from a path, and P36 splits fixed-width route strings into
' temporary arrays. P44, with P45, reads key=value settings, and P47 fills the TELLAVEL symbol
' tables from a column-based text file.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Imports System.IO.File
Imports System.Drawing.Drawing2D
Partial Public Class C1

    '   **************************************
    Public Shared Sub P14_StaZiIndexErhoehen()
        '   Datum:      16.02.2009
        '   Function:   Erhöht den Index-Zeiger des Station-Zielmadaus.
        '               Falls der "aktuelle Index" größer als der "zugeteilte Speicherplatz"
        '               wird, wird die Dimensionierung des Feldes StaZi um 10 erweitert.

        StaZi_Ind = StaZi_Ind + 1
        ' StaZi_Ind is the slot about to be filled, and StaZi_Dim is the highest allocated index.
        ' For example, with Ind 9 and Dim 9 the increment gives 10, which is greater than 9, so
        ' every parallel array grows to 19.
        If StaZi_Ind > StaZi_Dim Then
            StaZi_Dim = StaZi_Dim + 10
            ReDim Preserve StaZi_Signal(StaZi_Dim)
            ReDim Preserve StaZi_GleisIndex(StaZi_Dim)
            ReDim Preserve StaZi_GleisID(StaZi_Dim)
            ReDim Preserve StaZi_Typ(StaZi_Dim)
            ReDim Preserve StaZi_Gleis_X(StaZi_Dim)
            ReDim Preserve StaZi_Gleis_Y(StaZi_Dim)
            ReDim Preserve StaZi_SignalRicht(StaZi_Dim)
            ReDim Preserve StaZi_Gleis_P(StaZi_Dim)
            ReDim Preserve StaZi_SigKzFunc(StaZi_Dim)
            ' ReDim Preserve can only change the last dimension, so the first bound of these
            ' two-dimensional arrays must stay at 10.
            ReDim Preserve StaZi_SigFunCode(10, StaZi_Dim)
            ReDim Preserve StaZi_SigFunName(10, StaZi_Dim)
            ReDim Preserve StaZi_SchaSi_X(StaZi_Dim)
            ReDim Preserve StaZi_SchaSi_Y(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_Signal(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_Start(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_Ziel(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_RiUm(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_StartAuswWeiNr(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_StartAuswWeiGl(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_ZielAuswWeiNr(StaZi_Dim)
            ReDim Preserve StaZi_TELLAVEL_ZielAuswWeiGl(StaZi_Dim)
            ReDim Preserve StaZi_StopSignalNr(StaZi_Dim)

            ReDim Preserve StaZi_KontaktAdrAnmeld(StaZi_Dim)   '01.11.2013
            ReDim Preserve StaZi_KontaktAdrAbmeld(StaZi_Dim)   '01.11.2013
            ReDim Preserve StaZi_KontRichtAnmeld(StaZi_Dim)   '01.11.2013
            ReDim Preserve StaZi_KontRichtAbmeld(StaZi_Dim)   '01.11.2013

        End If

        '-------------------------------------------------------------------------------------------------------
        'es wird eine '255 im Feld StaZi_Gleis_x[index] abgelegt.
        'Damit kann beim Erzeugen der Datei einfach geprüft werden, ob ein Element gefüllt wurde.
        'Da "Index und Dimension" ja nicht immer gleich laufen geht der Vergleich nicht immer auf,
        'so dass beim Erzeugen der Datei "GBSPLAN.V10" leere Elemente bzw. falsche Gleisbezüge erzeugt wurden.
        '-------------------------------------------------------------------------------------------------------
        For i As Short = StaZi_Ind To StaZi_Dim
            ' The 255 marker also overwrites the slot just reached, so callers must write
            ' StaZi_Gleis_X after this call. In the example above, slots 10 to 19 are marked.
            StaZi_Gleis_X(i) = 255
        Next

    End Sub

    '   **************************************
    Public Shared Sub P16_BrueckeGleisNrZuSignalNr(ByVal pGldsIndex As Integer, _
                               ByRef pSignalSymbol As String, ByRef pStaZi_Ind As Short)
        '   wenn BrückenNr = Anschlussort_Nr:   Ermittle SignalNr aus SignalSymbol von eben diesem StaZiel-Eintrag

        Dim n As Short
        ' The ByRef parameter is the loop counter itself. On a match the caller gets the matching
        ' index; without one the caller gets StaZi_Ind and pSignalSymbol is left unchanged.
        For pStaZi_Ind = 0 To StaZi_Ind - 1
            If (pGldsIndex = StaZi_GleisIndex(pStaZi_Ind)) Then
                '   Gleichheit Gleisnummer und AnschlussortNummer festgestellt.
                n = CShort(Mid(StaZi_Signal(pStaZi_Ind), 2, 4))
                ' Characters 2 to 5 of the stored signal are read as a number and then rewritten
                ' without leading zeros, so "0042" becomes "S42". CShort throws if those
                ' characters are not numeric.
                pSignalSymbol = "S" + n.ToString("###0")
                Exit Sub
            End If
        Next pStaZi_Ind
    End Sub

    '   **************************************
    Public Shared Sub P17_AnschlussortFolgeGleisFestlegen _
    (ByVal p_Af_Gleis_Index As Short, ByVal p_Verb_Index As Short, ByRef p_Ao_Ende As String)
        '   Ermittele Lage eines Signales relativ zur Gleisgeometrie der Station
        '   'GA' = Gleis-Ausgang
        '   'GE' = Gleis-Ende
        '   'AB' = Abzweig-Zweig
        '   'KO' = Kreuzung-Zweig

        KzFehler = False

        ' The cases are tested in order, so an ID that equals both the start and the end of the
        ' connection yields "GA".
        Dim GleisId As Short = CShort(EEP_GleisId(p_Af_Gleis_Index))
        Select Case GleisId
            Case EEP_VerbAnf_MitID(p_Verb_Index) : p_Ao_Ende = "GA"
            Case EEP_VerbEnde_MitID(p_Verb_Index) : p_Ao_Ende = "GE"
            Case Else
                ' The track type is looked up with the connection index, not with the track index.
                Select Case EEP_GleisTyp(p_Verb_Index)
                    ' These types leave p_Ao_Ende unchanged and raise no error, so the caller
                    ' keeps whatever value it passed in.
                    Case "B"c, "G"c, "K"c, "Y"c : Exit Sub   '   im direkten Verbindungsverlauf kein Anschlussort Ausgang.
                    Case "W"c, "X"c
                        If GleisId = EEP_VerbEndA_MitID(p_Verb_Index) Then
                            p_Ao_Ende = "AB"
                            Exit Sub
                        End If
                    Case "D"c
                        If GleisId = EEP_VerbEndA_MitID(p_Verb_Index) Then
                            p_Ao_Ende = "AB"
                            Exit Sub
                        ElseIf GleisId = EEP_VerbEndK_MitID(p_Verb_Index) Then
                            p_Ao_Ende = "KO"
                            Exit Sub
                        End If
                End Select
                ' This point is reached for W, X or D tracks whose ID matches no branch, and for
                ' any type not listed above. p_Ao_Ende stays unchanged.
                P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"c
                Fehl_Code = "A-R00-P1701"
                Fehl_Inserts(0) = p_Af_Gleis_Index.ToString   '   Gleis-Index
                Fehl_Inserts(1) = p_Verb_Index.ToString         '   Verbindungsllinien_Index
                Fehl_Detail = False

                '*******************************************************************************************
                P99_FehlerBehandlung()
                ' KzFehler is set only after P99 has run, and it was cleared on entry, so it
                ' reflects this call alone.
                KzFehler = True
        End Select

    End Sub

    '   **************************************
    Public Shared Sub P18_SignalGegenRichtungFeststellen _
    (ByVal AnSchlOrt As String, ByVal SigLage As Char, ByRef KzGegRich As Boolean)
        '   Bestimme Gegenrichtung eines Signals relativ zur Geometrie und Richtung eines Fahrweges.

        KzGegRich = False
        ' KzGegRich becomes True only for "GA" with position "1", or for any other place with
        ' position "0". Any other position value gives False.
        Select Case AnSchlOrt
            Case "GA"
                If SigLage = "1" Then KzGegRich = True
            Case Else
                If SigLage = "0" Then KzGegRich = True
        End Select

    End Sub

    '   **************************************
    Public Shared Sub P28_EEPAnlagenNamenExtrahieren()
        '   Extrahiere Namen nach dem letztem "\" und vor dem Extender ".anl3"

        '**************************************************************
        Dim i As Short = 1
        ' Each "\" (or the system's own separator) discards the text collected so far, so only the
        ' last path segment remains: "D:\Anlagen\Test.anl3" gives "Test".
        Do
            If Mid(EEPAnl_PfadUndName, i, 1) = "\" Or Mid(EEPAnl_PfadUndName, i, 1) = IO.Path.DirectorySeparatorChar Then
                ' Characters are added to whatever TELLAVEL_Anlage held on entry until the first
                ' separator clears it.
                TELLAVEL_Anlage = Nothing
            Else
                TELLAVEL_Anlage = TELLAVEL_Anlage + Mid(EEPAnl_PfadUndName, i, 1)
                '-----------------------------------------------------------------------------------
                If Mid(EEPAnl_PfadUndName, i + 1, 5) = ".anl3" Then
                    EEPAnl_Name = TELLAVEL_Anlage
                    Exit Sub
                End If
            End If
            i = i + 1
        Loop While i <= Len(EEPAnl_PfadUndName)
    End Sub

    '   **************************************
    Public Shared Sub P36_TempWegeTabelleAufbauen(ByVal y As Byte, ByVal x As Short)
        ' Es wird eine TEMPorÄre TABELLE mit den Informationen der Wege-Records 
        ' der Tabelle DiPla_Weg aufgebaut.

        Dim IndexDiPla_Weg_I As Short = 1   '   Layer/Project
        Dim IndexDiPla_Weg_K As Short = 1   'WEG-Kennung'"A", "D", "0"
        Dim IndexDiPla_Weg_O As Short = 1   'WEG-Ort'"AB", KO", "  "

        ' Each call resets the four temporary arrays to a single slot, so earlier contents are
        ' discarded.
        ReDim Temp_Weg_I(0)   '   Initial bzw. letzter benutzter Array-Speicherplatz.
        ReDim Temp_Weg_K(0)
        ReDim Temp_Weg_W(0)
        ReDim Temp_Weg_O(0)

        Temp_Weg_Ind = 0 : Temp_Weg_Dim = 0

        Do While (IndexDiPla_Weg_I <= Len(Trim(DiPla_Weg_I(y, x))))
            Temp_Weg_I(Temp_Weg_Ind) = Mid(DiPla_Weg_I(y, x), IndexDiPla_Weg_I, 5)
            Temp_Weg_K(Temp_Weg_Ind) = Mid(DiPla_Weg_K(y, x), IndexDiPla_Weg_K, 1)
            ' The W string has the same two-column spacing as K, so it reuses the K position.
            Temp_Weg_W(Temp_Weg_Ind) = Mid(DiPla_Weg_W(y, x), IndexDiPla_Weg_K, 1)
            Temp_Weg_O(Temp_Weg_Ind) = Mid(DiPla_Weg_O(y, x), IndexDiPla_Weg_O, 2)

            Temp_Weg_Ind = Temp_Weg_Ind + 1
            ' Growing by 10 once Ind passes Dim keeps a free slot at Temp_Weg_Ind. After the first
            ' entry Ind is 1, which is greater than 0, so Dim becomes 10.
            If (Temp_Weg_Ind > Temp_Weg_Dim) Then
                Temp_Weg_Dim = Temp_Weg_Dim + 10
                ReDim Preserve Temp_Weg_I(Temp_Weg_Dim)   '   Initial bzw. letzter benutzter Array-Speicherplatz.
                ReDim Preserve Temp_Weg_K(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_W(Temp_Weg_Dim)
                ReDim Preserve Temp_Weg_O(Temp_Weg_Dim)
            End If
            ' Each entry takes 5 characters plus a separator in I, 1 plus a separator in K and W,
            ' and 2 plus a separator in O.
            IndexDiPla_Weg_I = IndexDiPla_Weg_I + 6
            IndexDiPla_Weg_K = IndexDiPla_Weg_K + 2
            IndexDiPla_Weg_O = IndexDiPla_Weg_O + 3

        Loop

    End Sub

    ''' <summary>
    ''' The ByRef parameter KzFehler is never assigned here. The error flag that is reset is the
    ''' shared field C1.KzFehler.
    ''' </summary>
    Public Shared Sub P44_ParameterLesen(ByRef KzFehler As Boolean)
        '   Parameter für die Erzeugung der landschaftlichen Darstllung lesen.

        Dim Parmsatz As String = Nothing
        Dim Parameter As String = Nothing
        Dim ParmInhalt As String = Nothing
        Dim DSName As String = Nothing

        C1.KzFehler = False
        ' Pfad_PlanEx is joined by plain concatenation, so it must end with a directory separator.
        If (Pfad_PlanEx = Nothing) Or (Pfad_PlanEx = "") Then
            DSName = "C:\Programme\PlanEx\Einstellungen\Parameter_310.txt"
        Else
            DSName = Pfad_PlanEx + "Einstellungen\Parameter_310.txt"
        End If
        ' OpenText throws if the file is missing, and this happens before the Try, so there is no
        ' reader to close in that case.
        Dim AStreamReader As IO.StreamReader = IO.File.OpenText(DSName)
        Try

        ' Peek returns -1 at end of file, so every line is passed to P45. Parameter names that are
        ' not listed below are ignored.
        Do While AStreamReader.Peek() > -1

            Parmsatz = AStreamReader.ReadLine

            P45_ParmSeparieren(Parmsatz, Parameter, ParmInhalt)

            Select Case Parameter
                Case "PathReader"
                    ' Pfad_PDF is changed only when the file names a reader path other than this
                    ' fixed one. Otherwise it keeps its current value.
                    If ParmInhalt <> "C:\Programme\Adobe\Reader 10.0\Reader\AcroRd32.exe" Then
                        Pfad_PDF = ParmInhalt
                    End If
                Case "TELLAVELHoehe"
                    ' CShort and CByte throw on non-numeric content, and TELLAVELSynch must lie in 0 to
                    ' 255.
                    TELLAVEL_Hoehe = CShort(ParmInhalt)
                Case "TELLAVELSynch"
                    TELLAVEL_SynchronZeit = CByte(ParmInhalt)
                Case "BS1DKWLat"
                    ' Only an exact "J" enables the option; any other content, including an empty
                    ' value, disables it.
                    If ParmInhalt = "J" Then
                        BS1_DKW_Laterne = True
                    Else
                        BS1_DKW_Laterne = False
                    End If
            End Select

        Loop
        Finally
            AStreamReader.Close()
        End Try

        If sTest = True Then
        Else
        End If

    End Sub

    ''' <summary>
    ''' The name is copied character by character into a 20-blank buffer until "=" or two blanks.
    ''' The value is then copied into a 250-blank buffer up to two blanks or the end of the line.
    ''' For "TELLAVELHoehe=12" (length 16) the first loop stops at column 14, and the value is
    ''' columns 15 to 16, "12".
    ''' </summary>
    Public Shared Sub P45_ParmSeparieren(ByRef Parmsatz As String, ByRef Parameter As String, ByRef ParmInhalt As String)
        '   Aufspalten des Parmsatzes in Parameter und Parameterinhalt

        Dim Para As String = "                    "
        ' ParmInhLen counts copied name characters plus one. Because copying starts at column 1,
        ' it ends equal to the column where the name loop stopped.
        Dim ParmInhLen As Short = 1

        For d As Short = 1 To CShort(VB.Len(Parmsatz) - 1)
            ' The name loop runs only to length minus one, so a line of 0 or 1 characters skips
            ' it. An empty line gives Parameter = "" and ParmInhalt = "".
            If Mid(Parmsatz, d, 1) = "=" Or Mid(Parmsatz, d, 2) = "  " Then
                Exit For
            Else
                Mid(Para, ParmInhLen, 1) = Mid(Parmsatz, d, 1)
                ParmInhLen = ParmInhLen + 1
            End If
        Next

        Parameter = RTrim(Para)

        ' The search for "=" starts where the name ended, so it also finds an "=" placed after
        ' blanks that follow the name.
        For p As Short = ParmInhLen To CShort(VB.Len(Parmsatz) - 1)
            If Mid(Parmsatz, p, 1) = "=" Then
                Para = " "
                ' The buffer is refilled with blanks so that no name characters remain in front of
                ' the value.
                Para = Para.PadRight(250)      ' Pufferfeld mit Blanks vorbelegen 
                ParmInhLen = 1
                For f As Short = p + 1 To CShort(VB.Len(Parmsatz))
                    '   Für den Fall, dass der Parameterinhalt und evtl.folgende Inhalte durch "  " abgetrennt sind!
                    If Mid(Parmsatz, f, 2) = "  " Then
                        Exit For
                    End If
                    Mid(Para, ParmInhLen, 1) = Mid(Parmsatz, f, 1)
                    ParmInhLen = ParmInhLen + 1
                Next
                Exit For
            End If
        Next

        ' RTrim removes the unused padding of whichever buffer Para holds at this point.
        ParmInhalt = RTrim(Para)

    End Sub

    '   ************************************************
    Public Shared Sub P47_TELLAVEL_SymbolTabelleAufbauen(ByRef KzFehler As Boolean, ByVal DSName As String)
        '   Lesen der Parameterdatei "TELLAVEL_Parm_V10.Txt" und Aufbau der Tabelle "TELLAVEL_Symbole"

        Dim c As Byte
        Dim u As Byte
        Dim Textzeile As String

        ' DSName is overwritten here, so the value passed in is never used. A missing file sets
        ' the shared field C1.KzFehler, not the ByRef parameter.
        If (Pfad_PlanEx = Nothing) Or (Pfad_PlanEx = "") Then
            DSName = "C:\Programme\PlanEx\Einstellungen\TELLAVEL_Parm_V10.txt"
        Else
            DSName = Pfad_PlanEx + "Einstellungen\TELLAVEL_Parm_V10.txt"
        End If
        If IO.File.Exists(DSName) = True Then
        Else
            C1.KzFehler = True
            Exit Sub
        End If
        ' ReDim without Preserve clears all tables on each call. Any symbol field not given in the
        ' file keeps its default.
        ReDim TELLAVELSym_Nr(40, 3), TELLAVELSym_Name(40, 3), TELLAVELSym_Typ(40, 3)
        ReDim TELLAVELSym_GGA(40, 3), TELLAVELSym_GWF(40, 3), TELLAVELSym_GWA(40, 3), TELLAVELSym_GWX(40, 3)
        ReDim TELLAVELSym_GKG(40, 3), TELLAVELSym_GKD(40, 3), TELLAVELSym_GKAG(40, 3), TELLAVELSym_GKGA(40, 3)
        ReDim TELLAVELSym_GDO(40, 3), TELLAVELSym_GDU(40, 3), TELLAVELSym_RGA(40, 3), TELLAVELSym_RWF(40, 3)
        ReDim TELLAVELSym_RWA(40, 3), TELLAVELSym_RWX(40, 3), TELLAVELSym_RKG(40, 3), TELLAVELSym_RKD(40, 3)
        ReDim TELLAVELSym_RKAG(40, 3), TELLAVELSym_RKGA(40, 3), TELLAVELSym_RDO(40, 3), TELLAVELSym_RDU(40, 3)
        If (Pfad_PlanEx = Nothing) Or (Pfad_PlanEx = "") Then
            DSName = "C:\Programme\PlanEx\Einstellungen\TELLAVEL_Parm_V10.txt"
        Else
            DSName = Pfad_PlanEx + "Einstellungen\TELLAVEL_Parm_V10.txt"
        End If
        Dim AStreamReader As IO.StreamReader = IO.File.OpenText(DSName)
        Try

        Do While AStreamReader.Peek() > -1

            Textzeile = AStreamReader.ReadLine

            ' Lines starting with "-" only start a new sequence in the file and store nothing.
            If Mid(Textzeile, 1, 1) = "-" Then
                '   Verteiler:  "Start einer neuen Symbolsequenz 01-0"
                '   Substring:  "X x.x"
            Else
                '   Weichengeometriezeile
                c = CByte(Mid(Textzeile, 1, 2))   '   begrenzt auf 40er Seitenweichen ist aber kein Problem!
                ' Columns 1-2 give the first index (0 to 40) and column 3 gives the second (0 to
                ' 3). Values outside these bounds fall outside the arrays.
                u = CByte(Mid(Textzeile, 3, 1))
                TELLAVELSym_Nr(c, u) = Mid(Textzeile, 1, 3)   '   '01-0'
                ' Columns 5-49 hold the file name, stored with the prefix "TELLAVEL\", and columns
                ' 50-52 hold the type.
                TELLAVELSym_Name(c, u) = "TELLAVEL\" + RTrim(Mid(Textzeile, 5, 45))   '   Dateiname
                TELLAVELSym_Typ(c, u) = Mid(Textzeile, 50, 3)   '    W3L/W3R/ESW/DKW/W2T/ DK3/ DSW/ DK5/ DK7/ DK9/
                ' Twenty single-digit fields follow every 4 columns from 56 to 132. Each one is
                ' stored as digit plus one, so a stored value of 0 marks a blank field. A line
                ' must reach column 132, because Mid past the end returns an empty string, which
                ' passes the blank test and makes CByte throw.
                If Mid(Textzeile, 56, 1) <> " " Then
                    TELLAVELSym_GGA(c, u) = CByte(Mid(Textzeile, 56, 1)) + 1
                End If
                If Mid(Textzeile, 60, 1) <> " " Then
                    TELLAVELSym_GWF(c, u) = CByte(Mid(Textzeile, 60, 1)) + 1
                End If
                If Mid(Textzeile, 64, 1) <> " " Then
                    TELLAVELSym_GWA(c, u) = CByte(Mid(Textzeile, 64, 1)) + 1
                End If
                If Mid(Textzeile, 68, 1) <> " " Then
                    TELLAVELSym_GWX(c, u) = CByte(Mid(Textzeile, 68, 1)) + 1
                End If
                If Mid(Textzeile, 72, 1) <> " " Then
                    TELLAVELSym_GKG(c, u) = CByte(Mid(Textzeile, 72, 1)) + 1
                End If
                If Mid(Textzeile, 76, 1) <> " " Then
                    TELLAVELSym_GKD(c, u) = CByte(Mid(Textzeile, 76, 1)) + 1
                End If
                If Mid(Textzeile, 80, 1) <> " " Then
                    TELLAVELSym_GKAG(c, u) = CByte(Mid(Textzeile, 80, 1)) + 1
                End If
                If Mid(Textzeile, 84, 1) <> " " Then
                    TELLAVELSym_GKGA(c, u) = CByte(Mid(Textzeile, 84, 1)) + 1
                End If
                If Mid(Textzeile, 88, 1) <> " " Then
                    TELLAVELSym_GDO(c, u) = CByte(Mid(Textzeile, 88, 1)) + 1
                End If
                If Mid(Textzeile, 92, 1) <> " " Then
                    TELLAVELSym_GDU(c, u) = CByte(Mid(Textzeile, 92, 1)) + 1
                End If
                If Mid(Textzeile, 96, 1) <> " " Then
                    TELLAVELSym_RGA(c, u) = CByte(Mid(Textzeile, 96, 1)) + 1
                End If
                If Mid(Textzeile, 100, 1) <> " " Then
                    TELLAVELSym_RWF(c, u) = CByte(Mid(Textzeile, 100, 1)) + 1
                End If
                If Mid(Textzeile, 104, 1) <> " " Then
                    TELLAVELSym_RWA(c, u) = CByte(Mid(Textzeile, 104, 1)) + 1
                End If
                If Mid(Textzeile, 108, 1) <> " " Then
                    TELLAVELSym_RWX(c, u) = CByte(Mid(Textzeile, 108, 1)) + 1
                End If
                If Mid(Textzeile, 112, 1) <> " " Then
                    TELLAVELSym_RKG(c, u) = CByte(Mid(Textzeile, 112, 1)) + 1
                End If
                If Mid(Textzeile, 116, 1) <> " " Then
                    TELLAVELSym_RKD(c, u) = CByte(Mid(Textzeile, 116, 1)) + 1
                End If
                If Mid(Textzeile, 120, 1) <> " " Then
                    TELLAVELSym_RKAG(c, u) = CByte(Mid(Textzeile, 120, 1)) + 1
                End If
                If Mid(Textzeile, 124, 1) <> " " Then
                    TELLAVELSym_RKGA(c, u) = CByte(Mid(Textzeile, 124, 1)) + 1
                End If
                If Mid(Textzeile, 128, 1) <> " " Then
                    TELLAVELSym_RDO(c, u) = CByte(Mid(Textzeile, 128, 1)) + 1
                End If
                If Mid(Textzeile, 132, 1) <> " " Then
                    TELLAVELSym_RDU(c, u) = CByte(Mid(Textzeile, 132, 1)) + 1
                End If

            End If

        Loop
        Finally
            ' Finally closes the reader even when a conversion throws, and the exception then goes
            ' on to the caller.
            AStreamReader.Close()
        End Try

    End Sub


End Class '  Partial Class C1
