' Defines the fixed-size, centered dialog for step three of a wizard. It cannot be maximized or
' minimized, and it holds three bold Arial labels, a thin progress bar and four lime-green
' buttons. The constructor runs InitializeComponent, which creates all eight controls and sets
' their layout. Only after that does it add them to the form, between SuspendLayout and
' ResumeLayout. Beside the controls the class declares many instance fields, and a set of Public
' Shared coordinate fields that exist once for the whole program instead of once per form.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form7
    Inherits System.Windows.Forms.Form
    '
    '==============================================================
    '
    Dim KzEnde As Boolean
    '
    Dim TestStop As Byte
    '
    Dim AdrHoechsteX_InSteu As Short
    Dim AdrHoechsteY_InSteu As Short
    '
    Dim KzFehler As Boolean
    '
    Dim LfdBlockNr As String = "_  " : Dim Signr As Integer = 19748000
    Dim AnzBahnstGleise As Byte
    Dim BlockPfadName As String
    Dim AnzZieleInDerDA As Byte
    Dim WeichenNr As Short = 1
    Dim SteuStreGlNr As Short = 1 : Dim SteuerGleisZielNr As Short = 9101 : Dim TELLAVELGleisZielNr As Short = 5001
    '
    Dim cBuchst As Char
    ''' <summary>
    ''' In VB.NET one As clause covers every name in the list, so GleisSymbol and GleisAusr are both
    ''' Byte. The same rule makes all four capacity fields on the next line Single.
    ''' </summary>
    Dim GleisSymbol, GleisAusr As Byte
    Dim GleisKap, GleisKapGleis, GleisKapWeicheA, GleisKapWeicheB As Single
    Dim GleisRicht As Char
    '
    Dim GleisAusrPlus, GleisAusrMinus As Byte
    '
    Dim StopSigKontakt_X, StopSigKontakt_Y As Byte
    ''' <summary>
    ''' AnzKnoVerw(5) holds six elements, at indices 0 to 5. AnzKnoVerw_Dim stores the upper bound
    ''' 5, not the count 6, so any loop or ReDim that uses it must treat it as a bound.
    ''' </summary>
    Dim AnzKnoVerw(5) As Byte : Dim AnzKnoVerw_Dim As Byte = 5
    Dim Reset_X, Reset_Y As Byte
    Dim KopfgleisZielNr As Short = 9001
    Dim AnzGleise As Integer
    Dim SignalRicht As Char
    ''' <summary>
    ''' The array starts with one element at index 0, and AnzWeiVerwDim mirrors that upper bound of
    ''' 0.
    ''' </summary>
    Dim AnzWeiVerw(0) As Byte : Dim AnzWeiVerwDim As Short = 0
    '
    Dim AnzKnotenKonflikte As Byte
    Dim AnzKnotenKonfWeg1, AnzKnotenKonfWeg2 As Byte
    Dim KzGemKnotenKonflikt As Boolean
    Dim AnzGemKnotenKonflikt As Byte
    '
    Dim AnzWeichenKonflikte As Byte
    Dim AnzWeichenKonfWeg1, AnzWeichenKonfWeg2 As Byte
    Dim KzGemWeichenKonflikt As Boolean
    '
    Dim AnzPassZieKonflikte As Byte
    Dim AnzPassZieKonfWeg1, AnzPassZieKonfWeg2 As Byte
    Dim KzGemPassZieKonflikt As Boolean
    Dim AnzGemPassZieKonflikt As Byte
    '
    Dim KzZweitwegRelevant As Boolean
    Dim KzKnotenVorhanden As Boolean
    Dim AnzHoriZwiSchritte As Byte
    Dim AnzBedGem, AnzBedWeg1, AnzBedWeg2 As Byte
    Dim AnzKonflikteProZiel As Byte
    ''' <summary>
    ''' Both arrays are String and run from 0 to 10, which gives 11 entries each. jTabDim holds the
    ''' shared upper bound 10.
    ''' </summary>
    Dim jTab1(10), jTab2(10) As String : Dim jTabDim As Short = 10
    '
    Dim KzFolgeZiel As Boolean = False : Dim KzFolgeZielDefiniert = False
    Dim KzZielRicht_WO, KzZielRicht_NS As Char
    ''' <summary>
    ''' Of the three route flags only KzFahrStr_M starts True. KzFahrStrWahl has no initializer, so
    ''' it starts False.
    ''' </summary>
    Dim KzFahrStr_L As Boolean = False, KzFahrStr_M As Boolean = True, KzFahrStr_R As Boolean = False, KzFahrStrWahl As Boolean
    '
    Dim StrX, StrY, StrY_Alt, StrStepX, StrStepY As Short
    Dim xWeg, xWeg_Aufsatz As Byte
    ''' <summary>
    ''' WegVorschrift starts False. The two coordinate fields after the colon are Byte, so they are
    ''' limited to 0 to 255.
    ''' </summary>
    Dim WegVorschrift As Boolean = False : Dim WegVorsch_X, WegVorsch_Y As Byte
    '
    Dim KzWeicheSchaltErl As Boolean
    '
    Dim AnzZiele As Byte
    Dim AnzSteuerGleise As Short
    ''' <summary>
    ''' Leucht_SigLfdNr and Leucht_ZielAdresse are each 301 rows by 11 columns. Leucht_Dim equals
    ''' the column upper bound 10, and Leucht_Ind holds one Short for each row from 0 to 300.
    ''' </summary>
    Dim Leucht_SigLfdNr(300, 10) As Short
    Dim Leucht_ZielAdresse(300, 10) As Short
    Dim Leucht_Ind(300) As Short : Dim Leucht_Dim As Short = 10
    '
    Public Shared StartSig_X As Byte
    Public Shared StartSig_Y As Byte
    Public Shared Aus_Auto_Auto_X As Byte
    Public Shared Aus_Auto_Auto_Y As Byte
    Public Shared Ein_Auto_Auto_X As Byte
    Public Shared Ein_Auto_Auto_Y As Byte
    Public Shared Aus_Auto_GSMS_X As Byte
    Public Shared Aus_Auto_GSMS_Y As Byte
    Public Shared Ein_Auto_GSMS_X As Byte
    Public Shared Ein_Auto_GSMS_Y As Byte
    Public Shared Ein_GSMS_Auto_X As Byte
    Public Shared Ein_GSMS_Auto_Y As Byte : Public Shared Aus_GSMS_Auto_X As Byte : Public Shared Aus_GSMS_Auto_Y As Byte
    Public Shared Ein_GSMS_GSRE_X As Byte : Public Shared Ein_GSMS_GSRE_Y As Byte
    Public Shared Aus_GSMS_GSRE_X As Byte : Public Shared Aus_GSMS_GSRE_Y As Byte
    Public Shared Aus_GSMS_GZMS_X As Byte : Public Shared Aus_GSMS_GZMS_Y As Byte
    Public Shared Ein_GZMS_GSMS_X As Byte : Public Shared Ein_GZMS_GSMS_Y As Byte
    Public Shared Ein_GSMS_GSER_X As Byte : Public Shared Ein_GSMS_GSER_Y As Byte
    Public Shared Aus_GSMS_GSER_X As Byte : Public Shared Aus_GSMS_GSER_Y As Byte
    Public Shared Ein_GSRZ_GZRZ_X As Byte : Public Shared Ein_GSRZ_GZRZ_Y As Byte
    Public Shared Aus_GZRZ_GSRZ_X As Byte : Public Shared Aus_GZRZ_GSRZ_Y As Byte
    Public Shared Ein_GSRA_GARA_X As Byte : Public Shared Ein_GSRA_GARA_Y As Byte
    Public Shared Aus_GARA_GSRA_X As Byte : Public Shared Aus_GARA_GSRA_Y As Byte
    Public Shared Ein_GSRS_GAMS_X As Byte : Public Shared Ein_GSRS_GAMS_Y As Byte
    Public Shared Aus_GAMS_GSRS_X As Byte : Public Shared Aus_GAMS_GSRS_Y As Byte
    Public Shared Ein_GZMS_GZRE_X As Byte : Public Shared Ein_GZMS_GZRE_Y As Byte
    Public Shared Aus_GZMS_GZRE_X As Byte : Public Shared Aus_GZMS_GZRE_Y As Byte
    Public Shared Ein_GZFE_GZFE_X As Byte : Public Shared Ein_GZFE_GZFE_Y As Byte
    Public Shared Aus_GZFE_GZFE_X As Byte : Public Shared Aus_GZFE_GZFE_Y As Byte
    Public Shared Aus_GZMS_GAMS_X As Byte : Public Shared Aus_GZMS_GAMS_Y As Byte
    Public Shared Ein_GAMS_GZMS_X As Byte : Public Shared Ein_GAMS_GZMS_Y As Byte
    Public Shared Ein_GAMS_GARE_X As Byte : Public Shared Ein_GAMS_GARE_Y As Byte
    Public Shared Aus_GAMS_GARE_X As Byte : Public Shared Aus_GAMS_GARE_Y As Byte
    Public Shared PriSchaltGleis_X As Byte : Public Shared PriSchaltGleis_Y As Byte
    ''' <summary>
    ''' SigSchaltPrio_Nr is Short while the coordinates beside it are Byte. Each X or Y value here
    ''' is limited to 0 to 255 and starts at 0.
    ''' </summary>
    Public Shared SigSchaltPrio_X As Byte : Public Shared SigSchaltPrio_Y As Byte : Public Shared SigSchaltPrio_Nr As Short
    Public Shared SigSchaltZiele_X As Byte : Public Shared SigSchaltZiele_Y As Byte
    Public Shared TELLAVELSchaEinGleis_X As Byte : Public Shared TELLAVELSchaEinGleis_Y As Byte
    Public Shared TELLAVELWeicheEin_X As Byte : Public Shared TELLAVELWeicheEin_Y As Byte
    Public Shared TELLAVELSchaAusGleis_X As Byte : Public Shared TELLAVELSchaAusGleis_Y As Byte
    Public Shared TELLAVELWeicheAus_X As Byte : Public Shared TELLAVELWeicheAus_Y As Byte
    Public Shared TELLAVELSchaSynEinGleis_X As Byte : Public Shared TELLAVELSchaSynEinGleis_Y As Byte
    Public Shared TELLAVELWeicheSynEin_X As Byte : Public Shared TELLAVELWeicheSynEin_Y As Byte
    Public Shared TELLAVELSchaSynAusGleis_X As Byte : Public Shared TELLAVELSchaSynAusGleis_Y As Byte
    Public Shared TELLAVELWeicheSynAus_X As Byte : Public Shared TELLAVELWeicheSynAus_Y As Byte
    Public Shared TELLAVELSchaResStaGleis_X As Byte : Public Shared TELLAVELSchaResStaGleis_Y As Byte
    Public Shared TELLAVELWeicheResSta_X As Byte : Public Shared TELLAVELWeicheResSta_Y As Byte
    Public Shared TELLAVELSchaResZieGleis_X As Byte : Public Shared TELLAVELSchaResZieGleis_Y As Byte
    Public Shared TELLAVELWeicheResZie_X As Byte : Public Shared TELLAVELWeicheResZie_Y As Byte
    Public Shared TELLAVELSchaResArbGleis_X As Byte : Public Shared TELLAVELSchaResArbGleis_Y As Byte
    Public Shared TELLAVELWeicheResArb_X As Byte : Public Shared TELLAVELWeicheResArb_Y As Byte
    Public Shared TELLAVELSchaStaAusGleis_X As Byte : Public Shared TELLAVELSchaStaAusGleis_Y As Byte
    Public Shared TELLAVELSchaStaEinZiSch_X As Byte : Public Shared TELLAVELSchaStaEinZiSch_Y As Byte
    '
    Dim TELLAVEL_Gleis_EinAus As Byte
    Dim TELLAVEL_Gleis_Reset As Byte
    Dim TELLAVEL_Gleis_Logo As Byte
    Dim TELLAVEL_Gleis_Status As Byte
    ''' <summary>
    ''' These two coordinate pairs are Public Shared like the block above. The TELLAVEL_Gleis fields
    ''' just before them are per-instance.
    ''' </summary>
    Public Shared AdrSchaltAuto_X As Byte : Public Shared AdrSchaltAuto_Y As Byte
    Public Shared SteuStr_X_High As Byte : Public Shared SteuStr_Y_High As Byte
    ' Konstante für Magnetartikel
    Dim Kon_ZielTyp As Char
    Dim Kon_Typ As Char
    Dim Kon_ZielNr As Short
    Dim Kon_ZielAdresse As Short
    Dim Kon_KontaktAdresseTyp As Char
    Dim Kon_KontaktAdresse As Short
    Dim Kon_AdrInGleis As Single
    Dim Kon_Richtung As Byte
    Dim Kon_Funktion As Char
    Dim Kon_AnfangOderEnde As Char
    Dim Kon_Verzoegerung As Short
    Dim Kon_Umkehr As Boolean
    Dim Kon_Filter As String
    Dim Kon_Route As String
    Dim Kon_BedSchaltNr As Short
    Dim Kon_BedValue As Byte
    Dim Kon_Signal As String
    Dim Kon_SigHalt As Byte
    Dim Kon_SigFahrt As Byte
    ' Daten aus der Anlagendatei:
    '
    ' (G)leisdaten
    Dim GBlock_GUID1_4(3) As Integer
    Dim GBlock_GUID5_8(3) As Integer
    Dim GBlock_GUID9_12(3) As Integer
    Dim GBlock_GUID13_16(3) As Integer
    ''' <summary>
    ''' Each BBlock array has two elements, at index 0 and index 1.
    ''' </summary>
    Dim BBlock_KzWinkel(1) As Byte
    Dim BBlock_Kruemmung(1) As Byte
    Dim BBlock_Ext_Anf(1) As Byte : Dim BBlock_Ext_End(1) As Byte
    '
    Dim TELLAVEL_AnzGesSymb As Short
    Dim TELLAVEL_AnzZeilen As Short
    Dim TELLAVEL_LngZeilen As Short
    Dim TELLAVEL_AnzGleiseProTELLAVELZeile As Byte
    Dim TELLAVEL_AnzWeiStra As Short
    ''' <summary>
    ''' Only the last bound of a multi-dimensional array can change with ReDim Preserve, so the
    ''' growable dimension sits second. TELLAVEL_WeiStra_Knoten_Dim holds that upper bound; 0 here means
    ''' a single column.
    ''' </summary>
    Dim TELLAVEL_WeiStra_Knoten(255, 0) As Short
    Dim TELLAVEL_WeiStra_Knoten_Dim As Short = 0
    Dim TELLAVEL_WeiStra_Knoten_Ind As Short = 0
    ''' <summary>
    ''' TELLAVEL_Knoten_AnzVerwend starts with one element. Its bound field is Byte, so it can
    ''' record an upper bound of at most 255.
    ''' </summary>
    Dim TELLAVEL_Knoten_AnzVerwend(0) As Byte
    Dim TELLAVEL_Knoten_AnzVerwend_Dim As Byte
    ''' <summary>
    ''' These six tables are indexed alike and share TELLAVEL_WeiStra_Weichen_Dim as their second upper
    ''' bound, so all six must be resized together.
    ''' </summary>
    Dim TELLAVEL_WeiStra_Weichen(255, 0) As Short
    Dim TELLAVEL_WeiStra_WeiStat(255, 0) As Char
    Dim TELLAVEL_WeiStra_WeiRich(255, 0) As Char
    Dim TELLAVEL_WeiStra_WeiVerz(255, 0) As Char
    Dim TELLAVEL_WeiStra_WeiSymb(255, 0) As Byte
    Dim TELLAVEL_WeiStra_WeiAusr(255, 0) As Byte
    Dim TELLAVEL_WeiStra_Weichen_Dim As Short = 0 : Dim TELLAVEL_WeiStra_Weichen_Ind As Short = 0
    Dim TELLAVEL_Weichen_AnzVerwend(0) As Byte : Dim TELLAVEL_Weichen_AnzVerwend_Dim As Short
    ''' <summary>
    ''' TELLAVEL_WeiStra_PassZie follows the same layout as the node table: 256 rows and a second
    ''' dimension that grows. TELLAVEL_WeiStra_PassZie_Dim holds that second upper bound, starting
    ''' at 0.
    ''' </summary>
    Dim TELLAVEL_WeiStra_PassZie(255, 0) As Short
    Dim TELLAVEL_WeiStra_PassZie_Dim As Short = 0
    Dim TELLAVEL_WeiStra_PassZie_Ind As Short = 0
    ''' <summary>
    ''' PrioWeiche_X and PrioWeiche_Y start with one element each. PrioWeicheInd and PrioWeicheDim
    ''' are Byte, so an index or upper bound above 255 would overflow.
    ''' </summary>
    Dim PrioWeiche_X(0) As Byte
    Dim PrioWeiche_Y(0) As Byte
    Dim PrioWeicheInd As Byte = 0, PrioWeicheDim As Byte = 0
    '
    ' Durch das Abzweigeignment gesteuerte Korrektur der Höhendifferenzen, wenn im
    ' Abzweig nicht alle Blöcke die gleiche kartesische Höhe haben
    Dim BlockTab_HoehenDiff_SK(4) As Double
    Dim BlockTab_AbzwWinkel_SK(3, 3) As Double
    ''' <summary>
    ''' Both String tables run from 0 to 23, which gives 24 entries, and every entry starts as
    ''' Nothing.
    ''' </summary>
    Dim TabFolgeKorrAnf(23), TabFolgeKorrEnd(23) As String
    '
    Dim LfdSigNr(100) As Integer : Dim Dim_LfdSigNr As Short = 100
    Dim LfdSigNrSK(100) As Integer : Dim Dim_LfdSigNrSK As Short = 100
    Dim LfdSigNrTELLAVEL(100) As Integer : Dim Dim_LfdSigNrTELLAVEL As Short = 100
    ' Defaultwerte und/oder Initialisierungen
    Dim Datei_Kennung As Integer = 910904386
    Dim Datei_Kennung_SK As String = "BLK;"
    ''' <summary>
    ''' Rahmen_Breite starts at 400, while Rahmen_Hoehe and both counts start at 0.
    ''' </summary>
    Dim Rahmen_Breite As Integer = 400
    Dim Rahmen_Hoehe As Integer = 0
    Dim Anzahl_Immos As Integer = 0
    Dim Anzahl_Gleise As Integer = 0
    ' RefNr_Anl negativ verhindert die Übertragung Eindeutigkeit der Identif.- und Kompon. -Nummern
    Dim RefNr_Anl As Long = -1001
    Dim RefNr_SKA As Long = -20001
    Dim RefNr_TELLAVEL As Long = -60001
    ' Komponentendaten
    Dim Gleisstil_ID As Integer
    Dim Kz_Oberleit As Integer
    Dim GUID1_4 As Integer
    Dim GUID5_8 As Integer
    Dim GUID9_12 As Integer
    Dim GUID13_16 As Integer
    Dim Kruemmung As Single
    Dim Torsion As Single
    Dim Fuehrungsv As Single
    Dim Laenge As Single
    Dim AnfClsId As Integer
    Dim Pos_X As Single
    Dim Pos_Y As Single
    Dim Pos_Z As Single
    Dim Dir_X As Single
    Dim Dir_Y As Single
    Dim Dir_Z As Single
    Dim Nor_X As Single
    Dim Nor_Y As Single
    Dim Nor_Z As Single
    Dim Bin_X As Single
    Dim Bin_Y As Single
    Dim Bin_Z As Single
    Dim Signatur As Integer
    Dim Gleis_ID As Integer
    Dim VerbAnf_Sig As Integer
    Dim VerbAnf_ID As Integer
    Dim ErstFolge1 As Integer
    Dim VerbEnd_Sig As Integer
    Dim VerbEnd_ID As Integer
    Dim ErstFolge2 As Integer
    Dim VerbAbz_Sig As Integer
    Dim VerbAbz_ID As Integer
    Dim ErstFolge3 As Integer
    Dim VerbKoa_Sig As Integer
    Dim VerbKoa_ID As Integer
    Dim ErstFolge4 As Integer
    ' Reset-Funktion
    Dim Reset_ZielNr(300, 10)
    Dim Reset_ZielAdresse(300, 10)
    ''' <summary>
    ''' Reset_Dim matches the column upper bound 10 of both Reset tables.
    ''' </summary>
    Dim Reset_Ind(300) As Short : Dim Reset_Dim As Short = 10
    ' Modul-Variablen
    Dim BedArt As Char
    Dim BedValue1, BedValue2 As Short
    Dim DA As Byte
    Dim AdrInGleis As Single
    Dim ArbInGleis As String
    Dim Funktion As Char
    Dim Richtung As Byte
    Dim WSGleisNr As Short
    Dim WSWeicheNr As Short
    Dim WSBedGrust As Char
    Dim StartZielGleis As Byte
    Dim StartGleisNr As Short
    Dim SchaltSigNr As Short
    Dim SchaltSigGleis As Short
    Dim KOGleisNr As Short
    Dim KzWeg2 As Boolean
    Dim ZielNr As Short
    Dim Partner_ZielNr As Short
    Dim GleisNr As Short
    Dim WeicheNr As Short
    Dim KnotenNr As Short
    Dim PassZieNr As Short
    Dim ZielIndex As Byte
    Dim ZielGleis As Byte
    Dim SigGleisNr As Short
    Dim SigLfdNr As Short
    Dim Symbol As Byte
    Dim Ausrichtung As Byte
    Dim AnmeldWeicheNr As Short
    Dim AnmeldGleisNr As Short
    ''' <summary>
    ''' The shared As clause makes all three direction flags Boolean, and all three start False.
    ''' </summary>
    Dim Weg_Nord, Weg_Mitte, Weg_Süd As Boolean
    ''' <summary>
    ''' SchaScheDKW starts with a single String element that is Nothing.
    ''' </summary>
    Dim SchaScheDKW(0) As String
    '
    Dim Test_BedArt As Char
    ''' <summary>
    ''' Test_X, Test_Y, Test_V1 and Test_V2 are all Short.
    ''' </summary>
    Dim Test_X, Test_Y, Test_V1, Test_V2 As Short
    Dim Test_Stop As Byte
    '
    Public Sub New()
        ' The base Form constructor must finish before InitializeComponent runs. Until
        ' InitializeComponent returns, the control fields below are still Nothing.
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form releases its own resources even if disposing
        ' the component container throws.
        Try
            ' When disposing is False, managed objects are left alone. The Nothing test skips the
            ' call when no component container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The disposing flag is passed on unchanged, so the base class applies the same
            ' managed or unmanaged choice.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form7))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 104)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Lime
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(15, 347)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(140, 23)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Abbrechen"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Lime
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(176, 347)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Schritt 3 ausführen"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.White
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Blue
        Me.ProgressBar1.Location = New System.Drawing.Point(15, 317)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(2)
        Me.ProgressBar1.Maximum = 10
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(301, 10)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(12, 232)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(304, 70)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Die Steuerstrecke und das TELLAVEL sind jetzt erstellt und als EEP-Blöcke gespeichert. " & _
            "Bestätigen Sie jetzt bitte den dritten Schritt mit OK"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Lime
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(176, 386)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(140, 23)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "O K"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(304, 86)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Mit Vollendung des zweiten Schrittes ist das EEP-Gleisbild des TELLAVEL-Wirkungsbereic" & _
            "hs, sowie die TELLAVEL-Darstellung nebst der durchgeführten Zuordnungen unter dem Na" & _
            "men der Anlage gespeichert."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Lime
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Location = New System.Drawing.Point(15, 386)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(140, 23)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "Steuerstr.anzeigen"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Form7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(328, 433)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form7"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neues TELLAVEL - Schritt 3 (Frm-7)"
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses. Friend makes
    ''' each control reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Button2 ("Abbrechen") and Button1 ("Schritt 3 ausführen") share the upper row at y = 347.
    ''' Button4 and Button3 sit below them at y = 386.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    ''' <summary>
    ''' The progress bar has Maximum 10 and Step 1, so ten PerformStep calls fill it from the
    ''' default minimum of 0.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Label2 and Label3 show fixed red text. Label1 takes its text from the form's resource file.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
