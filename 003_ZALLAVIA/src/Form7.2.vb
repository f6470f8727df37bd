' Runs an export in one pass and reports the result through the shared return code RC and the flag
' C1.KzFehler. Loading the form fills shared lookup tables: identifier words, height and
' branch-angle values, the start and end direction tables, and block defaults. It then leaves only
' Button1 active. Button1 calls P01_ExportDurchfuehren, which runs the read, generate and symbol
' steps, each only while C1.KzFehler stays false. A failed step sets RC to 9, Button2 sets 1 for
' an abort, and success leaves 0. The FormClosed handler and the buttons finish through
' P99_FormSchliessen, and KzEnde, cleared on load, makes the close handler and Button2 skip their
' work when set.
Partial Public Class Form7
  Inherits System.Windows.Forms.Form

#Region "Declarations"

#Region "TELLAVEL-Tabellen"

  ''' <summary>
  ''' Declared with only index 0; together with the Y array, each index is meant to give one control
  ''' position, so X and Y must be kept the same length.
  ''' </summary>
  Public Shared SprArbAus_X(0) As Int16   ' horizontale Pos. der Steuerungselemente für Bahnsteigsperren
  Public Shared SprArbAus_Y(0) As Int16   ' vertikale   Pos. der Steuerungselemente für Bahnsteigsperren

  Public Shared SprArbEin_X(0) As Int16   ' horizontale Pos. der Steuerungselemente für Bahnsteigsperren
  Public Shared SprArbEin_Y(0) As Int16   ' vertikale   Pos. der Steuerungselemente für Bahnsteigsperren

  Public Shared SprArbDim As Int16  ' Dimensionierung der Arversenstrecken
  Public Shared SprArbInd As Int16  ' Laufindex Arversenstrecken

  ''' <summary>
  ''' Every SteuStreck_ array has the same shape, first index 0 to 255 (256 rows) and second index 0
  ''' to 0, so one index pair addresses the same entry across all of them.
  ''' </summary>
  Public Shared SteuStreck_Symbol(255, 0) As Byte
  Public Shared SteuStreck_Ausrichtung(255, 0) As Byte

  Public Shared SteuStreck_Typ(255, 0) As Char
  Public Shared SteuStreck_WSGleisNr(255, 0) As Int16
  Public Shared SteuStreck_WSWeicheNr(255, 0) As Int16

  Public Shared SteuStreck_BedArt(255, 0) As Char
  Public Shared SteuStreck_BedValue1(255, 0) As Int16
  Public Shared SteuStreck_BedValue2(255, 0) As Int16
  Public Shared SteuStreck_BedRicht(255, 0) As Char

  Public Shared SteuStreck_BedGrust(255, 0) As Char
  Public Shared SteuStreck_OhneNaba(255, 0) As Char

  Public Shared StX As Int16
  Public Shared StY As Int16

  Public Shared StreuStreck_Dim As Int16

#End Region '/TELLAVEL-Tabellen/ ====================================================================================================================================

#Region "Initialisierungen"

#End Region '/Initialisierungen/ -----------------------------------------------------------------------------------------------------------------------------------

#End Region '/Declarations/ ============================================================================================================================================

