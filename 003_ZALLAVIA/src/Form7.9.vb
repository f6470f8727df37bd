' Builds a control-circuit diagram grid and grows the arrays that back it. Index helpers bump a
' shared counter and, when it passes the stored upper bound, enlarge each parallel array together
' and store the new bound. The P40xx routines write symbol and orientation codes into the
' SteuStreck_Symbol and SteuStreck_Ausrichtung grids around the cursor (StX, StY); some move the
' cursor row through P96 and some hand a cell pair to P46. Callers must set StX and StY first, and
' the grids must already cover every cell written, because nothing here resizes them.
Partial Public Class Form7
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Increments the caller's index and, once it exceeds DiPla_DimGemWeichen, adds ten columns to
    ''' all six conflict arrays at once so they keep the same bound. Only the last dimension
    ''' changes, because ReDim Preserve can resize only that one. The first dimension stays 0 to
    ''' 100. Example: with the bound at 20 and xK at 20, xK becomes 21, the bound becomes 30, and
    ''' every array then holds columns 0 to 30.
    ''' </summary>
    Private Sub P3215_GemWeichenIndErhoehen(ByRef xK As Byte)
        xK = xK + 1

        If (xK > DiPla_DimGemWeichen) Then
            DiPla_DimGemWeichen = DiPla_DimGemWeichen + 10

            ReDim Preserve DiPla_GemWeichenKonflikte(100, DiPla_DimGemWeichen)
            ReDim Preserve DiPla_GemWeiKonStat(100, DiPla_DimGemWeichen)
            ReDim Preserve DiPla_GemWeiKonRich(100, DiPla_DimGemWeichen)
            ReDim Preserve DiPla_GemWeiKonVerz(100, DiPla_DimGemWeichen)
            ReDim Preserve DiPla_GemWeiKonSymb(100, DiPla_DimGemWeichen)
            ReDim Preserve DiPla_GemWeiKonAusr(100, DiPla_DimGemWeichen)
        End If



    End Sub

    ''' <summary>
    ''' Grows AnzWeiVerw to exactly w with no spare room. A smaller or equal w changes nothing, so
    ''' the array never shrinks.
    ''' </summary>
    Private Sub P3217_AnzWeiVerwEinstellen(ByVal w As Short)

        If (w > AnzWeiVerwDim) Then

            ReDim Preserve AnzWeiVerw(w)
            AnzWeiVerwDim = w

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the conflict index: increment the by-reference index, then add ten slots to
    ''' WeiGleisNr and WeiGleisGrust together. This keeps the two arrays the same length, so one
    ''' index addresses both.
    ''' </summary>
    Private Sub P3218_WeiGleisNrIndErhoehen(ByRef xW As Short)
        xW = xW + 1

        If (xW > WeiGleisNrDim) Then
            WeiGleisNrDim = WeiGleisNrDim + 10

            ReDim Preserve WeiGleisNr(WeiGleisNrDim)
            ReDim Preserve WeiGleisGrust(WeiGleisNrDim)
        End If
    End Sub

    ''' <summary>
    ''' The index is only checked, never changed. The bound first grows by five. If k is still
    ''' beyond that, the bound jumps to k. Example: with the bound at 10 and k at 18, the bound
    ''' becomes 15 and then 18, and AnzKnoVerw is resized to 0..18.
    ''' </summary>
    Private Sub P3219_AnzKnoVerwIndEinstellen(ByRef k As Short)

        If (k > AnzKnoVerw_Dim) Then
            AnzKnoVerw_Dim = AnzKnoVerw_Dim + 5

            If (k > AnzKnoVerw_Dim) Then
                AnzKnoVerw_Dim = k
            End If
            ReDim Preserve AnzKnoVerw(AnzKnoVerw_Dim)
        End If

    End Sub

    ''' <summary>
    ''' Advances the shared knot index by one and widens the knot table by five columns when the
    ''' index passes its bound. The rows stay fixed at 0 to 255.
    ''' </summary>
    Private Sub P3220_TELLAVELWeiStraKnotenInd_Einstellen()

        TELLAVEL_WeiStra_Knoten_Ind = TELLAVEL_WeiStra_Knoten_Ind + 1

        If (TELLAVEL_WeiStra_Knoten_Ind > TELLAVEL_WeiStra_Knoten_Dim) Then
            TELLAVEL_WeiStra_Knoten_Dim = TELLAVEL_WeiStra_Knoten_Dim + 5

            ReDim Preserve TELLAVEL_WeiStra_Knoten(255, TELLAVEL_WeiStra_Knoten_Dim)

        End If
    End Sub

    ''' <summary>
    ''' The six TELLAVEL_WeiStra_Wei* tables share one index and one bound. All six must be resized
    ''' here together, or a later write at the new index would fail on the arrays left behind.
    ''' </summary>
    Private Sub P3221_TELLAVELWeiStraWeichenInd_Einstellen()

        TELLAVEL_WeiStra_Weichen_Ind = TELLAVEL_WeiStra_Weichen_Ind + 1

        If (TELLAVEL_WeiStra_Weichen_Ind > TELLAVEL_WeiStra_Weichen_Dim) Then
            TELLAVEL_WeiStra_Weichen_Dim = TELLAVEL_WeiStra_Weichen_Dim + 5

            ReDim Preserve TELLAVEL_WeiStra_Weichen(255, TELLAVEL_WeiStra_Weichen_Dim)
            ReDim Preserve TELLAVEL_WeiStra_WeiStat(255, TELLAVEL_WeiStra_Weichen_Dim)
            ReDim Preserve TELLAVEL_WeiStra_WeiRich(255, TELLAVEL_WeiStra_Weichen_Dim)
            ReDim Preserve TELLAVEL_WeiStra_WeiVerz(255, TELLAVEL_WeiStra_Weichen_Dim)
            ReDim Preserve TELLAVEL_WeiStra_WeiSymb(255, TELLAVEL_WeiStra_Weichen_Dim)
            ReDim Preserve TELLAVEL_WeiStra_WeiAusr(255, TELLAVEL_WeiStra_Weichen_Dim)
        End If
    End Sub

    ''' <summary>
    ''' Counts one more use of a knot. The count array grows to exactly KnotenNr when needed. Slots
    ''' added by ReDim Preserve start at zero, so the first use of a new knot number leaves its
    ''' count at 1.
    ''' </summary>
    Private Sub P3222_TELLAVEL_Knoten_AnzVerwendEinstellen(ByVal KnotenNr As Short)

        If (KnotenNr > TELLAVEL_Knoten_AnzVerwend_Dim) Then

            ReDim Preserve TELLAVEL_Knoten_AnzVerwend(KnotenNr)
            TELLAVEL_Knoten_AnzVerwend_Dim = KnotenNr
        End If
        TELLAVEL_Knoten_AnzVerwend(KnotenNr) = TELLAVEL_Knoten_AnzVerwend(KnotenNr) + 1

    End Sub

    ''' <summary>
    ''' Same counting scheme as for knots, applied to switch numbers.
    ''' </summary>
    Private Sub P3223_TELLAVEL_Weichen_AnzVerwendEinstellen(ByVal WeicheNr As Short)


        If (WeicheNr > TELLAVEL_Weichen_AnzVerwend_Dim) Then

            ReDim Preserve TELLAVEL_Weichen_AnzVerwend(WeicheNr)
            TELLAVEL_Weichen_AnzVerwend_Dim = WeicheNr

        End If

        TELLAVEL_Weichen_AnzVerwend(WeicheNr) = TELLAVEL_Weichen_AnzVerwend(WeicheNr) + 1

    End Sub

    ''' <summary>
    ''' Unlike the other index helpers, this one fills the newly added columns with 255 in all 256
    ''' rows. Columns below the current index keep their contents.
    ''' </summary>
    Private Sub P3224_TELLAVELWeiStraPassZieInd_Einstellen()

        TELLAVEL_WeiStra_PassZie_Ind = TELLAVEL_WeiStra_PassZie_Ind + 1

        If (TELLAVEL_WeiStra_PassZie_Ind > TELLAVEL_WeiStra_PassZie_Dim) Then
            TELLAVEL_WeiStra_PassZie_Dim = TELLAVEL_WeiStra_PassZie_Dim + 5

            ReDim Preserve TELLAVEL_WeiStra_PassZie(255, TELLAVEL_WeiStra_PassZie_Dim)

            ' Example: the bound is 5 and the index moves from 5 to 6. The bound becomes 10, and
            ' columns 6 through 10 of every row are set to 255, while columns 0 to 5 are
            ' untouched.
            For k As Short = 0 To 255

                For v As Short = TELLAVEL_WeiStra_PassZie_Ind To TELLAVEL_WeiStra_PassZie_Dim

                    TELLAVEL_WeiStra_PassZie(k, v) = 255
                Next v

            Next k
        End If
    End Sub


    ''' <summary>
    ''' Draws the fixed circuit entry when there is no TELLAVEL part. Each P96 call with -1 precedes
    ''' writing the next row. The grid must have room for StX+13 in the last row.
    ''' </summary>
    Private Sub P4000A_SteuerkreisEingang_OhneTELLAVEL()

        ' Writes the first row of the entry at the starting cursor, before any row change.
        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 0
        P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 0

        ' The seven loop rows each get symbol 1 in column StX. The symbol written in the last of
        ' these rows is then overwritten just below.
        For h As Byte = 0 To 6
            P96_SteuStreckYErhoehen(-1)
            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 0
        Next h

        ' These cells belong to the row reached by the seventh loop pass, not to a new row. Symbol
        ' 10 replaces the 1 written there.
        SteuStreck_Symbol(StX, StY) = 10
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 0
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 5
        SteuStreck_Ausrichtung(StX + 2, StY) = 1
        ' The closing row fills columns StX to StX+13. Columns after StX+2 receive symbol 0 with
        ' orientation 0.
        P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 2
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 0
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 7
        SteuStreck_Ausrichtung(StX + 2, StY) = 1
        SteuStreck_Symbol(StX + 3, StY) = 0
        SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 4, StY) = 0
        SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 0
        SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX + 6, StY) = 0
        SteuStreck_Ausrichtung(StX + 6, StY) = 0
        SteuStreck_Symbol(StX + 7, StY) = 0
        SteuStreck_Ausrichtung(StX + 7, StY) = 0
        SteuStreck_Symbol(StX + 8, StY) = 0
        SteuStreck_Ausrichtung(StX + 8, StY) = 0
        SteuStreck_Symbol(StX + 9, StY) = 0
        SteuStreck_Ausrichtung(StX + 9, StY) = 0
        SteuStreck_Symbol(StX + 10, StY) = 0
        SteuStreck_Ausrichtung(StX + 10, StY) = 0
        SteuStreck_Symbol(StX + 11, StY) = 0
        SteuStreck_Ausrichtung(StX + 11, StY) = 0
        SteuStreck_Symbol(StX + 12, StY) = 0
        SteuStreck_Ausrichtung(StX + 12, StY) = 0
        SteuStreck_Symbol(StX + 13, StY) = 0
        SteuStreck_Ausrichtung(StX + 13, StY) = 0

    End Sub

    ''' <summary>
    ''' Entry with TELLAVEL. Besides the current row, this writes cells in row StY - 1, so StY must be at
    ''' least the grid's lower bound plus one.
    ''' </summary>
    Private Sub P4000B_SteuerkreisEingang_MitTELLAVEL()

        ' Both entry routines start the same way: symbol 1 in the first row, then one row change.
        ' From there this version draws symbol 9 and extra cells in StY - 1.
        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 0
        P96_SteuStreckYErhoehen(-1)
        SteuStreck_Symbol(StX, StY) = 9
        SteuStreck_Ausrichtung(StX, StY) = 0

        SteuStreck_Symbol(StX + 1, StY) = 0
        SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 8
        SteuStreck_Ausrichtung(StX + 2, StY) = 1

        SteuStreck_Symbol(StX + 2, StY - 1) = 2
        SteuStreck_Ausrichtung(StX + 2, StY - 1) = 0

        SteuStreck_Symbol(StX + 3, StY) = 8
        SteuStreck_Ausrichtung(StX + 3, StY) = 0

        SteuStreck_Symbol(StX + 3, StY - 1) = 3
        SteuStreck_Ausrichtung(StX + 3, StY - 1) = 1

        SteuStreck_Symbol(StX + 4, StY) = 0
        SteuStreck_Ausrichtung(StX + 4, StY) = 1

        ' Each loop pass writes symbol 1 at StX and then checks the absolute row number. The
        ' branch drawing at StX+11 and StX+12 only appears when the cursor passes rows 2 through
        ' 5. With a different start row, some or all of those cases never fire.
        For h As Byte = 0 To 6

            P96_SteuStreckYErhoehen(-1)

            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 0

            ' In row 2, symbol 10 replaces the 1 just written at StX, and a separate symbol 1 is
            ' placed at StX+12.
            If StY = 2 Then

                SteuStreck_Symbol(StX, StY) = 10
                SteuStreck_Ausrichtung(StX, StY) = 0
                SteuStreck_Symbol(StX + 1, StY) = 0
                SteuStreck_Ausrichtung(StX + 1, StY) = 0
                SteuStreck_Symbol(StX + 2, StY) = 5
                SteuStreck_Ausrichtung(StX + 2, StY) = 1
                SteuStreck_Symbol(StX + 12, StY) = 1
                SteuStreck_Ausrichtung(StX + 12, StY) = 1

            End If

            If StY = 3 Then

                SteuStreck_Symbol(StX + 11, StY) = 2
                SteuStreck_Ausrichtung(StX + 11, StY) = 0
                SteuStreck_Symbol(StX + 12, StY) = 10
                SteuStreck_Ausrichtung(StX + 12, StY) = 1
            End If

            ' Besides the symbol, row 4 stores the text "A" in SteuStreck_BedGrust at StX+12. The
            ' closing row later stores "F" in the same way.
            If StY = 4 Then

                SteuStreck_Symbol(StX + 11, StY) = 4
                SteuStreck_Ausrichtung(StX + 11, StY) = 1
                SteuStreck_Symbol(StX + 12, StY) = 9
                SteuStreck_Ausrichtung(StX + 12, StY) = 1
                SteuStreck_BedGrust(StX + 12, StY) = "A"

            End If

            If StY = 5 Then

                SteuStreck_Symbol(StX + 12, StY) = 1
                SteuStreck_Ausrichtung(StX + 12, StY) = 1


            End If

        Next h

        P96_SteuStreckYErhoehen(-1)
        ' The closing row is laid out the same way as in the entry without TELLAVEL, except for symbol
        ' 7 and marker "F" at StX+12.
        SteuStreck_Symbol(StX, StY) = 2
        SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 0
            SteuStreck_Ausrichtung(StX + 1, StY) = 0
            SteuStreck_Symbol(StX + 2, StY) = 7
            SteuStreck_Ausrichtung(StX + 2, StY) = 1
            SteuStreck_Symbol(StX + 3, StY) = 0
            SteuStreck_Ausrichtung(StX + 3, StY) = 0
            SteuStreck_Symbol(StX + 4, StY) = 0
            SteuStreck_Ausrichtung(StX + 4, StY) = 0
            SteuStreck_Symbol(StX + 5, StY) = 0
            SteuStreck_Ausrichtung(StX + 5, StY) = 0
            SteuStreck_Symbol(StX + 6, StY) = 0
            SteuStreck_Ausrichtung(StX + 6, StY) = 0
            SteuStreck_Symbol(StX + 7, StY) = 0
            SteuStreck_Ausrichtung(StX + 7, StY) = 0
            SteuStreck_Symbol(StX + 8, StY) = 0
            SteuStreck_Ausrichtung(StX + 8, StY) = 0
            SteuStreck_Symbol(StX + 9, StY) = 0
            SteuStreck_Ausrichtung(StX + 9, StY) = 0
            SteuStreck_Symbol(StX + 10, StY) = 0
            SteuStreck_Ausrichtung(StX + 10, StY) = 0
            SteuStreck_Symbol(StX + 11, StY) = 0
            SteuStreck_Ausrichtung(StX + 11, StY) = 0
            SteuStreck_Symbol(StX + 12, StY) = 7
            SteuStreck_Ausrichtung(StX + 12, StY) = 0
            SteuStreck_BedGrust(StX + 12, StY) = "F"
            SteuStreck_Symbol(StX + 13, StY) = 0
            SteuStreck_Ausrichtung(StX + 13, StY) = 0

    End Sub

    ''' <summary>
    ''' Draws a two-cell pair in the current row: symbol 7 twice, with orientations 0 and 1. The
    ''' cursor does not move.
    ''' </summary>
    Private Sub P4001_Anmeldung() ' Anmeldung Erst- / Zweitweg

        SteuStreck_Symbol(StX, StY) = 7
        SteuStreck_Ausrichtung(StX, StY) = 0
            SteuStreck_Symbol(StX + 1, StY) = 7
            SteuStreck_Ausrichtung(StX + 1, StY) = 1

    End Sub
    ''' <summary>
    ''' Same two-cell pattern as P4001_Anmeldung, using symbol 9.
    ''' </summary>
    Private Sub P4002_Prio() ' Priorität Erst- / Zweitweg

        SteuStreck_Symbol(StX, StY) = 9
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 9
        SteuStreck_Ausrichtung(StX + 1, StY) = 1

    End Sub

    ''' <summary>
    ''' Writes a 2x2 block covering rows StY and StY+1. The cursor is unchanged, so the caller must
    ''' step over the second row itself.
    ''' </summary>
    Private Sub P4003_Bedingung() ' Gemeinsame Bedingung Erst- / Zweitweg

            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 1
            SteuStreck_Symbol(StX + 1, StY) = 1
            SteuStreck_Ausrichtung(StX + 1, StY) = 0
            SteuStreck_Symbol(StX, StY + 1) = 9
            SteuStreck_Ausrichtung(StX, StY + 1) = 0
            SteuStreck_Symbol(StX + 1, StY + 1) = 9
            SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1

    End Sub


    ''' <summary>
    ''' Draws the top row of the condition block, then passes the left and right cell coordinates to
    ''' P46_SprungTabelleVerwalten.
    ''' </summary>
    Private Sub P4004_Schalt() ' Schalt Befehl Erst- / Zweitweg


            SteuStreck_Symbol(StX, StY) = 1
            SteuStreck_Ausrichtung(StX, StY) = 1
            SteuStreck_Symbol(StX + 1, StY) = 1
            SteuStreck_Ausrichtung(StX + 1, StY) = 0

            P46_SprungTabelleVerwalten(StX, StY, StX + 1, StY)


    End Sub

    ''' <summary>
    ''' Places the symbol-7 pair, then clears z cells from StX+2 to StX+1+z with symbol 0. When z is
    ''' 0 the loop does not run.
    ''' </summary>
    Private Sub P4101_Zweitweg_Anmeldung(ByVal z As Byte)

        SteuStreck_Symbol(StX, StY) = 7
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7
        SteuStreck_Ausrichtung(StX + 1, StY) = 1

        For AnzH As Byte = 1 To z
            SteuStreck_Symbol(StX + (1 + AnzH), StY) = 0
            SteuStreck_Ausrichtung(StX + (1 + AnzH), StY) = 0
        Next AnzH

        SteuStreck_Symbol(StX + 2 + AnzHoriZwiSchritte, StY) = 7
        SteuStreck_Ausrichtung(StX + 2 + AnzHoriZwiSchritte, StY) = 1

    End Sub
    ''' <summary>
    ''' The third cell sits z columns past the pair. Example: with z = 3 it is written at StX+5, and
    ''' columns StX+2 to StX+4 are not touched.
    ''' </summary>
    Private Sub P4102_Zweitweg_Prio(ByVal z As Byte)

        SteuStreck_Symbol(StX, StY) = 9
        SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 9
        SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + (2 + z), StY) = 1
        SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0

    End Sub

    ''' <summary>
    ''' The P4003 2x2 block plus a symbol-1 cell at column StX+2+z in both rows. The cursor is not
    ''' moved.
    ''' </summary>
    Private Sub P4103_Zweitweg_Gemeinsame_Bedingung(ByVal z As Byte)

        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + (2 + z), StY) = 1
        SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9
        SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9
        SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
        SteuStreck_Symbol(StX + (2 + z), StY + 1) = 1
        SteuStreck_Ausrichtung(StX + (2 + z), StY + 1) = 0


    End Sub

    ''' <summary>
    ''' Writes only columns StX+3 to StX+5 of the current row. Columns StX to StX+2 keep whatever an
    ''' earlier call put there.
    ''' </summary>
    Private Sub P4104_Zweitweg_SchaltOhneZweitwegBedingung()


        SteuStreck_Symbol(StX + 3, StY) = 0
        SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 4, StY) = 0
        SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 5
        SteuStreck_Ausrichtung(StX + 5, StY) = 1


    End Sub

    ''' <summary>
    ''' Covers two rows. Column StX+5 gets symbol 1 in the top row only.
    ''' </summary>
    Private Sub P4105_Zweitweg_ErstwegBedingung_Start_Und_UebergangZumZweitweg(ByVal KzEinsprung As Char)

        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 1
        SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9
        SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6
        SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0

        ' For "M", the cell at StX+2 in the lower row gets symbol 7 with orientation 1. For any
        ' other character it is left as symbol 0 with orientation 0.
        If KzEinsprung = "M" Then
            SteuStreck_Symbol(StX + 2, StY + 1) = 7
            SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1

        Else
            SteuStreck_Symbol(StX + 2, StY + 1) = 0
            SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        End If

    End Sub

    ''' <summary>
    ''' Works only on columns StX+3 to StX+5 of the current row. StX+5 gets symbol 9.
    ''' </summary>
    Private Sub P4106_Zweitweg_Erste_ZweitwegBedingung()


        SteuStreck_Symbol(StX + 3, StY) = 0
        SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 4, StY) = 7
        SteuStreck_Ausrichtung(StX + 4, StY) = 0
        SteuStreck_Symbol(StX + 5, StY) = 9
        SteuStreck_Ausrichtung(StX + 5, StY) = 1


    End Sub

    ''' <summary>
    ''' The same 2x2 condition block as P4003_Bedingung, shifted four columns right to StX+4 and
    ''' StX+5.
    ''' </summary>
    Private Sub P4107_Zweitweg_AbZweite_ZweitwegBedingung()

        SteuStreck_Symbol(StX + 4, StY) = 1
        SteuStreck_Ausrichtung(StX + 4, StY) = 1
        SteuStreck_Symbol(StX + 5, StY) = 1
        SteuStreck_Ausrichtung(StX + 5, StY) = 0
        SteuStreck_Symbol(StX + 4, StY + 1) = 9
        SteuStreck_Ausrichtung(StX + 4, StY + 1) = 0
        SteuStreck_Symbol(StX + 5, StY + 1) = 9
        SteuStreck_Ausrichtung(StX + 5, StY + 1) = 1


    End Sub
    ''' <summary>
    ''' Mirrors P4004_Schalt four columns to the right. It registers the StX+4 and StX+5 cells with
    ''' P46_SprungTabelleVerwalten.
    ''' </summary>
    Private Sub P4108_Zweitweg_Zweitweg_Schalt()


        SteuStreck_Symbol(StX + 4, StY) = 1
        SteuStreck_Ausrichtung(StX + 4, StY) = 1
        SteuStreck_Symbol(StX + 5, StY) = 1
        SteuStreck_Ausrichtung(StX + 5, StY) = 0

        P46_SprungTabelleVerwalten(StX + 4, StY, StX + 5, StY)


    End Sub


    ''' <summary>
    ''' Three-wide, two-row block. Only the lower cell at StX+2 differs from P4110: symbol 9 here,
    ''' symbol 5 there.
    ''' </summary>
    Private Sub P4109_Zweitweg_ErstwegBedingung_Mitte()


        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1
        SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9
        SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6
        SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 9
        SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' Same layout as P4109, except the lower cell at StX+2 gets symbol 5 with orientation 1.
    ''' </summary>
    Private Sub P4110_Zweitweg_ErstwegBedingung_Ende()


        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1
        SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1
        SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9
        SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6
        SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 5
        SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' Writes the same cells and makes the same P46_SprungTabelleVerwalten call as P4004_Schalt, at
    ''' the unshifted StX and StX+1 columns.
    ''' </summary>
    Private Sub P4111_Zweitweg_Erstweg_Schalt()


        SteuStreck_Symbol(StX, StY) = 1
        SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1
        SteuStreck_Ausrichtung(StX + 1, StY) = 0

        P46_SprungTabelleVerwalten(StX, StY, StX + 1, StY)


    End Sub




End Class
