' Lays out a control track panel as a grid of symbol codes with orientations, then turns that grid
' into a binary track block file. The P45xx routines stamp fixed symbol patterns at offsets from
' the shared cursor StX/StY, and join distant cells through P46, which records pairs in the jump
' arrays. P50 runs P51, which numbers tracks (P52), numbers switches (P53) and writes the file
' (P54) in that order, because each later step reads the track numbers and signature table that
' P52 builds. P54 walks the grid row by row and hands each non-blank cell to P55. P55 fills shared
' record fields for every sub-track and writes them through P08_GleisSchreiben, linking cells
' through grid neighbours, the Auto pair or the jump table.
Partial Public Class Form7
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stamps a start-in-target layout at StX/StY over rows StY+1 to StY+4: v is the column
    ''' distance to the block column, and a is a column used only for the last target. For v = 4,
    ''' cells StX+1 and StX+3 get symbol 0 on rows StY+1 and StY+3. StX+2 is not written, and each
    ''' such pair is joined as a jump pair through P46.
    ''' </summary>
    Private Sub P4507_LetzteStartImZiel(ByVal v As Byte, ByVal a As Byte, ByVal KzErsteZiel As Boolean, ByVal KzLetzteZiel As Boolean)

        Dim StNr As Byte = 1 ' Lfd.Stellwerksnummer  (100)

        'Achse, letztes Signal, Signal, Block, Block, Block, Aufheller
        ' Mast

        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0

        ' Signal
        SteuStreck_Symbol(StX + 1, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0


        If v > 1 Then
            SteuStreck_Symbol(StX + (v - 1), StY + 1) = 0 : SteuStreck_Ausrichtung(StX + (v - 1), StY + 1) = 0
            P46_SprungTabelleVerwalten(StX + 1, StY + 1, StX + v - 1, StY + 1)

        End If

        ' Erster Block

        If KzErsteZiel = True Then
            ' The first target gets symbol 3 at the block column and later ones get symbol 10; P52
            ' gives these two and three track numbers respectively.
            SteuStreck_Symbol(StX + v, StY + 1) = 3 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1 ' Einfahr-Haltepunkt
        Else
            SteuStreck_Symbol(StX + v, StY + 1) = 10 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1 ' SBhf
        End If
        SteuStreck_Symbol(StX + v + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 1) = 0 ' Block

        ' Row StY+2 holds plain one-number block cells (symbol 1) under the mast and under both
        ' block columns.
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
        SteuStreck_Symbol(StX + v, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 2) = 1
        SteuStreck_Symbol(StX + v + 1, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 2) = 0
        ' Aufheller Ziel
        SteuStreck_Symbol(StX, StY + 3) = 8 : SteuStreck_Ausrichtung(StX, StY + 3) = 1

        SteuStreck_Symbol(StX + 1, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 3) = 0

        If v > 1 Then
            SteuStreck_Symbol(StX + (v - 1), StY + 3) = 0 : SteuStreck_Ausrichtung(StX + (v - 1), StY + 3) = 0
            P46_SprungTabelleVerwalten(StX + 1, StY + 3, StX + v - 1, StY + 3)
        End If

        SteuStreck_Symbol(StX + v, StY + 3) = 6 : SteuStreck_Ausrichtung(StX + v, StY + 3) = 1 ' BÜ-Aufheller

        ' Achse in Ziel

        If KzLetzteZiel = True Then

            ' For the last target the axis (symbol 9) moves to column a and carries default "F".
            ' P53 copies that default into C1.WeiGleisGrust because 9 falls in its switch range 7
            ' to 10.
            SteuStreck_Symbol(a, StY + 3) = 9 : SteuStreck_Ausrichtung(a, StY + 3) = 1 : SteuStreck_BedGrust(a, StY + 3) = "F"
            SteuStreck_Symbol(a - 1, StY + 3) = 0 : SteuStreck_Ausrichtung(a - 1, StY + 3) = 1 ' Gleis
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 5 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1 ' BÜ-Aufheller

            ' A fourth row puts symbol 1 cells under column a and the block column; when this is
            ' not the last target, the layout ends at row StY+3.
            SteuStreck_Symbol(a, StY + 4) = 1 : SteuStreck_Ausrichtung(a, StY + 4) = 1
            SteuStreck_Symbol(StX + v, StY + 4) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 4) = 1
        Else
            ' Signal
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 9 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1
        End If

    End Sub

    ''' <summary>
    ''' Minimal start-in-target pattern: mast, block and Aufheller stacked in column StX, with no
    ''' jump entries.
    ''' </summary>
    Private Sub P4508_StartImZiel()

        'Achse, letztes Signal, Signal, Block, Block, Block, Aufheller
        ' Mast

        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
        ' Aufheller Ziel
        SteuStreck_Symbol(StX, StY + 3) = 8 : SteuStreck_Ausrichtung(StX, StY + 3) = 1

    End Sub

    ''' <summary>
    ''' Two-by-two pattern on rows StY and StY+1; it adds no jump entries, so its cells depend on
    ''' grid-neighbour linking in P55.
    ''' </summary>
    Private Sub P4509_TELLAVELZiel()

        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0

        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1 ' BÜ-Aufheller

    End Sub

    ''' <summary>
    ''' Reaches one row above StY and down to StY+3. The cell at (StX+1, StY) gets default "A",
    ''' which P53 records because symbol 10 is counted as a switch.
    ''' </summary>
    Private Sub P4510_WaitAufSignal()

        'Achse, letztes Signal, Signal, Block, Block, Block, Aufheller
        ' Mast

        SteuStreck_Symbol(StX + 1, StY - 1) = 1 : SteuStreck_Ausrichtung(StX + 1, StY - 1) = 0
        ' SAmelde
        SteuStreck_Symbol(StX, StY) = 10 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 10 : SteuStreck_Ausrichtung(StX + 1, StY) = 1 : SteuStreck_BedGrust(StX + 1, StY) = "A"
        ' Signal
        SteuStreck_Symbol(StX, StY + 1) = 1 : SteuStreck_Ausrichtung(StX, StY + 1) = 1
        SteuStreck_Symbol(StX + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0

        ' Block
        SteuStreck_Symbol(StX, StY + 2) = 9 : SteuStreck_Ausrichtung(StX, StY + 2) = 0
        SteuStreck_Symbol(StX + 1, StY + 2) = 5 : SteuStreck_Ausrichtung(StX + 1, StY + 2) = 1 ' BÜ-Aufheller
        ' Aufheller
        SteuStreck_Symbol(StX, StY + 3) = 1 : SteuStreck_Ausrichtung(StX, StY + 3) = 1

    End Sub

    ''' <summary>
    ''' Stamps a signal group shifted down by v rows. KzErsteWeiStra is ByRef: the first call puts
    ''' symbol 4 at the bottom cell and clears the flag, so later calls put an Aufheller (8) there
    ''' instead.
    ''' </summary>
    Private Sub P4511_Signal(ByRef KzErsteWeiStra As Boolean, ByVal v As Byte)

        'Achse, letztes Signal, Signal, Block, Block, Block, Aufheller
        ' Mast
        SteuStreck_Symbol(StX, StY + v) = 1 : SteuStreck_Ausrichtung(StX, StY + v) = 1
        ' Signal
        SteuStreck_Symbol(StX, StY + 1 + v) = 10 : SteuStreck_Ausrichtung(StX, StY + 1 + v) = 0
        SteuStreck_Symbol(StX + 1, StY + 1 + v) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 1 + v) = 1

        ' Marking the cell "J" makes P55's neighbour test fail for it, because that test requires
        ' "N". Its start and end links therefore come from the Auto pair or the jump table
        ' registered below.
        SteuStreck_OhneNaba(StX + 1, StY + 1 + v) = "J"

        SteuStreck_Symbol(StX, StY + 2 + v) = 1 : SteuStreck_Ausrichtung(StX, StY + 2 + v) = 1

        If KzErsteWeiStra = True Then
            SteuStreck_Symbol(StX, StY + 3 + v) = 4 : SteuStreck_Ausrichtung(StX, StY + 3 + v) = 0
            KzErsteWeiStra = False
        Else ' Aufheller
            SteuStreck_Symbol(StX, StY + 3 + v) = 8 : SteuStreck_Ausrichtung(StX, StY + 3 + v) = 1
        End If
        ' Block

        SteuStreck_Symbol(StX + 1, StY + 3 + v) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 3 + v) = 0

        ' Two jumps are added: (StX, StY-1) to (StX, StY+v), and (StX+1, StY-5) to (StX+1,
        ' StY+1+v), five rows above StY. When P55 finds no neighbour, P48 links an Ein cell's
        ' start to the Aus cell's first track number, and P47 links an Aus cell's end to the Ein
        ' cell.
        P46_SprungTabelleVerwalten(StX, StY - 1, StX, StY + v)
        P46_SprungTabelleVerwalten(StX + 1, StY - 5, StX + 1, StY + 1 + v)

    End Sub

    ''' <summary>
    ''' Two vertically stacked block cells, one track number each.
    ''' </summary>
    Private Sub P4512_TELLAVEL_Schalt()

        'Block
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX, StY + 1) = 1 : SteuStreck_Ausrichtung(StX, StY + 1) = 1

    End Sub
    ''' <summary>
    ''' Appends one jump pair (Aus cell, Ein cell) at index SprArbInd in four parallel arrays.
    ''' Growth happens after the write, so the next slot exists before it is used. Example: with
    ''' SprArbDim = 4, writing slot 4 makes SprArbInd 5, which exceeds 4 and raises the bound to 9,
    ''' keeping existing entries.
    ''' </summary>
    Private Sub P46_SprungTabelleVerwalten(ByVal AusX As Byte, ByVal AusY As Byte, ByVal EinX As Byte, ByVal EinY As Byte)
        ' Schalten der Sprungtabelle
        SprArbAus_X(SprArbInd) = AusX
        SprArbAus_Y(SprArbInd) = AusY
        SprArbEin_X(SprArbInd) = EinX
        SprArbEin_Y(SprArbInd) = EinY
        SprArbInd = SprArbInd + 1
        If SprArbInd > SprArbDim Then
            SprArbDim = SprArbDim + 5
            ReDim Preserve SprArbAus_X(SprArbDim), SprArbAus_Y(SprArbDim), SprArbEin_X(SprArbDim), SprArbEin_Y(SprArbDim)
        End If

    End Sub
    ''' <summary>
    ''' Finds jump pairs whose Aus end is cell (x, y) and links the current record's end to the
    ''' first track number of the paired Ein cell, with follow code 1. The loop does not stop at a
    ''' match, so with duplicates the last entry wins. With no match, the caller's zeroed fields
    ''' stay.
    ''' </summary>
    Private Sub P47_SprungVerknuepfungAusgang(ByVal x As Byte, ByVal y As Byte)
        Dim i16 As Short

        For i16 = 0 To SprArbInd - 1
            If x = SprArbAus_X(i16) And y = SprArbAus_Y(i16) Then
                VerbEnd_ID = SteuStreck_WSGleisNr(SprArbEin_X(i16), SprArbEin_Y(i16))
                VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
                ErstFolge2 = 1
            End If
        Next

    End Sub
    ''' <summary>
    ''' Start-side counterpart of P47: a cell registered as an Ein end gets its start linked to the
    ''' Aus cell's first track number, with follow code 2. The last match wins.
    ''' </summary>
    Private Sub P48_SprungVerknuepfungEingang(ByVal x As Byte, ByVal y As Byte)
        Dim i16 As Short

        For i16 = 0 To SprArbInd - 1
            If x = SprArbEin_X(i16) And y = SprArbEin_Y(i16) Then
                VerbAnf_ID = SteuStreck_WSGleisNr(SprArbAus_X(i16), SprArbAus_Y(i16))
                VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
                ErstFolge1 = 2
            End If
        Next

    End Sub

    ''' <summary>
    ''' Generation entry point; the work is done in P51.
    ''' </summary>
    Private Sub P50_SteuerBloeckeGenerieren()
        Dim AnlagenName As String

        AnlagenName = C1.GlAnl_Name & "_STA"

        P51_EinzelSteuerBlock()

        If C1.KzFehler = True Then
        Else
        End If

    End Sub
    ''' <summary>
    ''' Runs the three stages in dependency order: P52 assigns track numbers and signatures, P53
    ''' reads those numbers for switches, and P54 reads both while writing. Counters are reset here,
    ''' so both numberings restart at 1 on each run. The bounds passed to P54 limit which neighbours
    ''' P55 may link.
    ''' </summary>
    Private Sub P51_EinzelSteuerBlock()

        SteuStreGlNr = 1
        WeichenNr = 1
        P52_SymbolNumerierung()
        P53_WeichenNumerierung()
        P54_GleisBlock(1, SteuStr_X_High, 1, SteuStr_Y_High)

    End Sub

    ''' <summary>
    ''' Scans row by row and gives each non-blank cell the next free track number, then advances by
    ''' the count its symbol group takes. Example: symbols 7, 1, 5 in that order get 1, 4 and 5, the
    ''' counter ends at 7, and AnzSteuerGleise becomes 6. A code outside the listed groups takes a
    ''' number without advancing it.
    ''' </summary>
    Private Sub P52_SymbolNumerierung()
        Dim nXTemp As Byte
        Dim nYTemp As Byte
        Dim ihtemp As Short
        Dim SymbolTemp As Byte
        Dim lfdfhm_TMP As Short


        ' ihtemp moves in step with SteuStreGlNr, and both start at 1 when called from P51, so the
        ' signature loop below covers the numbers handed out.
        ihtemp = 1

        For nYTemp = 0 To SteuStr_Y_High ' Gleisbereich
            For nXTemp = 0 To SteuStr_X_High ' Gleisbereich

                SymbolTemp = SteuStreck_Symbol(nXTemp, nYTemp) ' nur dieses Array anschauen (durchsuchen).

                If SymbolTemp <> 255 Then ' 255 = blank symbol.
                    SteuStreck_WSGleisNr(nXTemp, nYTemp) = SteuStreGlNr

                    Select Case SymbolTemp

                        Case 0, 1, 11 ' Gleis, Block
                            ihtemp = ihtemp + 1
                            SteuStreGlNr = SteuStreGlNr + 1

                        Case 2, 3, 4, 5, 6 '  Ausfahr-Haltepunkt - BÜ-Aufheller
                            ihtemp = ihtemp + 2
                            SteuStreGlNr = SteuStreGlNr + 2

                        Case 7, 8, 9, 10 ' Achse - SAmelde
                            ihtemp = ihtemp + 3
                            SteuStreGlNr = SteuStreGlNr + 3

                    End Select

                End If
            Next nXTemp
        Next nYTemp

        C1.AnzSteuerGleise = SteuStreGlNr - 1

        For lfdfhm_TMP = 1 To ihtemp - 1

            ' The table grows by 100 when the index is one below its bound, so a spare slot is
            ' always ahead of the writes.
            If lfdfhm_TMP = Dim_LfdSigNrSK - 1 Then
                Dim_LfdSigNrSK = Dim_LfdSigNrSK + 100
                ReDim Preserve LfdSigNrSK(Dim_LfdSigNrSK)
            End If
            ' Signatures step by 60 per track number, from where P13 set Signr.
            LfdSigNrSK(lfdfhm_TMP) = Signr
            Signr = Signr + 60

        Next

    End Sub

    ''' <summary>
    ''' Symbols 7 to 10 are numbered as switches in scan order. Each one copies its P52 track number
    ''' and its BedGrust default into C1's switch tables, and the index is passed to
    ''' P3218_WeiGleisNrIndErhoehen after each entry.
    ''' </summary>
    Private Sub P53_WeichenNumerierung()
        Dim nXTemp As Byte
        Dim nYTemp As Byte
        Dim WeiGleisNrInd As Short
        Dim SymbolTemp As Byte

        WeiGleisNrInd = 0

        For nYTemp = 0 To SteuStr_Y_High ' Gleisbereich
            For nXTemp = 0 To SteuStr_X_High ' Gleisbereich
                SymbolTemp = SteuStreck_Symbol(nXTemp, nYTemp) ' beide Arrays anschauen (durchsuchen).
                If SymbolTemp < 11 And SymbolTemp > 6 Then '    Weichenanfang bzw.Durchfahrt mit Radlenker

                    SteuStreck_WSWeicheNr(nXTemp, nYTemp) = WeichenNr
                    WeichenNr = WeichenNr + 1

                    C1.WeiGleisNr(WeiGleisNrInd) = SteuStreck_WSGleisNr(nXTemp, nYTemp)
                    C1.WeiGleisGrust(WeiGleisNrInd) = SteuStreck_BedGrust(nXTemp, nYTemp)
                    P3218_WeiGleisNrIndErhoehen(WeiGleisNrInd)

                End If

            Next nXTemp

        Next nYTemp

    End Sub

    ''' <summary>
    ''' Writes the whole grid to one file named after C1.GlAnl_Name with suffix _STA and extension
    ''' .bl11, in a TELLAVEL folder under C1.Pfad_EEP. FileMode.Create replaces an older file. The
    ''' header is "BLK;", frame width, negative frame height, Anzahl_Immos and the P52 track count,
    ''' followed by P55's records.
    ''' </summary>
    Private Sub P54_GleisBlock(ByRef xl As Byte, ByRef xh As Byte, ByRef yl As Byte, ByRef yh As Byte)

        Dim wert4 As Integer
        Dim wert4rd As Single
        Dim pfad As String
        Dim Datei As Object
        Dim fs As System.IO.FileStream
        Dim LfdNrModellgleis As Integer
        Dim Symbol As Byte
        Dim Ausrichtung As Byte
        Dim x As Byte


        LfdNrModellgleis = 0

        pfad = C1.Pfad_EEP & "Blocks\Track_objects_control\TELLAVEL"
        System.IO.Directory.CreateDirectory(pfad)

        fs = New System.IO.FileStream(pfad & "\" & C1.GlAnl_Name & "_STA" & ".bl11", System.IO.FileMode.Create)
        ' The Finally closes the stream even if writing a record throws.
        Try
        Datei = New System.IO.BinaryWriter(fs)

        '00000BLK;
        '00010   248 breite 4
        '00020  -400 hoehe 4
        '00030     0 nichts
        '00040    26 anzahl gleise 2

        Dim y As Byte
        Dim ref_point_x_TMP As Byte
        Dim ref_point_y_TMP As Byte

        ' Height is 400 plus 200 per row after the first, stored negative; width is 400 plus 200
        ' per column. Example: X_High = 5 and Y_High = 3 give width 400 + 6*200 = 1600 and height
        ' -(400 + 3*200) = -1000.
        ref_point_y_TMP = SteuStr_Y_High + 1
        Rahmen_Hoehe = 400 + (ref_point_y_TMP - 1) * 200
        Rahmen_Hoehe = Rahmen_Hoehe * -1

        ref_point_x_TMP = SteuStr_X_High + 1
        Rahmen_Breite = 400 + ref_point_x_TMP * 200

        Datei.Write("BLK;".ToCharArray())
        Datei.Write(Rahmen_Breite)
        Datei.Write(Rahmen_Hoehe)
        Datei.Write(Anzahl_Immos)
        Datei.Write(C1.AnzSteuerGleise)

        ' Shared fields, set once before any record of this file is written.
        Gleisstil_ID = 36
        Kz_Oberleit = 0

        For y = 0 To SteuStr_Y_High
            wert4rd = 200
            ' With height -1000, row 0 sits at 800 and each following row 200 lower. The column
            ' origin restarts at 200 for each row and also advances 200 over blank cells, so cell
            ' x always starts at 200 + x*200.
            wert4 = Rahmen_Hoehe * -1 - 200 - (y * 200)
            For x = 0 To SteuStr_X_High
                If SteuStreck_Symbol(x, y) <> 255 Then
                    Symbol = SteuStreck_Symbol(x, y)
                    Ausrichtung = SteuStreck_Ausrichtung(x, y)
                    ' LfdNrModellgleis is passed ByRef, so sub-track numbering runs across all
                    ' cells of the file, starting from 1.
                    P55_GleisParameter(fs, wert4rd, wert4, LfdNrModellgleis, Symbol, Ausrichtung, x, y, xl, xh, yl, yh)
                End If
                wert4rd = wert4rd + 200
            Next x
        Next y

        fs.Flush()
        Finally
            fs.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Emits the sub-tracks of one cell from the C1.SBlock tables, indexed by symbol s and
    ''' orientation r. It handles up to eight entries and stops at the first with running number 0.
    ''' Each pass fills the shared record fields and hands them to P08_GleisSchreiben, so every
    ''' field must be set or reset before that call.
    ''' </summary>
    Private Sub P55_GleisParameter(ByRef BlockBinary As System.IO.FileStream, ByRef Adr_Breite_imSymbol As Single, ByRef Adr_Hoehe As Integer, ByRef LfdIdNr As Integer, ByRef s As Byte, ByRef r As Byte, ByRef x As Byte, ByRef y As Byte, ByRef xl As Byte, ByRef xh As Byte, ByRef yl As Byte, ByRef yh As Byte)

        'GUID1_4, GUID5_8, GUID9_12, GUID13_16, Kruemmung, Torsion, Fuehrungsv, Laenge, AnfClsId
        'Pos_X, Pos_Y, Pos_Z
        'Dir_X, Dir_Y, Dir_Z
        'Nor_X, Nor_Y, Nor_Z
        'Bin_X, Bin_Y, Bin_Z
        'Gleis_ID, Signatur
        'ErstFolge1, ErstFolge2, ErstFolge3, ErstFolge4
        'VerbAnf_ID, VerbAnf_Sig, VerbEnd_ID, VerbEnd_Sig, VerbAbz_ID, VerbAbz_Sig, VerbKoa_ID, VerbKoa_Sig

        Dim TempHoehe As Long
        Dim xTemp As Byte
        Dim yTemp As Byte
        Dim Symbol As Byte
        Dim Ausrichtung As Byte
        Dim StraAusrichtung As Byte

        Dim FolgeTemp As Byte
        Dim FolgeTempEnd As Byte
        Dim Tor_int As Byte


        For Tor_int = 0 To 7
            If C1.SBlock_LfdGlNr(s, r, Tor_int) = 0 Then Exit For

            GUID1_4 = GBlock_GUID1_4(C1.SBlock_GleisTyp(s, r, Tor_int))
            GUID5_8 = GBlock_GUID5_8(C1.SBlock_GleisTyp(s, r, Tor_int))
            GUID9_12 = GBlock_GUID9_12(C1.SBlock_GleisTyp(s, r, Tor_int))
            GUID13_16 = GBlock_GUID13_16(C1.SBlock_GleisTyp(s, r, Tor_int))

            Kruemmung = C1.BlockTab_Kruemmung(C1.SBlock_Kruemmung(s, r, Tor_int))
            Torsion = 0
            Fuehrungsv = 0
            Laenge = C1.SBlock_Laenge(s, r, Tor_int)
            AnfClsId = GBlock_GUID1_4(C1.SBlock_GleisTyp(s, r, Tor_int))

            ' Positions add per-entry table offsets to the cell origin from P54.
            ' BlockTab_HoehenDiff_SK supplies the vertical offset, and Pos_Z is P59's height
            ' divided by 10.
            Pos_X = Adr_Breite_imSymbol + C1.SBlock_Adresse(s, r, Tor_int)
            Pos_Y = Adr_Hoehe + BlockTab_HoehenDiff_SK(C1.SBlock_KzHoehe(s, r, Tor_int))

            P59_TempHoeheErmitteln(TempHoehe)
            Pos_Z = TempHoehe / 10

            ' Columns 0 and 1 of the angle table give the direction and columns 2 and 3 the
            ' normal; the binormal is fixed at (0, 0, 1).
            Dir_X = BlockTab_AbzwWinkel_SK(C1.SBlock_KzWinkel(s, r, Tor_int), 0)
            Dir_Y = BlockTab_AbzwWinkel_SK(C1.SBlock_KzWinkel(s, r, Tor_int), 1)
            Dir_Z = 0

            Nor_X = BlockTab_AbzwWinkel_SK(C1.SBlock_KzWinkel(s, r, Tor_int), 2)
            Nor_Y = BlockTab_AbzwWinkel_SK(C1.SBlock_KzWinkel(s, r, Tor_int), 3)
            Nor_Z = 0

            Bin_X = 0
            Bin_Y = 0
            Bin_Z = 1

            ' The ID is raised before use, so the first record is 1, and it also indexes
            ' LfdSigNrSK. Internal links below add a 1-based offset to the cell's first P52
            ' number, so they match record IDs only while these IDs keep step with P52's
            ' numbering.
            LfdIdNr = LfdIdNr + 1

            Gleis_ID = LfdIdNr
            Signatur = LfdSigNrSK(LfdIdNr)

            ErstFolge1 = C1.SBlock_Fol_Anf(s, r, Tor_int)
            ErstFolge2 = C1.SBlock_Fol_End(s, r, Tor_int)
            ErstFolge3 = C1.SBlock_Fol_Abz(s, r, Tor_int)
            ErstFolge4 = C1.SBlock_Fol_Koa(s, r, Tor_int)


            If C1.SBlock_Int_Anf(s, r, Tor_int) <> 0 Then
                ' Internal link within the cell. Example: first number 4 and Int_Anf 2 give
                ' VerbAnf_ID 5.
                VerbAnf_ID = C1.SBlock_Int_Anf(s, r, Tor_int) - 1 + SteuStreck_WSGleisNr(x, y)
                VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
            Else ' weil ExtA ungleich 0!
                ' External link: Ext_Anf minus 2 picks the neighbour, with 0 right, 3 left, 5
                ' below and anything else above. For example, Ext_Anf 7 gives 5, the cell one row
                ' down, with StraAusrichtung 6, which selects the neighbour's track offset in
                ' C1.GlNrTab_SK.
                Select Case C1.SBlock_Ext_Anf(s, r, Tor_int) - 2 ' Ermitteln des Vergleichswertes)
                    Case 0 ' Rechts oben
                        xTemp = x + 1 : yTemp = y : StraAusrichtung = 1
                    Case 3
                        xTemp = x - 1 : yTemp = y : StraAusrichtung = 4
                    Case 5 ' Unten links
                        xTemp = x : yTemp = y + 1 : StraAusrichtung = 6
                    Case Else ' Oben rechts
                        xTemp = x : yTemp = y - 1 : StraAusrichtung = 7
                End Select

                ' A neighbour is used only if it is non-blank and inside the bounds from P51, and
                ' only if the current cell is not marked "J" by P4511.
                If SteuStreck_Symbol(xTemp, yTemp) <> 255 And SteuStreck_OhneNaba(x, y) = "N" And xTemp <= xh And xTemp >= xl And yTemp <= yh And yTemp >= yl Then
                    ' wenn bereich
                    ' wenn bereich

                    Symbol = SteuStreck_Symbol(xTemp, yTemp)
                    Ausrichtung = SteuStreck_Ausrichtung(xTemp, yTemp)

                    VerbAnf_ID = SteuStreck_WSGleisNr(xTemp, yTemp) + C1.GlNrTab_SK(Symbol, Ausrichtung, StraAusrichtung)
                    VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)

                    ' P56 may return a corrected follow code for this neighbour; 0 keeps the table
                    ' value.
                    P56_KorrFolgeAnf(s, r, Symbol, Ausrichtung, FolgeTemp)

                    If FolgeTemp <> 0 Then ErstFolge1 = FolgeTemp

                ElseIf x = Ein_Auto_Auto_X And y = Ein_Auto_Auto_Y Then

                    ' The Auto pair acts like one built-in jump: the Ein cell's start links to the
                    ' Aus cell's first track number with follow code 2.
                    VerbAnf_ID = SteuStreck_WSGleisNr(Aus_Auto_Auto_X, Aus_Auto_Auto_Y)
                    VerbAnf_Sig = LfdSigNrSK(VerbAnf_ID)
                    ErstFolge1 = 2

                Else ' keine Verbindung firnden, dann aus der Sprungtabelle suchen

                    ' Cleared first, so if P48 finds no jump pair the record is written with no
                    ' start link.
                    VerbAnf_ID = 0
                    VerbAnf_Sig = 0
                    ErstFolge1 = 0

                    P48_SprungVerknuepfungEingang(x, y)

                End If

            End If

            ' The end side follows the start: an internal offset, then the neighbour test with the
            ' P57 correction, then the Auto pair in reverse with follow code 1, then the jump
            ' table through P47.
            If C1.SBlock_Int_End(s, r, Tor_int) <> 0 Then
                VerbEnd_ID = C1.SBlock_Int_End(s, r, Tor_int) - 1 + SteuStreck_WSGleisNr(x, y)
                VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
            Else
                Select Case C1.SBlock_Ext_End(s, r, Tor_int) - 2 ' Ermitteln des Vergleichswertes)
                    Case 0 ' Rechts oben
                        xTemp = x + 1 : yTemp = y : StraAusrichtung = 1
                    Case 3
                        xTemp = x - 1 : yTemp = y : StraAusrichtung = 4
                    Case 5 ' Unten links
                        xTemp = x : yTemp = y + 1 : StraAusrichtung = 6
                    Case Else ' Oben rechts
                        xTemp = x : yTemp = y - 1 : StraAusrichtung = 7
                End Select

                If SteuStreck_Symbol(xTemp, yTemp) <> 255 And SteuStreck_OhneNaba(x, y) = "N" And xTemp <= xh And xTemp >= xl And yTemp <= yh And yTemp >= yl Then
                    ' wenn bereich
                    ' wenn bereich

                    Symbol = SteuStreck_Symbol(xTemp, yTemp)
                    Ausrichtung = SteuStreck_Ausrichtung(xTemp, yTemp)

                    VerbEnd_ID = SteuStreck_WSGleisNr(xTemp, yTemp) + C1.GlNrTab_SK(Symbol, Ausrichtung, StraAusrichtung)
                    VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)

                    P57_KorrFolgeEnd(s, r, Symbol, Ausrichtung, FolgeTempEnd)

                    If FolgeTempEnd <> 0 Then ErstFolge2 = FolgeTempEnd

                ElseIf x = Aus_Auto_Auto_X And y = Aus_Auto_Auto_Y Then

                    VerbEnd_ID = SteuStreck_WSGleisNr(Ein_Auto_Auto_X, Ein_Auto_Auto_Y)
                    VerbEnd_Sig = LfdSigNrSK(VerbEnd_ID)
                    ErstFolge2 = 1

                Else ' keine Verbindung firnden, dann aus der Sprungtabelle suchen
                    VerbEnd_ID = 0
                    VerbEnd_Sig = 0
                    ErstFolge2 = 0

                    P47_SprungVerknuepfungAusgang(x, y)

                End If
            End If

            ' Branch and Koa connections are internal only; without one, the ID, signature and
            ' follow code are all zeroed.
            If C1.SBlock_Int_Abz(s, r, Tor_int) <> 0 Then
                VerbAbz_ID = C1.SBlock_Int_Abz(s, r, Tor_int) - 1 + SteuStreck_WSGleisNr(x, y)
                VerbAbz_Sig = LfdSigNrSK(VerbAbz_ID)
            Else
                VerbAbz_ID = 0
                VerbAbz_Sig = 0
                ErstFolge3 = 0

            End If

            If C1.SBlock_Int_Koa(s, r, Tor_int) <> 0 Then
                VerbKoa_ID = C1.SBlock_Int_Koa(s, r, Tor_int) - 1 + SteuStreck_WSGleisNr(x, y)
                VerbKoa_Sig = LfdSigNrSK(VerbKoa_ID)
            Else
                VerbKoa_ID = 0
                VerbKoa_Sig = 0
                ErstFolge4 = 0
            End If

            ' Written once per sub-track, after all link fields are settled.
            P08_GleisSchreiben(BlockBinary)

        Next Tor_int

    End Sub

End Class