#Region "Form7_Load"

  ''' <summary>
  ''' The fill order matters: each P7x routine is called first, and the explicit assignments after
  ''' it then set the values that stay in place for those indices.
  ''' </summary>
  Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Four identifiers are kept as four Int32 words each, with index 0 to 3 selecting the
    ' identifier; the comment beside each word gives that word's bytes in hex.
    GBlock_GUID1_4(0) = 774228194       '=2e 1e ba 65  
    GBlock_GUID5_8(0) = 1184542157      '=46 0f 3c cd
    GBlock_GUID9_12(0) = -2072760684    '=86 f5 cd 34
    GBlock_GUID13_16(0) = 855207765     '=33 70 91 d5

    GBlock_GUID1_4(1) = 114822288       '=09 62 16 d0
    GBlock_GUID5_8(1) = 1184583243      '=46 19 58 cb
    GBlock_GUID9_12(1) = -1705975617    '=9c 16 46 0f
    GBlock_GUID13_16(1) = -1715716521   '=99 8e 6f d7

    GBlock_GUID1_4(2) = -930485541      '=c8 78 dc 1b
    GBlock_GUID5_8(2) = 1151493045      '=44 9b 29 b5
    GBlock_GUID9_12(2) = 1950726570     '=73 43 6a 2a
    GBlock_GUID13_16(2) = 1609682724    '=60 03 8c e4

    GBlock_GUID1_4(3) = -1333686824     '=b0 dc 10 58
    GBlock_GUID5_8(3) = 1084186109      '=40 98 7c 3d
    GBlock_GUID9_12(3) = 1067000448     '=3f 9b cc 00
    GBlock_GUID13_16(3) = 1493682643    '=59 23 16 13

    P78_KruemmungsWinkelEinstellungen()
    ' These run after P78_KruemmungsWinkelEinstellungen, so entries 0 to 4 end up with these
    ' values whatever that routine put there.
    BlockTab_HoehenDiff_SK(0) = 0        ' null Grad
    BlockTab_HoehenDiff_SK(1) = 0        ' null Grad
    BlockTab_HoehenDiff_SK(2) = -100     ' minus 45 Grad
    BlockTab_HoehenDiff_SK(3) = 0        ' null Grad
    BlockTab_HoehenDiff_SK(4) = 100      ' plus Minus 45 Grad

    P77_AbzweigWinkelEinstellungen()
    ' Each row holds four values laid out like a 2x2 rotation matrix (cos, -sin, sin, cos): row 0
    ' is 0 degrees, row 1 is 180, row 2 is 90 and row 3 is -90.
    BlockTab_AbzwWinkel_SK(0, 0) = 1.0   '1.0
    BlockTab_AbzwWinkel_SK(0, 1) = 0.0   '0.0
    BlockTab_AbzwWinkel_SK(0, 2) = 0.0   '0.0
    BlockTab_AbzwWinkel_SK(0, 3) = 1.0   '1.0

    BlockTab_AbzwWinkel_SK(1, 0) = -1.0   '-1.0
    BlockTab_AbzwWinkel_SK(1, 1) = 0.0    ' 0.0
    BlockTab_AbzwWinkel_SK(1, 2) = 0.0    ' 0.0
    BlockTab_AbzwWinkel_SK(1, 3) = -1.0   '-1.0

    ' -4.371139E-08 is what single-precision cos(90 degrees) comes out as, which is why the side
    ' comment reads it as 0.0.
    BlockTab_AbzwWinkel_SK(2, 0) = -4.371139E-08    '  0.0
    BlockTab_AbzwWinkel_SK(2, 1) = -1.0             ' -1.0
    BlockTab_AbzwWinkel_SK(2, 2) = 1.0              '  1.0
    BlockTab_AbzwWinkel_SK(2, 3) = -4.371139E-08    '  0.0

    BlockTab_AbzwWinkel_SK(3, 0) = -4.371139E-08    '  0.0
    BlockTab_AbzwWinkel_SK(3, 1) = 1.0              '  1.0
    BlockTab_AbzwWinkel_SK(3, 2) = -1.0             ' -1.0
    BlockTab_AbzwWinkel_SK(3, 3) = -4.371139E-08    '  0.0

