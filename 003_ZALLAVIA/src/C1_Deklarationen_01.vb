' Resets and loads the shared tables that the rest of C1 works from. P55 clears the conflict
' arrays and the 101 plan slots with their route steps. P58 and P76 fill index tables from
' fixed-column text files below Pfad_PlanEx, skipping lines that start with "-" and reading most
' fields as single digits with CByte. P60 widens the route arrays by ten columns and depends on
' P55 having marked unused slots with a start track of 255. P77 and P78 derive rotation and
' curvature tables from GlAnl_Winkel and GlAnl_Radius, and P81 normalises a signal parameter
' string.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO

Imports System
Imports Microsoft.VisualBasic

Partial Public Class C1

    '--------------------------------------------------------------------------------------------------------------------------
    '                                           FROMBlock-Feldnummer:

    '                                           FROMBlock-Feldnummer:

    '--------------------------------------------------------------------------------------------------------------------------

    '****************************************************************************************************************************
    '
    '    Dienstpläne löschen
    '
    '****************************************************************************************************************************
    Public Shared Sub P55_DienstPlanLoeschen(ByVal KzSignaleLoeschen As Boolean)

        Dim I As Byte
        Dim K As Short
        Dim W As Short
        Dim Z As Short
        Dim L As Byte
        Dim S As Short

        ' Each conflict array is reallocated with bounds (100, 0), so its old content is
        ' discarded. Its matching DiPla_Dim* counter is set back to zero with it.
        ReDim DiPla_KonfliktKnoten(100, 0)
        ReDim DiPla_KonfliktKnoWeg1(100, 0)
        ReDim DiPla_KonfliktKnoWeg2(100, 0)
        DiPla_DimKnoten = 0
        DiPla_DimKnoWeg1 = 0
        DiPla_DimKnoWeg2 = 0

        ReDim DiPla_KonfliktWeichen(100, 0)
        ReDim DiPla_KonfliktWeichWeg1(100, 0)
        ReDim DiPla_KonfliktWeichWeg2(100, 0)
        ReDim DiPla_KonfliktWeiStat(100, 0)
        ReDim DiPla_KonfliktWeiRich(100, 0)
        ReDim DiPla_KonfliktWeiVerz(100, 0)
        ReDim DiPla_KonfliktWeiStatWeg1(100, 0)
        ReDim DiPla_KonfliktWeiRichWeg1(100, 0)
        ReDim DiPla_KonfliktWeiVerzWeg1(100, 0)
        ReDim DiPla_KonfliktWeiAusrWeg1(100, 0)
        ReDim DiPla_KonfliktWeiSymbWeg1(100, 0)
        ReDim DiPla_KonfliktWeiStatWeg2(100, 0)
        ReDim DiPla_KonfliktWeiRichWeg2(100, 0)
        ReDim DiPla_KonfliktWeiVerzWeg2(100, 0)
        ReDim DiPla_KonfliktWeiSymbWeg2(100, 0)
        ReDim DiPla_KonfliktWeiAusrWeg2(100, 0)
        DiPla_DimWeichen = 0
        DiPla_DimWeichWeg1 = 0
        DiPla_DimWeichWeg2 = 0

        ReDim DiPla_KonfliktPassZie(100, 0)
        DiPla_DimPassZie = 0

        ' The per-switch and per-node count arrays shrink to a single zero element, and their
        ' index and size counters restart at zero.
        ReDim Wei_AnzProWeiche(0)
        Wei_AnzProWeiche(0) = 0
        Wei_Ind = 0
        Wei_Dim = 0
        ReDim Kno_AnzProKnoten(0)
        Kno_AnzProKnoten(0) = 0
        Kno_Ind = 0
        Kno_Dim = 0

        ' Resets all 101 plan slots, 0 to 100. Start and target tracks get 255, which P60 reads as
        ' the end of the used slots. Every route step from 0 to the current DiPla_DimWeg gets
        ' coordinates 255, flags False and the letter "X".
        S = 0
        Do While S <= 100
            DiPla_StartGleis(S) = 255
            DiPla_RichtUmkehr(S) = False
            DiPla_Verzoegerung(S) = 0
            DiPla_WendeVerz(S) = 0
            DiPla_SigStHalt(S) = 0
            DiPla_SigStFahrt(S) = 0
            DiPla_Sigkmh(S) = 0
            DiPla_SigStFoZiHalt(S) = 0
            DiPla_SigStFoZiFahrt(S) = 0
            DiPla_SigFokmh(S) = 0
            DiPla_SigRichtung(S) = " "
            DiPla_ZielGleise(S) = 255
            For I = 0 To DiPla_DimWeg
                DiPla_Weg_X(S, I) = 255
                DiPla_Weg_Y(S, I) = 255
                DiPla_Weg_N(S, I) = False
                DiPla_Weg_M(S, I) = False
                DiPla_Weg_S(S, I) = False
                DiPla_Weg_V(S, I) = "X"
                DiPla_Weg_W(S, I) = "X"
                DiPla_Weg_R(S, I) = "X"
            Next I
            S = S + 1
        Loop

        ' The 52 StaZi entries, 0 to 51, are set to 255 only when the caller asks for it.
        ' Otherwise they keep their values across the reset.
        If KzSignaleLoeschen = True Then
            S = 0
            Do While S <= 51
                StaZi_Gleis_X(S) = 255
                StaZi_Gleis_Y(S) = 255
                StaZi_Gleis_P(S) = 255
                StaZi_SchaSi_X(S) = 255
                StaZi_SchaSi_Y(S) = 255
                S = S + 1
            Loop
        End If

        ' Index and counters restart, so later filling begins at slot 0 again.
        DiPla_Index = 0

        AnzZiele = 0
        AnzSteuerGleise = 0

    End Sub

    '**************************************************************************************************************************
    'Programm zum Einlesen der Validierungweche
    '
    '         20.04.16    bis  09.03.10
    '**************************************************************************************************************************
    Public Shared Sub P58_ValidierungsTabEinlesen()

        Dim Datei, Zeile As String
        Dim StartZeile As Byte
        Dim I As Byte
        Dim J As Byte
        Dim Gl(5) As Byte
        Dim Reader As System.IO.StreamReader


        ' OpenText runs before the Try, so a missing file raises before any reader exists and
        ' there is nothing to close.
        Datei = Pfad_PlanEx & "Einstellungen\Validierung2.txt"
        Reader = System.IO.File.OpenText(Datei)
        Try

        Do While Reader.Peek() > -1
            ' The appended line break lies past every column read below, so the Mid positions are
            ' unaffected.
            Zeile = Reader.ReadLine() _
            & System.Environment.NewLine
            ' Lines starting with "-" are skipped. Columns 1–2 give the first index and column 3
            ' the second index.
            If Mid(Zeile, 1, 1) <> "-" Then
                StartZeile = CByte(Mid(Zeile, 1, 2))
                J = CByte(Mid(Zeile, 3, 1))
                ' For each I, columns I+5 and I+12 (I = 0 to 5) and column I+19 (I = 0 to 7) are
                ' read as single digits. For example, I = 2 reads column 7 into ValiTab, column 14
                ' into GlNrTab and column 21 into GlNrTab_SK. A blank or non-digit in any of these
                ' columns makes CByte throw.
                For I = 0 To 7
                    If I < 6 Then
                        ValiTab(StartZeile, J, I) = CByte(Mid(Zeile, I + 5, 1))
                        GlNrTab(StartZeile, J, I) = CByte(Mid(Zeile, I + 12, 1))
                    End If
                    GlNrTab_SK(StartZeile, J, I) = CByte(Mid(Zeile, I + 19, 1))
                Next I
            End If
        Loop

        Finally
        ' Runs even when a conversion above throws, so the file is closed before the exception
        ' leaves the method.
        Reader.Close()
        End Try

    End Sub

    '**************************************************************************************************************************
    'Programm zum Anpassen der Änderung der Sizzung von Wegen
    '
    '          24.03.03
    '**************************************************************************************************************************
    Public Shared Sub P60_DimDiAnpassenWege()

        Dim I As Byte
        Dim A As Byte
        Dim B As Byte
        Dim Weg As Byte

        ' Keeps the old upper bound, so only the newly added columns are initialised below.
        A = DiPla_DimWeg

        ' Widens by ten steps. For example, 20 becomes 30, and columns 21 to 30 are then filled
        ' for each slot in use. ReDim Preserve may only change the last dimension, which is why
        ' the first bound stays 100.
        DiPla_DimWeg = DiPla_DimWeg + 10

        ReDim Preserve DiPla_Weg_X(100, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_Y(100, DiPla_DimWeg)

        ReDim Preserve DiPla_Weg_N(100, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_M(100, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_S(100, DiPla_DimWeg)

        ReDim Preserve DiPla_Weg_V(100, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_W(100, DiPla_DimWeg)
        ReDim Preserve DiPla_Weg_R(100, DiPla_DimWeg)

        Weg = 0
        Do While Weg <= 100
            ' Stops at the first slot whose start track is 255. Slots after it keep the default
            ' values of the new columns (0, False, Nothing) until P55 resets everything.
            If DiPla_StartGleis(Weg) = 255 Then Exit Do
            For I = A + 1 To DiPla_DimWeg
                DiPla_Weg_X(Weg, I) = 255
                DiPla_Weg_Y(Weg, I) = 255
                DiPla_Weg_N(Weg, I) = False
                DiPla_Weg_M(Weg, I) = False
                DiPla_Weg_S(Weg, I) = False
                DiPla_Weg_V(Weg, I) = "X"
                DiPla_Weg_W(Weg, I) = "X"
                DiPla_Weg_R(Weg, I) = "X"
            Next I
            Weg = Weg + 1
        Loop

    End Sub

    '****************************************************************************************************************************
    '* Programm zum das Einlesen der 1. Parameter für die Blockstrecken
    '*                07.03.05    bis  06.03.10
    '****************************************************************************************************************************
    Public Shared Sub P76_BlockParameterLesen()

        Dim Datei, Zeile As String
        Dim StartZeile, LfdGlNr As Byte
        Dim I, Y As Single
        Dim J, S, K As Byte
        Dim GLine(3) As Single
        Dim Reader As System.IO.StreamReader


        ' Columns 1–2 give the first index and column 4 the second. Column 6 is a 1-based track
        ' number turned into a 0-based index; for example, "3" gives 2. A 0 there gives -1, which
        ' does not fit the Byte and raises an overflow. Columns 8–16 and 18–26 are parsed as
        ' Single with the current culture's number format.
        Datei = Pfad_PlanEx & "Einstellungen\Blockparm_WR38.txt"
        Reader = System.IO.File.OpenText(Datei)

        Do While Reader.Peek() > -1
            Zeile = Reader.ReadLine()
            If Mid(Zeile, 1, 1) <> "-" Then
                StartZeile = CByte(Mid(Zeile, 1, 2))
                J = CByte(Mid(Zeile, 4, 1))
                LfdGlNr = CByte(Mid(Zeile, 6, 1)) - 1
                Y = Convert.ToSingle(Mid(Zeile, 8, 9))
                SBlock_Adresse(StartZeile, J, LfdGlNr) = Y
                Y = Convert.ToSingle(Mid(Zeile, 18, 9))
                SBlock_Laenge(StartZeile, J, LfdGlNr) = Y
            End If
        Loop

        Reader.Close()
        ' Uses a different layout from the first file: the second index is in column 5 and the
        ' track number in column 10. The remaining single-digit fields sit at columns 15 to 70,
        ' spaced four or five apart.
        Datei = Pfad_PlanEx & "Einstellungen\Blockparm_STEU_38.txt"
        Reader = System.IO.File.OpenText(Datei)

        Do While Reader.Peek() > -1
            Zeile = Reader.ReadLine()
            If Mid(Zeile, 1, 1) <> "-" Then
                StartZeile = CByte(Mid(Zeile, 1, 2))
                J = CByte(Mid(Zeile, 5, 1))
                LfdGlNr = CByte(Mid(Zeile, 10, 1)) - 1
                ' Stores the 1-based number itself, so a loaded slot is non-zero while the array
                ' index is the number minus one.
                SBlock_LfdGlNr(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 10, 1))
                SBlock_GleisTyp(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 15, 1))
                SBlock_KzHoehe(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 19, 1))
                SBlock_KzWinkel(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 23, 1))
                SBlock_Kruemmung(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 27, 1))
                SBlock_Ext_Anf(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 32, 1))
                SBlock_Ext_End(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 36, 1))
                SBlock_Int_Anf(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 41, 1))
                SBlock_Int_End(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 45, 1))
                SBlock_Int_Abz(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 49, 1))
                SBlock_Int_Koa(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 53, 1))
                SBlock_Fol_Anf(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 58, 1))
                SBlock_Fol_End(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 62, 1))
                SBlock_Fol_Abz(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 66, 1))
                SBlock_Fol_Koa(StartZeile, J, LfdGlNr) = CByte(Mid(Zeile, 70, 1))
            End If
        Loop

        Reader.Close()

        '* Lesen Parameter für die Blockstrecken_WALL
        '***************************************************
        Datei = Pfad_PlanEx & "Einstellungen\Blockparm_WALL.txt"
        ' Same column layout as the previous file. If column 6 holds "=", the line instead copies
        ' all eight slots (0 to 7) from the second index named in column 7 to the one in column 5,
        ' within the same first index. The source line must come earlier in the file, otherwise
        ' whatever that group currently holds is copied.
        Reader = System.IO.File.OpenText(Datei)

        Do While Reader.Peek() > -1
            Zeile = Reader.ReadLine()
            If Mid(Zeile, 1, 1) <> "-" Then
                StartZeile = CByte(Mid(Zeile, 1, 2))
                J = CByte(Mid(Zeile, 5, 1))
                If Mid(Zeile, 6, 1) = "=" Then
                    S = CByte(Mid(Zeile, 7, 1))
                    For K = 0 To 7
                        GBlock_LfdGlNr(StartZeile, J, K) = GBlock_LfdGlNr(StartZeile, S, K)
                        GBlock_GleisTyp(StartZeile, J, K) = GBlock_GleisTyp(StartZeile, S, K)
                        GBlock_KzHoehe(StartZeile, J, K) = GBlock_KzHoehe(StartZeile, S, K)
                        GBlock_KzWinkel(StartZeile, J, K) = GBlock_KzWinkel(StartZeile, S, K)
                        GBlock_Kruemmung(StartZeile, J, K) = GBlock_Kruemmung(StartZeile, S, K)
                        GBlock_Ext_Anf(StartZeile, J, K) = GBlock_Ext_Anf(StartZeile, S, K)
                        GBlock_Ext_End(StartZeile, J, K) = GBlock_Ext_End(StartZeile, S, K)
                        GBlock_Int_Anf(StartZeile, J, K) = GBlock_Int_Anf(StartZeile, S, K)
                        GBlock_Int_End(StartZeile, J, K) = GBlock_Int_End(StartZeile, S, K)
                        GBlock_Int_Abz(StartZeile, J, K) = GBlock_Int_Abz(StartZeile, S, K)
                        GBlock_Int_Koa(StartZeile, J, K) = GBlock_Int_Koa(StartZeile, S, K)
                        GBlock_Fol_Anf(StartZeile, J, K) = GBlock_Fol_Anf(StartZeile, S, K)
                        GBlock_Fol_End(StartZeile, J, K) = GBlock_Fol_End(StartZeile, S, K)
                        GBlock_Fol_Abz(StartZeile, J, K) = GBlock_Fol_Abz(StartZeile, S, K)
                        GBlock_Fol_Koa(StartZeile, J, K) = GBlock_Fol_Koa(StartZeile, S, K)
                    Next K
                Else
                    ' Loads one slot, exactly as in the previous file, into the GBlock tables.
                    K = CByte(Mid(Zeile, 10, 1)) - 1
                    GBlock_LfdGlNr(StartZeile, J, K) = CByte(Mid(Zeile, 10, 1))
                    GBlock_GleisTyp(StartZeile, J, K) = CByte(Mid(Zeile, 15, 1))
                    GBlock_KzHoehe(StartZeile, J, K) = CByte(Mid(Zeile, 19, 1))
                    GBlock_KzWinkel(StartZeile, J, K) = CByte(Mid(Zeile, 23, 1))
                    GBlock_Kruemmung(StartZeile, J, K) = CByte(Mid(Zeile, 27, 1))
                    GBlock_Ext_Anf(StartZeile, J, K) = CByte(Mid(Zeile, 32, 1))
                    GBlock_Ext_End(StartZeile, J, K) = CByte(Mid(Zeile, 36, 1))
                    GBlock_Int_Anf(StartZeile, J, K) = CByte(Mid(Zeile, 41, 1))
                    GBlock_Int_End(StartZeile, J, K) = CByte(Mid(Zeile, 45, 1))
                    GBlock_Int_Abz(StartZeile, J, K) = CByte(Mid(Zeile, 49, 1))
                    GBlock_Int_Koa(StartZeile, J, K) = CByte(Mid(Zeile, 53, 1))
                    GBlock_Fol_Anf(StartZeile, J, K) = CByte(Mid(Zeile, 58, 1))
                    GBlock_Fol_End(StartZeile, J, K) = CByte(Mid(Zeile, 62, 1))
                    GBlock_Fol_Abz(StartZeile, J, K) = CByte(Mid(Zeile, 66, 1))
                    GBlock_Fol_Koa(StartZeile, J, K) = CByte(Mid(Zeile, 70, 1))
                End If
            End If
        Loop

        Reader.Close()

        '* Abzweige innerhalb eines Gleises
        '**********************************
        For StartZeile = 0 To 13
            ' Counters are zeroed first so that a repeated call does not add to the old totals.
            For J = 0 To 3
                GlSym_AnzGlTyp(StartZeile, J) = 0
            Next J
        Next StartZeile

        ' Counts, for rows 0 to 13 and groups 0 to 3, the slots with a non-zero GBlock_LfdGlNr.
        ' Loaded slots hold their 1-based number, so a group read with tracks 1, 2 and 3 counts 3,
        ' and untouched slots holding 0 are not counted.
        For StartZeile = 0 To 13
            For J = 0 To 3
                For K = 0 To 7
                    If GBlock_LfdGlNr(StartZeile, J, K) <> 0 Then GlSym_AnzGlTyp(StartZeile, J) = GlSym_AnzGlTyp(StartZeile, J) + 1
                Next K
            Next J
        Next StartZeile

    End Sub


    '****************************************************************************************************************************
    '*  Programm zum 1. Einstellung der Abzweigwinkels
    '*           05.03.05
    '****************************************************************************************************************************
    Public Shared Sub P77_AbzweigWinkelEinstellungen()

        'Umrechnungswinkel von Grad zum BogenMaß ( * pi/180 Grad

        Winkel_BogenMass = GlAnl_Winkel * PI / 180
        ' The degree angle is turned into radians, and cosine and sine are computed once for all
        ' rows.
        Winkel_Cos = Cos(Winkel_BogenMass)
        Winkel_Sin = Sin(Winkel_BogenMass)

        ' Each row holds a 2x2 matrix in the order (0)(1)(2)(3). Row 0 is the identity and row 1
        ' its negation, which is a half turn.
        BlockTab_AbzwWinkel(0, 0) = 1
        BlockTab_AbzwWinkel(0, 1) = 0
        BlockTab_AbzwWinkel(0, 2) = 0
        BlockTab_AbzwWinkel(0, 3) = 1

        BlockTab_AbzwWinkel(1, 0) = -1
        BlockTab_AbzwWinkel(1, 1) = 0
        BlockTab_AbzwWinkel(1, 2) = 0
        BlockTab_AbzwWinkel(1, 3) = -1

        ' Rows 2 and 3 rotate by the angle in opposite directions. For 30 degrees, row 2 is 0.866,
        ' 0.5, -0.5, 0.866.
        BlockTab_AbzwWinkel(2, 0) = Winkel_Cos
        BlockTab_AbzwWinkel(2, 1) = Winkel_Sin
        BlockTab_AbzwWinkel(2, 2) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(2, 3) = Winkel_Cos

        BlockTab_AbzwWinkel(3, 0) = Winkel_Cos
        BlockTab_AbzwWinkel(3, 1) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(3, 2) = Winkel_Sin
        BlockTab_AbzwWinkel(3, 3) = Winkel_Cos

        ' Rows 4 and 5 are rows 2 and 3 with every sign flipped, which is the same rotation plus a
        ' half turn.
        BlockTab_AbzwWinkel(4, 0) = Winkel_Cos * -1
        BlockTab_AbzwWinkel(4, 1) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(4, 2) = Winkel_Sin
        BlockTab_AbzwWinkel(4, 3) = Winkel_Cos * -1

        BlockTab_AbzwWinkel(5, 0) = Winkel_Cos * -1
        BlockTab_AbzwWinkel(5, 1) = Winkel_Sin
        BlockTab_AbzwWinkel(5, 2) = Winkel_Sin * -1
        BlockTab_AbzwWinkel(5, 3) = Winkel_Cos * -1

    End Sub

    '****************************************************************************************************************************
    '*  Programm zum 1. Einstellung der Krümmungswinkels
    '*           05.03.05
    '****************************************************************************************************************************
    Public Shared Sub P78_KruemmungsWinkelEinstellungen()

        ' Index 0 has no curvature. Indexes 1 and 2 hold the reciprocal of GlAnl_Radius times 100
        ' with opposite signs; for example, radius 5 gives -0.002 and 0.002.
        BlockTab_Kruemmung(0) = 0       ' 0Grad
        BlockTab_Kruemmung(1) = (1 / (GlAnl_Radius * 100)) * -1
        BlockTab_Kruemmung(2) = 1 / (GlAnl_Radius * 100)

    End Sub

    '****************************************************************************************************************************
    '*  Programm zur Separierung der Signalparameter
    '*           07.04.03
    '****************************************************************************************************************************
    Public Shared Sub P81_SignalParameterSeparieren(ByVal E As String, ByRef A As String)

        Dim I As Byte
        Dim LE As Byte

        ' E is passed ByVal, so trimming it does not change the caller's string.
        E = RTrim(E)
        E = LTrim(E)

        ' The result is rebuilt from scratch. An input that is empty after trimming leaves A as
        ' Nothing, because the loop then does not run.
        A = Nothing

        ' LE is a Byte, so a trimmed input longer than 255 characters overflows here.
        LE = Len(E)

        ' Keeps every character except blanks and double quotes, upper-cased. For example, ` "hp
        ' 1" ` becomes HP1.
        For I = 1 To LE
            If ((Mid(E, I, 1) <> " ") And (Asc(Mid(E, I, 1)) <> 34)) Then
                A = A & UCase(Mid(E, I, 1))
            End If
        Next I

    End Sub

End Class
