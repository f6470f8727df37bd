' Turns track symbols, orientations and way exits into switching characters, way entries, signal
' positions and track capacities for the Streuung form, and loads the node and switching tables
' those lookups search. P94_SteuerungsTabellenEinlesen fills the shared Kno_* arrays and
' SchaScheDKW from text files, and only after that can P82 and P84 find anything. P95, P96 and P83
' grow shared counters and arrays as rows are added. Every failure follows the same path: reset
' with P98_FehlerBehandlungGrundstellen, fill the Fehl_* fields, report with P99_FehlerBehandlung,
' then set C1.KzFehler, which callers can test.
Imports System.IO
Imports System.io.textreader


Partial Public Class Form7
    Inherits System.Windows.Forms.Form

#Region " Deklarationen "

#End Region

#Region " Funktionen/Prozeduren  "


    ''' <summary>
    ''' Picks one character of WTyp by symbol, orientation and exit, and Funktion is left unchanged
    ''' when no branch assigns it (the empty branches, unknown exits or other symbols). Example:
    ''' Symbol 4, Ausrichtung 1, WegAusgang "S", WTyp "LR" gives Mid(WTyp, 2, 1) = "R".
    ''' </summary>
    Private Sub P79_SchaltfunktionAnpassen(ByVal Symbol As Byte, ByVal Ausrichtung As Byte, _
                                                   ByVal WegAusgang As Char, ByVal WTyp As String, _
                                                   ByRef Funktion As Char)

        ' Ziel:    Die zu einer vorgegebenen Symbolnummer eines Gleises und einer vorgegebenen Ausrichtung 
        '          gehörende Signalfunktion für einen Weg im TELLAVEL herausfinden.


        Select Case Symbol

            ' For symbols 4 and 7, M always takes the first character; orientations 0 and 2 map N
            ' to the second character and leave S open, while 1 and 3 map S to the second
            ' character and leave N open.
            Case 4, 7  ' DKW.

                Select Case Ausrichtung

                    Case = 0  ' Symbol ist oben-unten-links-rechts und es steht L.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"

                        End Select

                    Case = 1  ' Symbol ist links-rechts-oben-unten und es steht L.

                        Select Case WegAusgang

                            Case = "N"

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 2, 1)

                        End Select

                    Case = 2  ' Symbol ist oben-unten-links-rechts und es steht R.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"

                        End Select

                    Case = 3  ' Symbol ist links-rechts-oben-unten und es steht R.

                        Select Case WegAusgang

                            Case = "N"

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 2, 1)

                        End Select

                End Select

            ' Symbol 5 reverses the roles used for 4 and 7: M takes the second character, and
            ' whichever of N or S is served takes the first.
            Case 5  ' KK / EKK.

                Select Case Ausrichtung

                    Case = 0  ' Symbol ist oben-unten-links-rechts und es steht L.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "S"

                        End Select


                    Case = 1  ' Symbol ist links-rechts-oben-unten und es steht L.

                        Select Case WegAusgang

                            Case = "N"

                            Case = "M"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 1, 1)

                        End Select


                    Case = 2  ' Symbol ist oben-unten-links-rechts und es steht R.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "S"

                        End Select


                    Case = 3  ' Symbol ist links-rechts-oben-unten und es steht R.

                        Select Case WegAusgang

                            Case = "N"

                            Case = "M"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 1, 1)

                        End Select

                End Select


            ' Symbol 6 reads a three-character WTyp the same way in all four orientations: M is
            ' the first character, N the second and S the third.
            Case 6  ' TK.

                Select Case Ausrichtung


                    Case = 0  ' Symbol ist oben-unten-links-rechts und es steht L.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 3, 1)

                        End Select


                    Case = 1  ' Symbol ist links-rechts-oben-unten und es steht L.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 3, 1)

                        End Select


                    Case = 2  ' Symbol ist oben-unten-links-rechts und es steht R.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 3, 1)

                        End Select


                    Case = 3  ' Symbol ist links-rechts-oben-unten und es steht R.

                        Select Case WegAusgang

                            Case = "N"
                                Funktion = Mid(WTyp, 2, 1)

                            Case = "M"
                                Funktion = Mid(WTyp, 1, 1)

                            Case = "S"
                                Funktion = Mid(WTyp, 3, 1)

                        End Select

                End Select

        End Select

    End Sub


    ''' <summary>
    ''' For the start track (w = 0) the entry depends on the symbol. For a later element it is the
    ''' previous element's exit WegW with N and S swapped. Symbols not listed leave WegEingang
    ''' unchanged.
    ''' </summary>
    Private Sub P81_WegEingangErmitteln(ByRef w As Short, ByRef StartGleisSym As Byte, ByRef StartGleisAus As Byte, _
                                       ByRef WegR As Char, ByRef WegW As Char, ByRef WegEingang As Char)

        ' Ziel: Die Eingänge verschiedener Wege feststellen.


        If w = 0 Then  ' Startgleis.

            Select Case StartGleisSym

                ' These symbols have a single way through, so the entry is always the middle side
                ' M.
                Case 0, 3, 12, 13, 14
                    WegEingang = "M"

                Case 2

                    Select Case StartGleisAus

                        ' Symbol ist WTyp = "LR".

                        Case 0, 3

                            ' Symbol 2 decides by direction: in orientations 0 and 3, WegR "O"
                            ' enters at S and any other value at N, and orientations 1 and 2
                            ' invert this.
                            If WegR = "O" Then
                                WegEingang = "S"
                            Else
                                WegEingang = "N"
                            End If

                        Case 1, 2
                            If WegR = "O" Then
                                WegEingang = "N"
                            Else
                                WegEingang = "S"
                            End If

                    End Select

            End Select

        Else

            ' The exit side of the preceding element becomes this entry, with N and S exchanged; M
            ' and any other value pass through as they are.
            WegEingang = WegW

            Select Case WegEingang
                Case "N"
                    WegEingang = "S"
                Case "S"
                    WegEingang = "N"
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Builds a five-character key (orientation, l, r, e, a) and returns character 7 of the first
    ''' SchaScheDKW line whose first five characters equal it. Example: ausr 2, l "L", r "R", e "N",
    ''' a "M" gives key "2LRNM"; a line "2LRNM X" yields fu = "X". The table is only loaded by P94
    ''' when BS1_DKW_Laterne is True.
    ''' </summary>
    Private Sub P82_SchaltParameterDKW(ByVal ausr As Byte, ByVal l As Char, ByVal r As Char, _
                                      ByVal e As Char, ByVal a As Char, ByRef fu As Char)

        Dim j As Byte
        Dim suche As String


        ' The literal only fixes the key length at five, because the Mid statement overwrites
        ' characters in place without changing the string length.
        suche = "alrea"

        ' ausr is converted to its decimal text, and only the first character lands in the key, so
        ' a value like 12 contributes just "1".
        Mid(suche, 1, 1) = ausr
        Mid(suche, 2, 1) = l
        Mid(suche, 3, 1) = r
        Mid(suche, 4, 1) = e
        Mid(suche, 5, 1) = a

        ' Scans exactly the 64 entries that P94 dimensions, and the first match wins.
        For j = 0 To 63

            If Mid(SchaScheDKW(j), 1, 5) = suche Then
                fu = Mid(SchaScheDKW(j), 7, 1)
                Exit Sub
            End If

        Next j

        ' Fehlerbehandlung.

        P98_FehlerBehandlungGrundstellen()
        ' When no line matches, fu keeps its old value and the unmatched key is passed as the
        ' insert of the error message.
        Fehl_Art = "A"
        Fehl_Code = "A-G07-P8001"
        Fehl_Inserts(0) = suche
        P99_FehlerBehandlung()

        Me.Refresh()
        C1.KzFehler = True
        C1.KzFehler = True


    End Sub


   ''' <summary>
   ''' Keeps jTab1 and jTab2 at least six slots ahead of index j, both growing together so they stay
   ''' the same length. Example: jTabDim 20 and j 15 gives 15 &gt; 14, so both become 30. Each call
   ''' adds one step of 10, whatever the distance to j.
   ''' </summary>
   Private Sub P83_NaechsterJokerPlatz(ByRef j As Short)

        ' Ziel: Prüfen ob in Tabelle, auf den j-ten Platz geschrieben werden kann.  
        '       Wenn nein, Tabellenlänge erhöhen.

        If j > jTabDim - 6 Then
            jTabDim = jTabDim + 10
            ReDim Preserve jTab1(jTabDim)
            ReDim Preserve jTab2(jTabDim)
        End If

    End Sub

    ''' <summary>
    ''' Joins the three-character section name and the node letter into a key, finds it in Kno_SymAQ
    ''' (loaded from KnotenDef3), and splits the matching four-character Kno_GART into its outputs.
    ''' Example: s "AB1", q "C" gives key "AB1C"; a GART of "512A" gives G = 5, A = "1", R = 2, T =
    ''' "A".
    ''' </summary>
    Private Sub P84_KonPosKnotenErmitteln(ByVal q As Char, ByVal s As String, ByRef G As Byte, _
                                                ByRef A As Char, ByRef R As Byte, ByRef T As Char)

        ' Ziel: Prozedur ermittelt bei vorgegebenem Knoten die Positionierung.

        ' q = Symbol kleiner Kreis (darf nur A, B C oder D sein !)
        ' s = StreckenAbschnittsname

        ' G = GleisSymbol
        ' A = Ausrichtung
        ' R = Richtung
        ' T = Länge Typ


        Dim x As Byte
        Dim s1 As String
        
        ' Starting from four spaces means a name shorter than three characters leaves blanks in
        ' the key, and a longer one is cut to three.
        s1 = "    "

        Mid(s1, 1, 3) = s
        Mid(s1, 4, 1) = q

        ' Searches indexes 0 to 160 and stops at the first match.
        For x = 0 To 160

            If Kno_SymAQ(x) = s1 Then

                ' G and R are Bytes, so their one-character texts are converted to numbers and
                ' must be digits.
                G = Mid(Kno_GART(x), 1, 1)
                A = Mid(Kno_GART(x), 2, 1)
                R = Mid(Kno_GART(x), 3, 1)
                T = Mid(Kno_GART(x), 4, 1)

                Exit Sub
            End If

        Next x


        ' Fehlerbehandlung.

        P98_FehlerBehandlungGrundstellen()
        ' When no match is found, G, A, R and T stay untouched, the key is reported as the insert,
        ' and detail output is requested.
        Fehl_Art = "A"
        Fehl_Code = "A-F33-P8401"
        Fehl_Inserts(0) = s1
        Fehl_Detail = True
        P99_FehlerBehandlung()

        Me.Refresh()
        C1.KzFehler = True
        C1.KzFehler = True


    End Sub


    ''' <summary>
    ''' Sets the shared GleisKap: the listed symbols get the plain track capacity, and the others
    ''' are reduced by the switch type. Example: GleisKapGleis 100 and Weichen_Lng_Gerade_Kurz 10
    ''' give 80 for "C" and 90 for "S". Any other length type leaves GleisKap as it was.
    ''' </summary>
    Private Sub P85_GleisendenFestlegen(ByRef GleisSymbol As Byte, ByRef GleisLaengenTyp As Char)

        ' Ziel: Die Variable GleisKap ist unterschiedlich, je nach Art des Gleises.

        Select Case GleisSymbol

            Case 0, 2, 3, 8, 11, 13, 14  ' Ohne Weichen.

                GleisKap = GleisKapGleis

            Case Else                    ' Mit Weichen.

                Select Case GleisLaengenTyp
                    Case "A"
                        GleisKap = GleisKapWeicheA
                    Case "B"
                        GleisKap = GleisKapWeicheB
                    Case "C"
                        GleisKap = GleisKapGleis - (Weichen_Lng_Gerade_Kurz * 2)
                    Case "S"
                        GleisKap = GleisKapGleis - Weichen_Lng_Gerade_Kurz
                    Case "N"
                        GleisKap = GleisKapGleis
                End Select

        End Select

    End Sub

    

    ''' <summary>
    ''' Looks up the track number stored for grid cell (x, y) and takes the first character of that
    ''' track's EEP_SignalRicht entry, the same "W"/"O" marker P87 branches on.
    ''' </summary>
    Private Sub P86_EndGleisOstOderWest(ByRef x As Byte, ByRef y As Byte, _
                                              ByRef KzFahrtRicht As Char)


        KzFahrtRicht = Mid(EEP_SignalRicht(GlAnl_GleisNummerInd(x, y)), 1, 1)

    End Sub


    ''' <summary>
    ''' Direction "W" gives Richtung 1 / "A" for orientation 0 and Richtung 0 / "E" for orientation
    ''' 2, and "O" gives the reverse pairs. Orientations 1 and 3, or any other direction, leave both
    ''' outputs unchanged.
    ''' </summary>
    Private Sub P87_SignalPosUndRichtung(ByRef StartGleisAus As Byte, ByRef KzFahrtRicht As Char, _
                                                 ByRef Richtung As Byte, ByRef KzAnfEnde As Char)


        ' Ziel: Signalposition und Richtung ermitteln.

        Select Case KzFahrtRicht

            Case "W"

                Select Case StartGleisAus

                    Case 0
                        Richtung = 1
                        KzAnfEnde = "A"

                    Case 2
                        Richtung = 0
                        KzAnfEnde = "E"

                End Select


            Case "O"

                Select Case StartGleisAus

                    Case 0

                        Richtung = 0
                        KzAnfEnde = "E"

                    Case 2

                        Richtung = 1
                        KzAnfEnde = "A"

                End Select

        End Select


    End Sub

    ''' <summary>
    ''' Reads four fixed-column text files from the Einstellungen folder under Pfad_PlanEx, skipping
    ''' lines that begin with "-". Each file restarts its own index at 0. File.OpenText throws if a
    ''' file is missing.
    ''' </summary>
    Private Sub P94_SteuerungsTabellenEinlesen()

        ' Ziel: Einlesen der KnotenDef-Dateien.

        ' Achtung: Der Wert wird eingelesen, ohne dass überprüft wird, ob es die richtige
        ' Anzahl an "Spalten" gibt. Dies würde, neben einer genaueren Dimensionierung,
        ' die Sicherheit erhöhen, dass wirklich nur Parameterwerte eingelesen werden,
        ' die in unsere Logik passen ...


        Dim x As Byte
        Dim s4 As String
        Dim t1 As StreamReader
        Dim a As String

        ' Datei 1.

        x = 0
        s4 = Pfad_PlanEx & "Einstellungen\KnotenDef1.txt"
        t1 = File.OpenText(s4)

        ' Peek returns -1 only at end of stream, so the loop reads every line.
        Do While t1.Peek > -1
            a = t1.ReadLine()
            If Not Mid(a, 1, 1) = "-" Then
                ' Columns 1-3 hold the key and the text from column 5 to the end the value, so
                ' "ABC xyz" gives "ABC" and "xyz". A non-comment line shorter than four
                ' characters, including an empty one, makes the length negative, and Mid rejects
                ' that with an exception.
                Kno_Q(x) = Mid(a, 1, 3)
                Kno_Z(x) = Mid(a, 5, Len(a) - 4)
                x = x + 1
            End If
        Loop

        t1.Close()

        'Datei 2.

        s4 = Pfad_PlanEx & "Einstellungen\KnotenDef2.txt"
        t1 = File.OpenText(s4)

        x = 0

        Do While t1.Peek > -1
            a = t1.ReadLine()

            If Not Mid(a, 1, 1) = "-" Then

                ' A six-character area comes first, then one pair for each node A to D at columns
                ' 8/9, 11/12, 14/15 and 17/18: the first character of each pair is the function
                ' and the second the Ls value.
                Kno_Sarea(x) = Mid(a, 1, 6)

                Kno_QAFu(x) = Mid(a, 8, 1)
                Kno_QBFu(x) = Mid(a, 11, 1)
                Kno_QCFu(x) = Mid(a, 14, 1)
                Kno_QDFu(x) = Mid(a, 17, 1)

                Kno_QALs(x) = Mid(a, 9, 1)
                Kno_QBLs(x) = Mid(a, 12, 1)
                Kno_QCLs(x) = Mid(a, 15, 1)
                Kno_QDLs(x) = Mid(a, 18, 1)

                x = x + 1

            End If
        Loop

        t1.Close()

        'Datei 3.

        s4 = Pfad_PlanEx & "Einstellungen\KnotenDef3.txt"
        t1 = File.OpenText(s4)

        x = 0

        Do While t1.Peek > -1
            a = t1.ReadLine()

            If Not Mid(a, 1, 1) = "-" Then

                ' These four-character keys are what P84 searches, and the four GART characters
                ' from column 6 are what it splits.
                Kno_SymAQ(x) = Mid(a, 1, 4)
                Kno_GART(x) = Mid(a, 6, 4)
                x = x + 1

            End If
        Loop

        t1.Close()


        ' Datei 4.

        If BS1_DKW_Laterne = False Then
            ' With the flag off, SchaScheDKW is neither dimensioned nor loaded, so P82 has no
            ' table to search.
            Exit Sub
        End If


        ' ReDim without Preserve discards any earlier contents, giving exactly the 64 slots that
        ' P82 scans.
        ReDim SchaScheDKW(63)

        x = 0
        s4 = Pfad_PlanEx & "Einstellungen\SchaScheDKW.txt"
        t1 = File.OpenText(s4)

        Do While t1.Peek > -1
            a = t1.ReadLine()
            If Not Mid(a, 1, 1) = "-" Then
                ' Trimming makes the key start at column 1 and the function character sit at
                ' column 7, where P82 reads them.
                SchaScheDKW(x) = Trim(a)
                x = x + 1
            End If
        Loop

        t1.Close()


    End Sub