#Region "Richtungstabelle Anfang ..."

    ' Each row is a list of three-digit codes, each followed by one space. The first code is the
    ' row's own key, and the row index follows the key order 000, 001, 010, 011, 020 … 111, so
    ' that row 5 starts with 021. Rows are space-padded to one width of 43 characters, fitting at
    ' most 11 codes.
    TabFolgeKorrAnf(0) = _
      "000 001 021 041 061 071 081 111            "
    TabFolgeKorrAnf(1) = _
      "001 000 031 051 060 070 080 110            "
    TabFolgeKorrAnf(2) = _
      "010 011 040 050 090 091                    "
    TabFolgeKorrAnf(3) = _
      "011 010 020 030 100 101 110 111            "

    TabFolgeKorrAnf(4) = _
      "020 011 040 050 090 091                    "
    TabFolgeKorrAnf(5) = _
      "021 000 031 051 060 070 080 110            "
    TabFolgeKorrAnf(6) = _
      "030 011 040 050 090 091                    "
    TabFolgeKorrAnf(7) = _
      "031 001 021 041 061 071 081 111            "

    TabFolgeKorrAnf(8) = _
      "040 010 020 030 100 101                    "
    TabFolgeKorrAnf(9) = _
      "041 000 031 051 060 070 080 110            "
    TabFolgeKorrAnf(10) = _
      "050 010 020 030 100 101                    "
    TabFolgeKorrAnf(11) = _
      "051 001 021 041 061 071 081 111            "

    TabFolgeKorrAnf(12) = _
      "060 001 021 041 061 071 081 111            "
    TabFolgeKorrAnf(13) = _
      "061 000 031 051 060 070 080 110            "
    TabFolgeKorrAnf(14) = _
      "070 001 021 041 061 071 081 111            "
    TabFolgeKorrAnf(15) = _
      "071 000 031 051 060 070 080 110            "

    TabFolgeKorrAnf(16) = _
      "080 001 021 041 061 071 081 111            "
    TabFolgeKorrAnf(17) = _
      "081 000 031 051 060 070 080 110            "
    TabFolgeKorrAnf(18) = _
      "090 010 020 030 060 100 101 110 111        "
    TabFolgeKorrAnf(19) = _
      "091 010 020 030 060 100 101 110 111        "

    TabFolgeKorrAnf(20) = _
      "100 011 040 050 061 090 091                "
    TabFolgeKorrAnf(21) = _
      "101 011 040 050 061 090 091                "
    TabFolgeKorrAnf(22) = _
      "110 011 001 021 041 061 071 081 090 091 111"
    TabFolgeKorrAnf(23) = _
      "111 011 000 031 051 060 070 080 090 091 110"

#End Region '/Richtungstabelle Anfang .../ .....................................................................................................................

#Region "Richtungstabelle Ende ..."

    ' Same layout as TabFolgeKorrAnf, with the same key order, but with different follower codes
    ' for each key. These rows are padded to 35 characters, fitting at most 9 codes.
    TabFolgeKorrEnd(0) = _
      "000 001 030 050 061 071 081 111    "
    TabFolgeKorrEnd(1) = _
      "001 000 020 040 060 070 080 110    "
    TabFolgeKorrEnd(2) = _
      "010 011 021 031 090 091            "
    TabFolgeKorrEnd(3) = _
      "011 010 041 051 100 101 110 111    "

    TabFolgeKorrEnd(4) = _
      "020 001 030 050 061 071 081 111    "
    TabFolgeKorrEnd(5) = _
      "021 010 041 051 100 101            "
    TabFolgeKorrEnd(6) = _
      "030 010 020 040 060 070 080 110    "
    TabFolgeKorrEnd(7) = _
      "031 010 041 051 100 101            "

    TabFolgeKorrEnd(8) = _
      "040 001 030 050 061 071 081 111    "
    TabFolgeKorrEnd(9) = _
      "041 011 021 031 090 091            "
    TabFolgeKorrEnd(10) = _
      "050 000 020 040 060 070 080 110    "
    TabFolgeKorrEnd(11) = _
      "051 011 021 031 090 091            "

    TabFolgeKorrEnd(12) = _
      "060 001 030 050 061 071 081 091 111"
    TabFolgeKorrEnd(13) = _
      "061 000 020 040 060 070 080 090 110"
    TabFolgeKorrEnd(14) = _
      "070 001 030 050 061 071 081 111    "
    TabFolgeKorrEnd(15) = _
    "071 000 020 040 060 070 080 110    "

    TabFolgeKorrEnd(16) = _
    "080 001 030 050 061 071 081 111    "
    TabFolgeKorrEnd(17) = _
    "081 000 020 040 060 070 080 110    "
    TabFolgeKorrEnd(18) = _
    "090 010 041 051 061 100 101        "
    TabFolgeKorrEnd(19) = _
    "091 010 041 051 060 100 101        "

    TabFolgeKorrEnd(20) = _
    "100 011 021 031 090 091            "
    TabFolgeKorrEnd(21) = _
    "101 011 021 031 090 091            "
    TabFolgeKorrEnd(22) = _
    "110 011 001 030 050 061 071 081    "
    TabFolgeKorrEnd(23) = _
    "111 011 000 020 040 060 070 080    "

