Partial Public Class C1

    'EEP-Version
    Public Shared EEP_Version As Integer  '60=Version 6.0 / 61 = V6.1

    ''' <summary>
    ''' All fields here are Shared, so the whole program holds one copy that every form reads and
    ''' writes. Each field keeps its last value until it is overwritten, so loading a second layout
    ''' must reset anything the first one set.
    ''' </summary>
    Public Shared EEPAnl_PfadUndName As String  'EEP-Anlage incl. Pfad
    Public Shared EEPSignale_VkOrt As String
    ''' <summary>
    ''' Short arithmetic in VB stays Short and is overflow-checked by default. A product of these
    ''' two sizes, such as 200 * 200 = 40000, therefore throws OverflowException unless it is
    ''' widened to Integer first.
    ''' </summary>
    Public Shared BildBreite As Short  'Größe des EEPAnlagen-Bildes in Blöcken
    Public Shared BildHöhe As Short
    Public Shared DiffBreite As Short  'Größen-Differenz zwischen WinFenster und Bild
    Public Shared DiffHöhe As Short

    Public Shared Pfad_PlanEx As String
    Public Shared Pfad_EEP As String
    Public Shared Pfad_EEP_Unp As String
    Public Shared Pfad_PDF As String  'Pfad zum \PDF-Ordner

    'TELLAVEL_allg.vb-Vars
    Public Shared KzFehler As Boolean
    Public Shared SetupText As String
    ''' <summary>
    ''' Until it is assigned, this Char holds Chr(0), not a decimal point or comma.
    ''' </summary>
    Public Shared DezTrenn As Char
    Public Shared SoundsAnz As Short
    Public Shared Vor_Index_Sound As Short
    Public Shared KzGefuellt As Boolean
    ''' <summary>
    ''' Byte holds 0 to 255, and an increment past 255 throws OverflowException under default
    ''' overflow checking. The same limit applies to the other Byte counters and positions here.
    ''' </summary>
    Public Shared TELLAVEL_AnzZeilen As Byte
    Public Shared TELLAVEL_Hoehe As Single
    Public Shared AnzZiele As Short    'Anzahl aller Blöcke mit einem MilitaerZielName
    Public Shared KzSymbolFehler As Boolean    'TELLAVEL-Symbol nicht gefunden
    Public Shared BauAuspraegung As Byte
    Public Shared KnotenAnzGes As Byte    'Gesamt-Anzahl der TELLAVEL-Knoten
    Public Shared SigFuncBock As Boolean      'Fall verboten (Bock-d.h.Blockendeblock mit sigabh. Funk.)
    Public Shared KzVeraendert As Boolean   'Kennz. für die Daten-Sicherheits-Abfrage beim Programm-Ende
    'Signalnamen der Ausfahrten für den Exportvorgang
    Public Shared SigNameV_E As String
    Public Shared SigNameV_A As String
    Public Shared SigNameV_KoE As String
    Public Shared SigNameV_KoA As String
    Public Shared SigNameV_Unsi As String
    'Signal-Indizes der Ausfahrten für Export
    Public Shared SigIndV_E As Short
    Public Shared SigIndV_A As Short
    Public Shared SigIndV_KoE As Short
    Public Shared SigIndV_KoA As Short
    Public Shared SigIndV_Unsi As Short
    'Signal-Indizes der Eingangsfahrten für Export
    Public Shared SigIndA_E As Short
    Public Shared SigIndA_A As Short
    Public Shared SigIndA_KoE As Short
    Public Shared SigIndA_KoA As Short
    Public Shared SigIndA_Unsi As Short
    'Signalnamen der Eingangsfahrten für den Importvorgang
    Public Shared SigName_E As String
    Public Shared SigName_A As String
    Public Shared SigName_KoE As String
    Public Shared SigName_KoA As String

    'TELLAVEL-DateiKopf
    Public Shared TELLAVEL_Anlage As String 'Kopfdaten der Datei-Struktur
    Public Shared PRX_Anlage As String 'Kopfdaten der Datei-Struktur

    Public Shared PRX_PfadUndAnl As String 'EEP-Anlage incl. Pfad

    Public Shared TELLAVEL_AnlVers As String   'Version des TELLAVEL-Anlagenbild-Moduls

    Public Shared ZoomStufe As Byte    'Stufe der vergrößerten Anzeige
    Public Shared ZoomStufeNeu As Byte    'ermittelte neue Stufe der vergrößerten Anzeige
    Public Shared NormWinkel As Single  'Normal-Winkel

    'EEP-Anlagengröße in Pixel
    Public Shared EEP_Lox As Integer
    Public Shared EEP_Loy As Integer
    Public Shared EEP_Rux As Integer
    Public Shared EEP_Ruy As Integer
    Public Shared Form1_Lox As Integer
    Public Shared Form1_Loy As Integer
    Public Shared Form1_Rux As Integer
    Public Shared Form1_Ruy As Integer

    ''' <summary>
    ''' Block coordinates kept as Byte cannot exceed 255 on either axis.
    ''' </summary>
    Public Shared Blockx_Low As Byte
    Public Shared Blockx_High As Byte
    Public Shared Blocky_Low As Byte
    Public Shared Blocky_High As Byte
    Public Shared BloZielx_Low As Byte
    Public Shared BloZielx_High As Byte
    Public Shared BloZiely_Low As Byte
    Public Shared BloZiely_High As Byte
    Public Shared Block_Funkt As Byte
    Public Shared Block_Ueberschneidung As Boolean
    Public Shared Block_ZielBerLoeschen As Boolean

    Public Shared Gleis_PosX As Integer
    Public Shared Gleis_PosY As Integer
    Public Shared GleisAnz_ID As Integer
    Public Shared TempGleisId As String
    Public Shared WendeStrId As String   'Kopfdaten der Datei-Struktur bei NeighbourName "-1"
    Public Shared TempWendeStrId As String   'Kopfdaten der Datei-Struktur bei NeighbourName "-1"

    ''' <summary>
    ''' The cosine and sine below are separate plain fields. Assigning a new angle here does not
    ''' update them, so all three must be set together.
    ''' </summary>
    Public Shared Winkel_BogenMass As Double
    Public Shared Winkel_Cos As Double
    Public Shared Winkel_Sin As Double

    ''' <summary>
    ''' One Image instance can be handed to several buttons. Disposing it affects every control that
    ''' still shows it.
    ''' </summary>
    Public Shared Pfeil_links_Aktiv As System.Drawing.Image   'PfeilButton links aktiv
    Public Shared Pfeil_links_Deakt As System.Drawing.Image   'PfeilButton links deaktiv
    Public Shared Pfeil_rechts_Aktiv As System.Drawing.Image   'PfeilButton rechts aktiv
    Public Shared Pfeil_rechts_Deakt As System.Drawing.Image   'PfeilButton rechts deaktiv
    Public Shared Pfeil_oben_Aktiv As System.Drawing.Image   'PfeilButton oben aktiv
    Public Shared Pfeil_oben_Deakt As System.Drawing.Image   'PfeilButton oben deaktiv
    Public Shared Pfeil_unten_Aktiv As System.Drawing.Image   'PfeilButton unten aktiv
    Public Shared Pfeil_unten_Deakt As System.Drawing.Image   'PfeilButton unten deaktiv

    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until ReDim, so indexing them earlier throws
    ''' NullReferenceException. A ReDim without Preserve also clears every existing entry to 0.
    ''' </summary>
    Public Shared GlTab_X As Byte()   'Gleis-Struktur in Bloecken
    Public Shared GlTab_Y As Byte()   'Gleis-Struktur in Bloecken
    Public Shared GlTab_Symbol As Byte()   'Gleis-Struktur in Bloecken
    Public Shared GlTab_Ausrichtung As Byte()   'Gleis-Struktur in Bloecken

    'TELLAVEL-Monitor-Symbole
    Public Shared DrSym_Grund As Global.System.Drawing.Image
    Public Shared DrSym_KippHori As Global.System.Drawing.Image
    Public Shared DrSym_KippVert As Global.System.Drawing.Image
    Public Shared Sym_ZoomPlus_Aktiv As Global.System.Drawing.Image
    Public Shared Sym_ZoomMinus_Aktiv As Global.System.Drawing.Image
    Public Shared Sym_ZoomPlus_Deakt As Global.System.Drawing.Image
    Public Shared Sym_ZoomMinus_Deakt As Global.System.Drawing.Image
    Public Shared Sym_Loesch_Aktiv As Global.System.Drawing.Image
    Public Shared Sym_Loesch_Deakt As Global.System.Drawing.Image
    Public Shared Sym_CursorFrage As Global.System.Drawing.Image
    Public Shared Sym_CursorHaken As Global.System.Drawing.Image


    'Fehler-Popup-Variable
    Public Shared Fehl_Code As String
    ''' <summary>
    ''' A Char left unset holds Chr(0), not a space.
    ''' </summary>
    Public Shared Fehl_Art As Char
    Public Shared Fehl_Detail As Boolean
    Public Shared Fehl_KzOpt1 As Boolean
    Public Shared Fehl_TextOpt1 As String
    Public Shared Fehl_KzOpt2 As Boolean
    Public Shared Fehl_TextOpt2 As String
    Public Shared Fehl_KzOpt3 As Boolean
    Public Shared Fehl_TextOpt3 As String
    ''' <summary>
    ''' These answers survive from the previous error dialog. A caller that reads them without
    ''' clearing them first can pick up an old choice.
    ''' </summary>
    Public Shared Fehl_RetOpt1 As Boolean
    Public Shared Fehl_RetOpt2 As Boolean
    Public Shared Fehl_RetOpt3 As Boolean

    'GleisnetzanlagenDaten
    Public Shared GlAnl_EEPAnlage As String
    Public Shared GlAnl_Name As String
    Public Shared GlAnl_Stil As String
    Public Shared GlAnl_StilId As String
    Public Shared GlAnl_Oberleitung As Boolean
    Public Shared GlAnl_GlHoehe As Short
    Public Shared GlAnl_Abstand As Single
    Public Shared GlAnl_Winkel As Single
    Public Shared GlAnl_Radius As Single
    ''' <summary>
    ''' When a Decimal meets a Single or Double in one expression, VB converts the Decimal to Single
    ''' or Double. A comparison against a Single distance therefore loses the Decimal precision.
    ''' </summary>
    Public Shared GlAnl_LaengeObj As Decimal
    Public Shared GlAnl_LaengeBahnst As Short
    Public Shared GlAnl_LaengeMax As Decimal
    Public Shared GlAnl_LaengeWarnKz As Boolean
    Public Shared GlAnl_LaengeWarnung As Decimal
    Public Shared GlAnl_BreiteMax As Decimal
    Public Shared GlAnl_BreiteWarnKz As Boolean
    Public Shared GlAnl_BreiteWarnung As Decimal
    Public Shared GlAnl_TELLAVEL_DiPlaAnalogie As Boolean
    Public Shared GlAnl_AnzBahnst_XAchse As Byte

    'TELLAVEL-Block-Struktur
    Public Shared TELLAVEL_GleisNr As Short()
    Public Shared TELLAVEL_PosInGleis As Single()
    Public Shared TELLAVEL_Name As String()
    Public Shared TELLAVEL_Typ As String()
    Public Shared TELLAVEL_SigNr As Short()
    Public Shared TELLAVEL_KoZiNr As String()
    Public Shared TELLAVEL_KeyIdNr As String()
    Public Shared TELLAVEL_Index As Short

    'TELLAVEL-GleisPlan-/Symbol-Struktur (BahnSteig, Passage, ...)
    Public Shared TELLAVELSym_Nr As String(,)
    Public Shared TELLAVELSym_Name As String(,)    'Namen der TELLAVEL_Symbole
    Public Shared TELLAVELSym_Typ As String(,)    'Namen der TELLAVEL_Symbole
    'Symbolverfügbarkeit und (Ausschluß-Richtung) im Plan (GA=Ganggleis)
    Public Shared TELLAVELSym_GGA As Byte(,)
    Public Shared TELLAVELSym_GWF As Byte(,)
    Public Shared TELLAVELSym_GWA As Byte(,)
    Public Shared TELLAVELSym_GWX As Byte(,)
    Public Shared TELLAVELSym_GKG As Byte(,)
    Public Shared TELLAVELSym_GKD As Byte(,)
    Public Shared TELLAVELSym_GKAG As Byte(,)
    Public Shared TELLAVELSym_GKGA As Byte(,)
    Public Shared TELLAVELSym_GDO As Byte(,)
    Public Shared TELLAVELSym_GDU As Byte(,)
    'Symbolverfügbarkeit und (Ausschluß-Richtung) im Plan Rangier-Ganggleis
    Public Shared TELLAVELSym_RGA As Byte(,)
    Public Shared TELLAVELSym_RWF As Byte(,)
    Public Shared TELLAVELSym_RWA As Byte(,)
    Public Shared TELLAVELSym_RWX As Byte(,)
    Public Shared TELLAVELSym_RKG As Byte(,)
    Public Shared TELLAVELSym_RKD As Byte(,)
    Public Shared TELLAVELSym_RKAG As Byte(,)
    Public Shared TELLAVELSym_RKGA As Byte(,)
    Public Shared TELLAVELSym_RDO As Byte(,)
    Public Shared TELLAVELSym_RDU As Byte(,)

    'EEP-Anlagendaten
    Public Shared EEPAnl_Name As String
    Public Shared EEPAnl_LOX As Integer
    Public Shared EEPAnl_LOY As Integer
    Public Shared EEPAnl_RUX As Integer
    Public Shared EEPAnl_RUY As Integer
    Public Shared EEPAkt_LOX As Integer
    Public Shared EEPAkt_LOY As Integer
    Public Shared EEPAkt_RUX As Integer
    Public Shared EEPAkt_RUY As Integer

    'für den korrekten Ablauf von DiPla_einlesen
    Public Shared StartSignalInd As Integer
    Public Shared ZielSignalInd As Integer
    Public Shared FoZiSignalInd As Integer
    Public Shared VerbRichtg As String
    ''' <summary>
    ''' Byte range 0 to 255 also bounds this index.
    ''' </summary>
    Public Shared DiPla_Index As Byte
    Public Shared Kreuz_Ind As Short
    Public Shared PaZiel_Ind As Short

    'BlockelementKoordinatenDaten
    Public Shared PosX As Integer
    Public Shared PosY As Integer

    'GleisDaten
    Public Shared GleisSystemID As String
    Public Shared GleisID As Integer

    'NetzweitDaten
    Public Shared Ges_Laenge_Gerade As Double    'Gesamtlänge bzw. Höhendifferenz != 0 beim Diagonal-Gleis-Netz
    Public Shared Ges_Laenge_Diagol As Double    'Gesamtlänge bzw. Länge Diagonalseite für Kreuzung bei beim Diagonal-Gleis-Netz
    Public Shared Bogen_Laenge As Double    'Bogen-Länge
    Public Shared Sehnen_Laenge As Double    'Sehnen-Länge
    Public Shared Weichen_Laenge_Diag As Double    'Weichen-Länge Diagonal 203,2 mm
    Public Shared Weichen_Lng_Gerade_Lang As Double   'Weichen-Länge Gerade 240,8 mm
    Public Shared Weichen_Lng_Gerade_Kurz As Double   'Weichen-Länge Gerade 101,6 mm
    Public Shared Mittel_Laenge_Gerade As Double    'Gesamtlänge bzw. Höhendifferenz != 0 beim Diagonal-Gleis-Netz
    Public Shared Mittel_Laenge_Diagol As Double    'Gesamtlänge bzw. Länge Diagonalseite für Kreuzung bei beim Diagonal-Gleis-Netz
    Public Shared Hoehe_Diff As Double 'Gesamt-Höhendifferenz

    'Signal-Variable
    Public Shared SigZiel_Ind As Byte
    Public Shared SigLage As Char
    Public Shared RichOW As Char  'ost=Fahrtrichtung nach "O" oder "SO"
    Public Shared RichNS As Char   'ost=Fahrtrichtung nach "S" oder "SW"

    'Block-Züge
    Public Shared LowX As Integer   'Block-Zug
    Public Shared LowY As Integer    'Block-Zug
    Public Shared HighX As Integer   'Block-Zug
    Public Shared HighY As Integer    'Block-Zug

    Public Shared Stift As Byte
    Public Shared xq As Integer    'Start-Gleis-X
    Public Shared xz As Byte    'Stift zur Art des Zieles (1, 2, 3 oder 5)
    Public Shared GleisNr As Integer
    Public Shared GpX As Integer   'Gleisplan-X mit Offset 37
    Public Shared GpY As Integer      'Gleisplan-Y mit Offset 39
    Public Shared SigX As Byte
    Public Shared SigY As Byte

    ''' <summary>
    ''' Assigning a new Bitmap here does not dispose the previous one. The old bitmap keeps its GDI
    ''' resources until it is disposed or finalized.
    ''' </summary>
    Public Shared Gleisplan As Bitmap

    Public Shared SigStartSave As Short   'Zur Aufnahme der Signal-Nummer als Aus_Signal
    Public Shared KzZweitWeg As Boolean       'Fahrt noch nicht beendet (Start aktiv)
    Public Shared KzFolgeZiel As Boolean
    Public Shared KzMeldung As Boolean  'Hinweis-Box nach 1-Taster rot

    Public Shared AnzSY_Aktuell As Short   'Anzahl Zeilen bis zur aktuellen
    Public Shared AnzSX_Aktuell As Short   'Anzahl Zeilen bis zur aktuellen

    Public Shared KonfliktZeile As Byte   'Zeile der gefundenen Kreuzung
    Public Shared KzExportAbbruch As Boolean   'Abbruch des Export-Vorganges ohne Warnung mehrfacher Steuer-Gleise

    Public Shared AnzSteuerGleise As Integer
    Public Shared AdrSchaltAuto As Short  'Schaltdecoder-Adresse zum automatischen Fahrwegstellen
    Public Shared Tak_Index As Short

    Public Shared AnzStrassen_SKM As Short    'Auszüge Straßen aus der strStra
    ''' <summary>
    ''' After ReDim every entry holds Chr(0) rather than a switch position, so the default setting
    ''' has to be written into each entry.
    ''' </summary>
    Public Shared WeichenGrundSt_SKM As Char()  'Weichen-Grundstellung(Vorbelegung = aus)
    Public Shared Kno_AnzProKnoten As Byte()
    Public Shared Kno_LoeQA_PosX As Byte()        'Kopfdaten der Datei-Struktur Querbaum a
    Public Shared Kno_LoeQA_PosY As Byte()        'Kopfdaten der Datei-Struktur Querbaum a
    Public Shared Kno_LoeQB_PosX As Byte()        'Kopfdaten der Datei-Struktur Querbaum b
    Public Shared Kno_LoeQB_PosY As Byte()        'Kopfdaten der Datei-Struktur Querbaum b
    Public Shared Kno_LoeQC_PosX As Byte()        'Kopfdaten der Datei-Struktur Querbaum c
    Public Shared Kno_LoeQC_PosY As Byte()        'Kopfdaten der Datei-Struktur Querbaum c
    Public Shared Kno_LoeQD_PosX As Byte()        'Kopfdaten der Datei-Struktur Querbaum d
    Public Shared Kno_LoeQD_PosY As Byte()        'Kopfdaten der Datei-Struktur Querbaum d
    ''' <summary>
    ''' After ReDim every entry is False, so an entry reads as not free until it is set to True
    ''' explicitly.
    ''' </summary>
    Public Shared Kno_KzFrei As Boolean()  'Kennz. Block-Baum frei (noch nicht durchsucht)
    'Weichenbaumdaten (X+Y in Block; D=Diagonale, S=Symbol, A=Ausrichtung)
    Public Shared Wei_AnzProWeiche As Byte()
    Public Shared Wei_FahrSchema As String()
    Public Shared Wei_Symbol As Byte()        'Weichen-Symbol im übergeordneten Block
    Public Shared Wei_Ausrichtung As Byte()        'Weichen-Ausrichtung im übergeordneten Block
    Public Shared Wei_PosX As Byte()
    Public Shared Wei_PosY As Byte()
    ''' <summary>
    ''' New entries from ReDim hold Chr(0), which matches no letter status.
    ''' </summary>
    Public Shared Wei_Status As Char()
    Public Shared Wei_KzFrei As Boolean()
    Public Shared Pas_AnzProPassZie As Byte()  'rekursiver Durchlauf durch alle Passagen vom XY-Ziel aus
    Public Shared Lat_GleisNr As Short()
    Public Shared Lat_Parm As Char()

End Class