#Region " StreckenStruktur (Streuung)"


    ''' <summary>
    ''' Adds Anz to StX and reports an error once the sum passes 240; StX keeps the increased value
    ''' either way. The insert is d + 1, so d = 3 is shown as "4".
    ''' </summary>
    Private Sub P95_SteuStreckXErhoehen(ByVal Anz As Byte, ByVal d As Byte)

        ' Ziel: StX um die Anzahl Anz erhöhen.

        StX = StX + Anz

        If StX > 240 Then

            ' Fehlerbehandlung.

            P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "A"
            Fehl_Code = "A-F33-P9501"
            Fehl_Detail = True
            Fehl_Inserts(0) = (d + 1).ToString
            P99_FehlerBehandlung()

            Me.Refresh()
            C1.KzFehler = True

        Else

        End If

    End Sub


    ''' <summary>
    ''' Advances StY and keeps the second dimension of every SteuStreck_* array at least 20 above
    ''' it, filling new columns with defaults.
    ''' </summary>
    Private Sub P96_SteuStreckYErhoehen(ByVal Anz As Short)

        Dim x, y As Short

        Dim AltDim As Short

        AltDim = StreuStreck_Dim

        ' On first use only column 0 exists (y is still 0 here), so it is filled for all 256 rows
        ' before any growth.
        If StreuStreck_Dim = 0 Then
            For x = 0 To 255
                SteuStreck_Symbol(x, y) = 255
                SteuStreck_Ausrichtung(x, y) = 0
                SteuStreck_Typ(x, y) = ("A")
                SteuStreck_WSGleisNr(x, y) = 0
                SteuStreck_WSWeicheNr(x, y) = 0
                SteuStreck_BedArt(x, y) = ("N")
                SteuStreck_BedValue1(x, y) = 0
                SteuStreck_BedValue2(x, y) = 0
                SteuStreck_BedRicht(x, y) = (" ")
                SteuStreck_BedGrust(x, y) = ("A")
                SteuStreck_OhneNaba(x, y) = ("N")
            Next
        End If

        StY = StY + Anz

        ' 1. Fall: Array ist noch groß genug, um obige Anweisung zu übernehmen.

        If StY < StreuStreck_Dim - 20 Then
            ' The array is already large enough to take StY with room to spare, so it is not
            ' resized.
            Exit Sub
        End If

        ' 2. Fall: Array muss vergrößert werden.

        Do

            ' Grows in steps of 5 until StY fits, then adds 20 more. Example: Dim 0 and StY 3 step
            ' through 5, 10, 15, 20 and 25, stop at 25 because 3 > 5 is false, then finish at 45.
            StreuStreck_Dim = StreuStreck_Dim + 5

        Loop While StY > StreuStreck_Dim - 20

        StreuStreck_Dim = StreuStreck_Dim + 20

        ' ReDim Preserve can only change the last dimension, so the row count stays fixed at 256
        ' and the y dimension grows.
        ReDim Preserve SteuStreck_Symbol(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_Ausrichtung(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_Typ(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_WSGleisNr(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_WSWeicheNr(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedArt(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedValue1(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedValue2(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedRicht(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_BedGrust(255, StreuStreck_Dim)
        ReDim Preserve SteuStreck_OhneNaba(255, StreuStreck_Dim)

        ' Only columns above AltDim are new; together with the first-use block this gives every
        ' column its defaults, symbol 255 among them.
        For x = 0 To 255

            For y = AltDim + 1 To StreuStreck_Dim

                SteuStreck_Symbol(x, y) = 255
                SteuStreck_Ausrichtung(x, y) = 0
                SteuStreck_Typ(x, y) = ("A")
                SteuStreck_WSGleisNr(x, y) = 0
                SteuStreck_WSWeicheNr(x, y) = 0
                SteuStreck_BedArt(x, y) = ("N")
                SteuStreck_BedValue1(x, y) = 0
                SteuStreck_BedValue2(x, y) = 0
                SteuStreck_BedRicht(x, y) = (" ")
                SteuStreck_BedGrust(x, y) = ("A")
                SteuStreck_OhneNaba(x, y) = ("N")

            Next

        Next


    End Sub


#End Region

    ''' <summary>
    ''' Hands out the next internal number from one of two counters. "S" raises SteuerGleisZielNr up
    ''' to 9999 and "G" raises TELLAVELGleisZielNr up to 9000. Example: 9998 becomes 9999, and the
    ''' next "S" call reports an error and leaves the counter alone. Any other NrKreis does nothing.
    ''' </summary>
    Private Sub P98_InterneZielNummernVergabe(ByVal NrKreis As Char)
 
        ' Ziel: Interne TELLAVELNr und SteuerNr zuweisen.

        Select Case NrKreis
            Case "S"

                If SteuerGleisZielNr > 9998 Then

                    ' Fehlerbehandlung.

                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-F33-P9801"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()

                    C1.KzFehler = True

                    Exit Sub
                End If

                SteuerGleisZielNr = SteuerGleisZielNr + 1

            Case "G"

                If TELLAVELGleisZielNr > 8999 Then

                    ' Fehlerbehandlung.

                    P98_FehlerBehandlungGrundstellen()
                    Fehl_Art = "A"
                    Fehl_Code = "A-F33-P9802"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()

                    C1.KzFehler = True

                    Exit Sub
                End If

                TELLAVELGleisZielNr = TELLAVELGleisZielNr + 1
        End Select

    End Sub

    ''' <summary>
    ''' KzEnde is set before Close, so the flag is already true when the form's closing events run.
    ''' </summary>
    Private Sub P99_FormSchliessen()

        ' Ziel: Formular7 (Streuung) schließen.

        KzEnde = True
        Me.Close()
    End Sub


#End Region

End Class