#End Region '/Richtungstabelle Ende .../ .......................................................................................................................

    BBlock_KzWinkel(0) = 0
    BBlock_KzWinkel(1) = 1

    BBlock_Kruemmung(0) = 0
    BBlock_Kruemmung(1) = 0

    ' Entries 0 and 1 mirror each other: entry 0 has 5 at the start and 2 at the end, and entry 1
    ' has the reverse, matching the signal notes beside them.
    BBlock_Ext_Anf(0) = 5    ' einfacher Block
    BBlock_Ext_Anf(1) = 2    ' kein EINFAHRSIGNAL

    BBlock_Ext_End(0) = 2    ' einfacher Block
    BBlock_Ext_End(1) = 5    ' kein AUSFAHRSIGNAL

    DKWLatNr = 9902
    SigName_DKW = "DKW-Signal_Alt"
    ' DKWLatNr and SigName_DKW are set just before this call, so they are in place while the
    ' validation table is read.
    P58_ValidierungsTabEinlesen()

    AdrHoechsteY_InSteu = 0
    '-------------------------------
    DKWLatNr = 9902
    SigName_DKW = "DKW-Signal_Alt"
    ' The "/" operator yields a Double, hence the CType to Single. Example: GlAnl_LaengeObj 1000
    ' gives 1000/100-1 = 9.
    GleisKapGleis = CType(((GlAnl_LaengeObj / 100) - 1), Single)
    GleisKapWeicheA = Weichen_Lng_Gerade_Lang - 1
    ' This depends on both values above, so it must come after them. Example: GleisKapGleis 9 and
    ' Weichen_Lng_Gerade_Lang 4 give GleisKapWeicheA 3 and GleisKapWeicheB 9-3-1 = 5.
    GleisKapWeicheB = GleisKapGleis - GleisKapWeicheA - 1

    ' The maximum is 10, and P01_ExportDurchfuehren steps the value from 1 to 5 and then sets 10
    ' at the end.
    ProgressBar1.Maximum = 10
    ProgressBar1.Value = 0
    ProgressBar1.Visible = False   'im Initialzustand

    Button1.BackColor = Color.Lime
    Button1.Enabled = True

    Button3.Visible = False
    Button3.Enabled = False

    Button4.Visible = False
    Button4.Enabled = False

    Label2.Visible = False


    KzEnde = False

    ' The form shows the No cursor and only Button1 shows a hand, pointing the user to the one
    ' action available.
    Me.Cursor = Cursors.No
    Button1.Cursor = Cursors.Hand
    Me.Show()

  End Sub

#End Region '/Form7_Load/ =============================================================================================================================================

#Region "Schließen der Form"

  Private Sub Form9_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    ' With KzEnde set, nothing more is done here, and no RC handling or P99_FormSchliessen call
    ' follows.
    If KzEnde = True Then
      Return
    End If

    ' A failure (RC 9 or the error flag) goes straight to P99_FormSchliessen and keeps RC as it
    ' is. Example: if P06_StartZielGleiseErmitteln fails, RC is still 0 but C1.KzFehler is true,
    ' so this branch is the one taken.
    If RC = 9 Or C1.KzFehler = True Then
      P99_FormSchliessen()
    Else
      ' An abort code of 1 from Button2 is kept. Any other value is turned into 0, so the caller
      ' sees either 1 or 0 on this path.
      If RC <> 1 Then   ' nur wenn kein "SchliessenAbbruch"....
        RC = 0  ' RC = 0 (=ok) muß als Closing-Bedingung gesunt werden!
      End If
      P99_FormSchliessen() ' ...immer schließen!!!
    End If

  End Sub

