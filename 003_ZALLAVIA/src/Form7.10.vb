' Builds one row-and-column pattern per method by writing paired entries into the shared grids
' SteuStreck_Symbol (a numeric code per cell) and SteuStreck_Ausrichtung (an orientation flag, 0
' or 1), addressed by column first, then row. Every cell is placed relative to the shared cursor
' StX/StY, which none of these methods moves, so the caller must position the cursor before each
' call. Cells written later overwrite earlier ones, so the order in which a caller combines these
' patterns matters. Some patterns also hand pairs of cells they have just written to
' P46_SprungTabelleVerwalten.
Partial Public Class Form7

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Writes an opening pair at StX and StX+1, then clears the z cells after them. It then writes
    ''' a closing cell whose column comes from the shared AnzHoriZwiSchritte, not from z.
    ''' </summary>
    Private Sub P4201_AltZiele_Anmeldung(ByVal z As Byte)
        SteuStreck_Symbol(StX, StY) = 7 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        ' For z = 3, the cells at StX+2, StX+3 and StX+4 get code 0 and flag 0. For z = 0 the loop
        ' does not run and only the three fixed cells are written.
        For Q As Byte = 1 To z
            SteuStreck_Symbol(StX + (1 + Q), StY) = 0
            SteuStreck_Ausrichtung(StX + (1 + Q), StY) = 0
        Next
        ' This cell is placed independently of z. If AnzHoriZwiSchritte is less than z, it
        ' overwrites one of the cells cleared above.
        SteuStreck_Symbol(StX + 2 + AnzHoriZwiSchritte, StY) = 7 : SteuStreck_Ausrichtung(StX + 2 + AnzHoriZwiSchritte, StY) = 1
    End Sub

    ''' <summary>
    ''' Fills only three cells and leaves the columns between StX+2 and StX+1+z untouched. For z =
    ''' 2, the last cell lands at StX+4.
    ''' </summary>
    Private Sub P4202_AltZiele_Prio(ByVal z As Byte)
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 9 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + (2 + z), StY) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
    End Sub

    ''' <summary>
    ''' Writes two stacked rows that share the column offsets 0, 1 and 2+z. The upper row gets code
    ''' 1 and the lower row repeats the opening pair used by P4202.
    ''' </summary>
    Private Sub P4203_AltZiele_Gemeinsame_Bedingung(ByVal z As Byte)
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + (2 + z), StY) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
        SteuStreck_Symbol(StX + (2 + z), StY + 1) = 1 : SteuStreck_Ausrichtung(StX + (2 + z), StY + 1) = 0
    End Sub

    ''' <summary>
    ''' The upper row matches P4203. In the lower row, StX+1 gets code 6, and StX+2 is chosen by
    ''' KzMittelstueck.
    ''' </summary>
    Private Sub P4204_AltZiele_ErstwegBedingung_Start_Und_UebergangZumZAltZiel(ByVal z As Byte, ByVal KzMittelstueck As Char)
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2 + z, StY) = 1 : SteuStreck_Ausrichtung(StX + 2 + z, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        ' Only the character "M" selects code 7 with flag 1. Any other character writes a plain
        ' cell with code 0 and flag 0.
        If CStr(KzMittelstueck) = "M" Then
            SteuStreck_Symbol(StX + 2, StY + 1) = 7 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
        Else
            SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        End If
    End Sub

    ''' <summary>
    ''' Besides the three cells to the right of StX in row StY, this writes a vertical run in column
    ''' StX+2 that starts at the absolute row 1, not at a row relative to StY.
    ''' </summary>
    Private Sub P4205_AltZiele_AlternativZiel_Mitte()
        SteuStreck_Symbol(StX, StY) = 0 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 6 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 7 : SteuStreck_Ausrichtung(StX + 3, StY) = 1
        SteuStreck_Symbol(StX + 2, 1) = 7 : SteuStreck_Ausrichtung(StX + 2, 1) = 1
        ' For StY = 5, rows 2 to 4 of column StX+2 get code 1, joining row 1 to the cell at StY.
        ' When StY is 2 or less, the loop body never runs.
        For R As Byte = 2 To StY - 1
            SteuStreck_Symbol(StX + 2, R) = 1 : SteuStreck_Ausrichtung(StX + 2, R) = 0
        Next
    End Sub

    ''' <summary>
    ''' Same cells as the first three of P4205, but with code 9 at StX+2 and no vertical run upward.
    ''' </summary>
    Private Sub P4206_AltZiele_AlternativZiel_Ende()
        SteuStreck_Symbol(StX, StY) = 0 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 7 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 9 : SteuStreck_Ausrichtung(StX + 2, StY) = 1
    End Sub

    ''' <summary>
    ''' Leaves column StX itself untouched and fills a 2×2 block at StX+1 and StX+2, spanning rows
    ''' StY and StY+1.
    ''' </summary>
    Private Sub P4207_AltZiele_AltZiel_Bedingung()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' Works four and five columns to the right of the cursor. It writes both cells before passing
    ''' their coordinates to P46_SprungTabelleVerwalten.
    ''' </summary>
    Private Sub P4208_AltZiele_AltZiel_Schalt()
        SteuStreck_Symbol(StX + 4, StY) = 1 : SteuStreck_Ausrichtung(StX + 4, StY) = 1
        SteuStreck_Symbol(StX + 5, StY) = 1 : SteuStreck_Ausrichtung(StX + 5, StY) = 0
        P46_SprungTabelleVerwalten(StX + 4, StY, StX + 5, StY)
    End Sub

    ''' <summary>
    ''' Same 2×3 block as P4210 except for the lower-right cell, which gets code 9 here and code 5
    ''' there.
    ''' </summary>
    Private Sub P4209_AltZiele_ErstZielBedingung_Mitte()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    Private Sub P4210_AltZiele_ErstZielBedingung_Ende()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0

        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        ' This code 5 cell is the only difference from P4209.
        SteuStreck_Symbol(StX + 2, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' Same pattern as P4208 and P4212, shifted so that the pair starts at StX itself.
    ''' </summary>
    Private Sub P4211_AltZiele_ErstZiel_Schalt()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        P46_SprungTabelleVerwalten(StX, StY, StX + 1, StY)
    End Sub

    ''' <summary>
    ''' Same pattern as P4211, shifted one column to the right. Both cells go to
    ''' P46_SprungTabelleVerwalten after they are written.
    ''' </summary>
    Private Sub P4212_AltZiele_AbZweiteZiel_Schalt()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        P46_SprungTabelleVerwalten(StX + 1, StY, StX + 2, StY)
    End Sub

    ''' <summary>
    ''' The P4209 block shifted one column to the right, so column StX is left unchanged.
    ''' </summary>
    Private Sub P4213_AltZiele_Mittlere_BedMitte()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        SteuStreck_Symbol(StX + 3, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' The P4210 block shifted one column to the right. The lower-right cell at StX+3 gets code 5
    ''' instead of code 9.
    ''' </summary>
    Private Sub P4214_AltZiele_Mittlere_BedEnde()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 6 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        SteuStreck_Symbol(StX + 3, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' The four Prio patterns each write at the cursor and at StX+1. Anfang and Mitte fill a single
    ''' row, and Sync and Ende fill two and three rows.
    ''' </summary>
    Private Sub P4301_Prio_Anfang()
        SteuStreck_Symbol(StX, StY) = 7 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 3 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
    End Sub

    Private Sub P4302_Prio_Mitte()
        SteuStreck_Symbol(StX, StY) = 9 : SteuStreck_Ausrichtung(StX, StY) = 0
        SteuStreck_Symbol(StX + 1, StY) = 10 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
    End Sub

    ''' <summary>
    ''' Unlike most of the two-row patterns here, both upper cells get flag 1.
    ''' </summary>
    Private Sub P4303_Prio_Sync()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 10 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' Ends with a single code 1 cell at StX in row StY+2, below the 2×2 block.
    ''' </summary>
    Private Sub P4304_Prio_Ende()
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX, StY + 1) = 10 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
    End Sub

    ''' <summary>
    ''' The left boundary goes at StX. P4402 writes the right boundary anz columns further on.
    ''' </summary>
    Private Sub P4401_LinkeBegrenzung()
        SteuStreck_Symbol(StX, StY) = 11 : SteuStreck_Ausrichtung(StX, StY) = 0
    End Sub
    ''' <summary>
    ''' When called after P4403 with the same count, this overwrites the last filler cell. For
    ''' example, with a count of 3, the filler covers StX+1 to StX+3 and the boundary replaces
    ''' StX+3.
    ''' </summary>
    Private Sub P4402_RechteBegrenzung(ByVal anz As Byte)
        SteuStreck_Symbol(StX + anz, StY) = 11 : SteuStreck_Ausrichtung(StX + anz, StY) = 1
    End Sub

    ''' <summary>
    ''' Clears columns StX+1 through StX+Anz to code 0 and flag 0. An Anz of 0 writes nothing.
    ''' </summary>
    Private Sub P4403_BasisTeile(ByVal Anz As Byte)
        For U As Byte = 1 To Anz
            SteuStreck_Symbol(StX + U, StY) = 0 : SteuStreck_Ausrichtung(StX + U, StY) = 0
        Next
    End Sub

    ''' <summary>
    ''' Column StX+2 is left empty in the upper row and cleared in the lower row. The lower-right
    ''' cell gets code 9, where P4502 uses code 5.
    ''' </summary>
    Private Sub P4501_StartSchleifenElement()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        SteuStreck_Symbol(StX + 3, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1
    End Sub

    Private Sub P4502_StartSchleifenElement_Ende()
        SteuStreck_Symbol(StX + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + 1, StY) = 1
        SteuStreck_Symbol(StX + 3, StY) = 1 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        SteuStreck_Symbol(StX + 2, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 1) = 0
        SteuStreck_Symbol(StX + 3, StY + 1) = 5 : SteuStreck_Ausrichtung(StX + 3, StY + 1) = 1
    End Sub

    ''' <summary>
    ''' Writes a six-row pattern downward from StY. Like P4506, it writes a cell at StX that reaches
    ''' below StY.
    ''' </summary>
    Private Sub P4503_StartSchleifenElement_Ausgang()
        SteuStreck_Symbol(StX + 1, StY) = 9 : SteuStreck_Ausrichtung(StX + 1, StY) = 0
        SteuStreck_Symbol(StX + 2, StY) = 0 : SteuStreck_Ausrichtung(StX + 2, StY) = 0
        SteuStreck_Symbol(StX + 3, StY) = 0 : SteuStreck_Ausrichtung(StX + 3, StY) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 1
        ' This cell is at column StX, not StX+1, and it takes flag 1 although its code is 0.
        SteuStreck_Symbol(StX, StY + 2) = 0 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
        SteuStreck_Symbol(StX + 1, StY + 2) = 9 : SteuStreck_Ausrichtung(StX + 1, StY + 2) = 1
        SteuStreck_Symbol(StX + 1, StY + 3) = 10 : SteuStreck_Ausrichtung(StX + 1, StY + 3) = 0
        SteuStreck_Symbol(StX + 2, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 3) = 1
        SteuStreck_Symbol(StX + 1, StY + 4) = 10 : SteuStreck_Ausrichtung(StX + 1, StY + 4) = 0
        SteuStreck_Symbol(StX + 2, StY + 4) = 0 : SteuStreck_Ausrichtung(StX + 2, StY + 4) = 1
        SteuStreck_Symbol(StX + 1, StY + 5) = 1 : SteuStreck_Ausrichtung(StX + 1, StY + 5) = 1
    End Sub

    ''' <summary>
    ''' v is the column distance to the second pair, which is written only when KzErsteZiel is
    ''' False. Column StX always gets a four-row run from StY to StY+3.
    ''' </summary>
    Private Sub P4504_ZielSchleifenStart(ByVal v As Byte, ByVal KzErsteZiel As Boolean)
        SteuStreck_Symbol(StX, StY) = 1 : SteuStreck_Ausrichtung(StX, StY) = 1
        If KzErsteZiel = False Then
            SteuStreck_Symbol(StX + v + 1, StY) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY) = 1
            SteuStreck_Symbol(StX + v + 2, StY) = 1 : SteuStreck_Ausrichtung(StX + v + 2, StY) = 0
        End If
        SteuStreck_Symbol(StX, StY + 1) = 9 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
        SteuStreck_Symbol(StX, StY + 3) = 1 : SteuStreck_Ausrichtung(StX, StY + 3) = 1
    End Sub

    ''' <summary>
    ''' Writes rows StY+1 to StY+3, or StY+1 to StY+4 for the last target, with width v. The inner
    ''' span StX+1 to StX+(v-1) is only bounded at its ends and passed to
    ''' P46_SprungTabelleVerwalten.
    ''' </summary>
    Private Sub P4505_ErsteUndLetzteStartImZiel(ByVal v As Byte, ByVal KzErsteZiel As Boolean, ByVal KzLetzteZiel As Boolean)
        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX + 1, StY + 1) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 1) = 0
        ' For v = 4, StX+1 and StX+3 are cleared and handed to P46_SprungTabelleVerwalten. For v =
        ' 1, that end cell would coincide with StX, so the guard skips both the write and the
        ' call.
        If v > 1 Then
            SteuStreck_Symbol(StX + (v - 1), StY + 1) = 0 : SteuStreck_Ausrichtung(StX + (v - 1), StY + 1) = 0
            P46_SprungTabelleVerwalten(StX + 1, StY + 1, StX + (v - 1), StY + 1)
        End If
        ' The first target gets code 3 at StX+v. Every other target gets code 10.
        If KzErsteZiel = True Then
            SteuStreck_Symbol(StX + v, StY + 1) = 3 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1
        Else
            SteuStreck_Symbol(StX + v, StY + 1) = 10 : SteuStreck_Ausrichtung(StX + v, StY + 1) = 1
        End If
        SteuStreck_Symbol(StX + v + 1, StY + 1) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 1) = 0
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
        SteuStreck_Symbol(StX + v, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 2) = 1
        SteuStreck_Symbol(StX + v + 1, StY + 2) = 1 : SteuStreck_Ausrichtung(StX + v + 1, StY + 2) = 0

        ' Row StY+3 repeats the inner-span layout of row StY+1, with code 4 at StX and code 6 at
        ' StX+v.
        SteuStreck_Symbol(StX, StY + 3) = 4 : SteuStreck_Ausrichtung(StX, StY + 3) = 0

        SteuStreck_Symbol(StX + 1, StY + 3) = 0 : SteuStreck_Ausrichtung(StX + 1, StY + 3) = 0
        If v > 1 Then
            SteuStreck_Symbol(StX + (v - 1), StY + 3) = 0 : SteuStreck_Ausrichtung(StX + (v - 1), StY + 3) = 0
            P46_SprungTabelleVerwalten(StX + 1, StY + 3, StX + (v - 1), StY + 3)
        End If
        SteuStreck_Symbol(StX + v, StY + 3) = 6 : SteuStreck_Ausrichtung(StX + v, StY + 3) = 1

        ' The last-target branch writes to StX-1 and StX-2, so the cursor needs at least two
        ' columns to its left. It is also the only place in these patterns that sets
        ' SteuStreck_BedGrust.
        If KzLetzteZiel = True Then
            SteuStreck_Symbol(StX - 1, StY + 3) = 9 : SteuStreck_Ausrichtung(StX - 1, StY + 3) = 1 : SteuStreck_BedGrust(StX - 1, StY + 3) = "F"c
            SteuStreck_Symbol(StX - 2, StY + 3) = 0 : SteuStreck_Ausrichtung(StX - 2, StY + 3) = 1
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 5 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1
            SteuStreck_Symbol(StX - 1, StY + 4) = 1 : SteuStreck_Ausrichtung(StX - 1, StY + 4) = 1
            SteuStreck_Symbol(StX + v, StY + 4) = 1 : SteuStreck_Ausrichtung(StX + v, StY + 4) = 1

        Else
            ' When this is not the last target, StX+v+1 gets code 9 instead of code 5, and rows to
            ' the left and below are not touched.
            SteuStreck_Symbol(StX + v + 1, StY + 3) = 9 : SteuStreck_Ausrichtung(StX + v + 1, StY + 3) = 1
        End If
    End Sub

    ''' <summary>
    ''' Writes the same three cells in column StX (rows StY+1 to StY+3) that P4505 writes there. The
    ''' difference is that nothing is added to the right of the column.
    ''' </summary>
    Private Sub P4506_ErsteStartImZiel()
        SteuStreck_Symbol(StX, StY + 1) = 7 : SteuStreck_Ausrichtung(StX, StY + 1) = 0
        SteuStreck_Symbol(StX, StY + 2) = 1 : SteuStreck_Ausrichtung(StX, StY + 2) = 1
        SteuStreck_Symbol(StX, StY + 3) = 4 : SteuStreck_Ausrichtung(StX, StY + 3) = 0
    End Sub

End Class