#End Region ' Schließen der Form ---------------------------------------------------------------------------------------------------------------

#Region "Buttons =================================================================================================================================================="
#Region "Button1_Click"

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

#Region "Export starten"

    ' RC is cleared first so that a value from an earlier run cannot be taken as this run's
    ' failure.
    RC = 0
    ProgressBar1.Visible = True

    P01_ExportDurchfuehren()

    ' Me.Close raises FormClosed, and that handler finishes through P99_FormSchliessen. Steps
    ' inside the export may already have closed the form themselves.
    If RC <> 0 Or C1.KzFehler = True Then
      Me.Close()
    Else
      ' Only on success is Button1 disabled and greyed, while Button3 and Button4 are shown, so
      ' the export cannot be started twice.
      Label2.Visible = True     '1/9 Fertig

      Label1.ForeColor = Color.Gray
      Label3.ForeColor = Color.Gray

      Button1.BackColor = Color.LightGray
      Button1.Enabled = False

      Button3.Visible = True
      Button3.Enabled = True

      Button4.Visible = True
      Button4.Enabled = True

    End If

#End Region 'Export starten..

  End Sub

#End Region

#Region "Button2_Click"

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    ' Abbruch durch Anwender
    RC = 1

    ' RC is set to 1 before this check, so the abort code stays recorded even when KzEnde skips
    ' closing.
    If KzEnde = True Then
      Exit Sub
    Else
      P99_FormSchliessen()
    End If

  End Sub

#End Region

#Region "Button3_Click"

  Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

#Region "Anzeige der letzten Meldung"

    ' RC 0 reports success to whatever reads it after P99_FormSchliessen.
    RC = 0    ' ok
    P99_FormSchliessen()

#End Region ' Anzeige der letzten Meldung .....

  End Sub

#End Region

#Region "Button4_Click"

  Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

#Region "Anzeige der Fehlerliste"

    ' ShowDialog blocks until FormSteuAnz is closed, and only then is this form shown and
    ' repainted again.
    Me.Visible = False
    Form0.FormSteuAnz.ShowDialog()
    Me.Visible = True
    Me.Refresh()

#End Region ' Anzeige der Fehlerliste .....

  End Sub

#End Region

#End Region '/Buttons/ ===========================================================================================================================================

#Region "P01_ExportDurchfuehren"
#Region "Einlesen aller Parameterdateien (incl. .tx)"

  ''' <summary>
  ''' Reads the block, control-table and general parameters first, and only then clears the node
  ''' arrays and starts the generating steps.
  ''' </summary>
  Private Sub P01_ExportDurchfuehren()

    P76_BlockParameterLesen()

    P94_SteuerungsTabellenEinlesen()

    P44_ParameterLesen(C1.KzFehler)

#Region "TELLAVEL_Anlagendateien löschen"

    ' The loop runs from 0 to Kno_Dim inclusive. When Kno_Dim is 0 it is skipped, so entry 0 is
    ' left as it is.
    If Kno_Dim <> 0 Then
      For i As Int16 = 0 To Kno_Dim
        Kno_LoeQA_PosX(i) = 0
        Kno_LoeQA_PosY(i) = 0
        Kno_LoeQB_PosX(i) = 0
        Kno_LoeQB_PosY(i) = 0
        Kno_LoeQC_PosX(i) = 0
        Kno_LoeQC_PosY(i) = 0
        Kno_LoeQD_PosX(i) = 0
        Kno_LoeQD_PosY(i) = 0

        Kno_KzFrei(i) = False
      Next i
    End If

#End Region '/TELLAVEL_Anlagendateien löschen/ ----------------------------------------------------------------------------------

#End Region ' Einlesen aller Parameterdateien .....

    ' Repaints the form before the long-running steps so that the progress bar appears.
    Me.Refresh()

#Region "Progressbar Anzeige  =  1"

    ProgressBar1.Value = 1

#End Region '/Progressbar Anzeige/ -----------------------------------------------------------------------------------------

#Region "Zielgleise ermitteln, TELLAVEL-Tabellen Allg.-Teil: Anlagendaten"

    P10_AnlTabelleErstellen()

    ' From here each step runs only if the step before it left C1.KzFehler false. Every failure
    ' except P06's sets RC to 9 and closes the form.
    If C1.KzFehler = True Then
      RC = 9
      Me.Close()
    Else
      P06_StartZielGleiseErmitteln()
      ' This exit leaves RC unchanged, so Button1 sees only C1.KzFehler and closes the form.
      If C1.KzFehler = True Then
        ' KzFehler -> kein haltbeg. Gleis erreichbar....; Warnung in 2.Ebene abgesetzt
        Exit Sub
      End If
      P12_DienstplanGenerieren()

#End Region '/Zielgleise ermitteln/ ----------------------------------------------------------------------------------------

#Region "Progressbar Anzeige  =  2"

      ProgressBar1.Value = 2

#End Region '/Progressbar Anzeige/ -----------------------------------------------------------------------------------------

#Region "Arverser Strecken"

      P20_SteuerStrecken()
      If C1.KzFehler = True Then
        RC = 9
        Me.Close()
      Else

#End Region '/Arverser Strecken/--------------------------------------------------------------------------------------------

#Region "Progressbar Anzeige  =  3"

        ProgressBar1.Value = 3

#End Region '/Progressbar Anzeige/ -----------------------------------------------------------------------------------------

#Region "TELLAVEL-Tabellen Teil 5: SBloecke"

        P50_SteuerBloeckeGenerieren()
        If C1.KzFehler = True Then ' Fehler -> fehlerhafte Datei!!!
          RC = 9
          Me.Close()
        Else

#End Region '/TELLAVEL-Tabellen Teil 5: SBloecke/-----------------------------------------------------------------------------------

#Region "Progressbar Anzeige  =  4"

          ProgressBar1.Value = 4

#End Region '/Progressbar Anzeige/ -----------------------------------------------------------------------------------------

#Region "TELLAVEL-Tabellen Teil 6: Gleisbild"

          ' The grid bounds Glx_Low/Glx_High and Gly_Low/Gly_High are passed in, and
          ' P67_TELLAVEL_SymboleAufbereiten runs only after this has succeeded.
          P65_TELLAVELGeruestErstellen(Glx_Low, Glx_High, Gly_Low, Gly_High)
          If C1.KzFehler = True Then ' Fehler -> fehlerhafte Datei!!!
            RC = 9
            Me.Close()
          Else


            P67_TELLAVEL_SymboleAufbereiten()
            If C1.KzFehler = True Then
              RC = 9
              Me.Close()
            Else

#End Region '/TELLAVEL-Tabellen Teil 6: Gleisbild/ ------------------------------------------------------------------------------
#Region "Prog Anzeige=5/Stw-Kontakte generieren/IPS/5"

              ProgressBar1.Value = 5

              P70_KontakteGenerieren()
              If C1.KzFehler = True Then
                RC = 9
                Me.Close()
              Else

                ' The bar jumps from 5 straight to its maximum of 10 once the last step has
                ' succeeded.
                ProgressBar1.Value = 10

#End Region '/ProgBar/Stw-Kontakte generieren/IPS/ ------------------------------------------------------------------------
              End If ' KZ_Fehler, nach P70_KontakteGenerieren

            End If ' Kz_Fehler,  nach P67_TELLAVEL_SymboleAufbereiten
          End If   ' Kz_Fehler,  nach P65_TELLAVELGeruestErstellen
        End If     ' Kz_Fehler,  nach P50_SteuerBloeckeGenerieren
      End If       ' Kz_Fehler,  nach P20_SteuerStrecken
    End If         ' Kz_Fehler,  nach P10_AnlTabelleErstellen

  End Sub ' P01_ExportDurchfuehren


#End Region ' P01_ExportDurchfuehren ----------------------------------------------

End Class
