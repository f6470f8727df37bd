Partial Public Class C1
    'V3.10: 13.05.2014: Variablen für EEP Programm Version 14, KzHoehe auswerten, Plaene-INI-Datei ohne Leerzeile "End of INI-File" abspeichern
    Public Shared Pgm_Version As String = "ZALLAVIA-V3.10.041/13.05.2014"
    ''' <summary>
    ''' Every field in C1 is Shared, so there is one copy per process that all forms and instances
    ''' see. Initial values are set once, when C1 is first used; starting a new plan means assigning
    ''' them again.
    ''' </summary>
    Public Shared Pgm_Funktion As Char = "X"

    Public Shared T As String = ""
    Public Shared RC As Byte = 0
    Public Shared sTest As Boolean = False
    Public Shared FreischaltKz As Boolean = True

    Public Shared FreischaltText As String = Nothing
    Public Shared KzSleep As Char = "2"
    'Sound-Parameter
    Public Shared SoundDatei As String = "Sounds\Kontakt\Stellen2.wav"
    ''' <summary>
    ''' This starts with one element at index 0 and must be resized with ReDim before it holds more
    ''' than one name.
    ''' </summary>
    Public Shared Sounds(0) As String
    ''' <summary>
    ''' Short.MaxValue lies outside Sounds, which holds only index 0 until it is resized.
    ''' </summary>
    Public Shared Index_Sound As Short = Short.MaxValue 'INI-Dateien rechnen ab eins
    Public Shared KzZuweisungen As Boolean = False
    Public Shared GlSym_AnzGlTyp(15, 3) As Byte
    ''' <summary>
    ''' Byte limits this interval to 0 to 255 seconds.
    ''' </summary>
    Public Shared TELLAVEL_SynchronZeit As Byte = 15 'Sekunden
    'Zuordnungstabellen
    Public Shared ZielRef(12) As Short

    Public Shared ParmWinkel As Byte = 255

    Public Shared DKWLatNr As Short = 9902
    Public Shared SigName_DKW As String = "DKW-Signal_Alt"

    Public Shared BS1_DKW_Laterne As Boolean = True
    Public Shared WendeVerzAuswahl As Short = 2
    Public Shared SignalFreigVerz As Short = 2

    Public Shared TELLAVEL_GleisID As Short = 5323
    Public Shared SigName_Unsi As String = "Signal_unsichtbar"

    Public Shared KzAenderungen As Boolean = False
    Public Shared KzAbbruch As Boolean = False
    Public Shared GrPlanTab As Short = 3500
    Public Shared GrPlanQua As Short = 35
    Public Shared RB1 As Boolean = True 'ON, YES
    Public Shared RB2 As Boolean = False 'OFF, NO
    Public Shared RB3 As Boolean = True
    Public Shared RB4 As Boolean = False
    '! TELLAVEL Plan: Bereich auf TELLAVEL-Plan aufziehen und Daten überschreiben
    Public Shared TELLAVEL_Lox As Integer = &H98967F
    Public Shared TELLAVEL_Loy As Integer = &H98967F
    Public Shared TELLAVEL_Rux As Integer = 0
    Public Shared TELLAVEL_Ruy As Integer = 0
    Public Shared TELLAVEL_Loz As Integer = 0
    Public Shared TELLAVEL_Hiz As Integer = 0

    ''' <summary>
    ''' Low starts at 100, the upper bound of the grid, and High starts at 0. A running minimum and
    ''' maximum over values 0 to 100 therefore replaces both on the first value.
    ''' </summary>
    Public Shared Glx_Low As Byte = 100
    Public Shared Glx_High As Byte = 0
    Public Shared Gly_Low As Byte = 100
    Public Shared Gly_High As Byte = 0

    ''' <summary>
    ''' &amp;HFF (255) lies outside every grid index 0 to 100, so it can stand for "no position".
    ''' </summary>
    Public Shared BloZix As Byte = &HFF
    Public Shared BloZiy As Byte = &HFF

    '-----------------------------------------------------------
    Public Shared TempStrGlId As String = "127"
    Public Shared SteuStrId As String = "36"

    '=== ValiTab: Gueltigkeit GlSym und Steuersymbole
    Public Shared ValiTab(16, 3, 6) As Byte
    'Beim Laden ValiTab als Prüfkriterium, ob GleisID gültig ist

    '=== GlNrTab: GleisNummer zu GlSym, Y(4), Z(7)
    Public Shared GlNrTab(16, 3, 6) As Byte
    ''' <summary>
    ''' The last dimension has one more slot than in GlNrTab, 0 to 8 instead of 0 to 6. The first
    ''' two bounds match GlNrTab and ValiTab.
    ''' </summary>
    Public Shared GlNrTab_SK(16, 3, 8) As Byte 'Einfahrt Station: Rechts, Pos1= Pos0 < Pos1

    '=== Bildtabellen
    Public Shared TELLAVEL_Bild(3, 15, 4) As System.Drawing.Image 'Y(4), X(16), 5 Positionen
    Public Shared TELLAVEL_Grund(3) As System.Drawing.Image
    Public Shared TELLAVEL_Block(3) As System.Drawing.Image
    Public Shared GlSym_Grund(3) As System.Drawing.Image
    '#Detail: Globale Variable, gültig für Klasse TELLAVEL, Zugbeeinflussung, Fahrstraßenverwaltung
    Public Shared TELLAVEL_OstWest As Char = "W" 'Alle Himmelsrichtungen
    Public Shared TELLAVEL_LinksRechts As Char = "L" 'L, R

    '=== Bildtabellen für Koppelsymbole
    Public Shared KoSym_Bild(7, 1) As System.Drawing.Image
    ''' <summary>
    ''' Both arrays use upper bound 7, giving one flag per row of KoSym_Bild.
    ''' </summary>
    Public Shared KoSym_KzAktiviert(7) As Boolean

    '=== Bildtabellen für Drehscheiben
    Public Shared DrSym_Bild(15, 3) As System.Drawing.Image
    ''' <summary>
    ''' The bound of 3 matches the second dimension of DrSym_Bild.
    ''' </summary>
    Public Shared DrSym_KzAktiviert(3) As Boolean

    '=== Bildtabellen für Steuersymbole und Stellwerksteile
    Public Shared GlSym_Steu(12, 1) As System.Drawing.Image
    '=== Bildtabellen für temporäres Stellwerksteil
    Public Shared GlSym_Temp(4) As System.Drawing.Image

    '=== Bildtabellen Fehlersymbole
    Public Shared Fehl_Inserts(10) As String 'Nr 0 Dummy

    '=== Edit, Stellwerk
    Public Shared Edit_Symbol(100, 100) As Byte
    Public Shared Edit_Ausrichtung(100, 100) As Byte
    Public Shared Edit_Markiert(100, 100) As Byte
    Public Shared Edit_AnzGleise(100, 100) As Byte
    ''' <summary>
    ''' The third index, 0 to 3, holds up to four entries per cell. Edit_EEPSymbol and
    ''' Edit_EEPAusricht use the same bound.
    ''' </summary>
    Public Shared Edit_GleisNr(100, 100, 3) As Integer
    '== Bildtabellen Signalsymbole && IDs
    Public Shared Edit_SigNr(100, 100) As Short
    Public Shared Edit_SigRicht(100, 100) As Char
    Public Shared Edit_Objekt(100, 100) As Char   'TELLAVEL Detail: R(outenname), S(ignal: YES, NO)
    Public Shared Edit_FehlerNr(100, 100) As Byte
    Public Shared Edit_TELLAVEL_Index(100, 100) As Short
    '== Bildtabellen Prellbock
    Public Shared Edit_PrxSymbol(100, 100) As Byte
    Public Shared Edit_PrxAusricht(100, 100) As Byte
    '== EEP Gleissymbole
    Public Shared Edit_EEPSymbol(100, 100, 3) As Byte
    Public Shared Edit_EEPAusricht(100, 100, 3) As Byte

    '=== Gleis- und Weichen-ID, FehlerNr, gilt nur für Stellwerk
    Public Shared GlAnl_GleisSymbol(100, 100) As Byte
    Public Shared GlAnl_Ausrichtung(100, 100) As Byte
    Public Shared GlAnl_Markiert(100, 100) As Byte
    Public Shared GlAnl_FehlerNr(100, 100) As Byte
    Public Shared GlAnl_StartZiel(100, 100) As Byte 'V2.05
    Public Shared GlAnl_GleisNummerInd(100, 100) As Short
    ''' <summary>
    ''' Short holds at most 32767, which matches the stated range. EEP_GleisId is Integer, so
    ''' copying a larger ID into this table overflows.
    ''' </summary>
    Public Shared GlAnl_EEP_GleisId(100, 100) As Short '00000 bis 32767
    Public Shared GlAnl_LfdWeicheId(100, 100) As Short
    Public Shared GlAnl_Ziel(100, 100) As Boolean
    Public Shared GlAnl_WendeGleis(100, 100) As Boolean
    Public Shared GlAnl_Start(100, 100) As Byte
    Public Shared GlAnl_ZielKonflikt(100, 100) As Boolean
    Public Shared GlAnl_Knoten(100, 100) As String
    '== TELLAVEL-Detailtabellen
    Public Shared GlAnl_DKWLat(100, 100) As Char 'R: Rechts, L: Links, _: Leer
    Public Shared GlAnl_DKWLatNr(100, 100) As Short
    Public Shared GlAnl_TELLAVEL_Symbol(100, 100) As Short 'IP1 99: Nicht bearbeitet
    Public Shared GlAnl_TELLAVEL_FreiKo(100, 100) As Byte
    Public Shared GlAnl_TELLAVEL_ResKon(100, 100) As Byte 'Genutzt in Suche_ZiSi ...
    '#Detail: Aktueller Cursor-Standort, umlaufend
    Public Shared Posx_Alt As Byte = 255 'FF
    Public Shared Posy_Alt As Byte = 255 'FF

    Public Shared GlAnl_AnzGleiseAkt As Short = 0
    Public Shared GlAnl_LaengeAkt As Decimal = 0.0
    Public Shared GlAnl_BreiteAkt As Decimal = 0.0

    Public Shared TELLAVEL_Dimension As Short = 0 'Set: ermittelt in Daten_Laden
    '=== E-EP Datenfelder
    'E-EP Lesefelder: Dim und Ind pro Abschnitte festhalten, Abschnitte löschen
    Public Shared EEP_GleisId(0) As Integer
    Public Shared EEP_GleisTyp(0) As Char
    Public Shared EEP_KeyId(0) As Short
    Public Shared EEP_Pos_X(0) As Single
    Public Shared EEP_Pos_Y(0) As Single
    Public Shared EEP_Dir_X(0) As Single
    Public Shared EEP_Dir_Y(0) As Single
    Public Shared EEP_Nor_X(0) As Single
    Public Shared EEP_Nor_Y(0) As Single
    Public Shared EEP_End_X(0) As Single
    Public Shared EEP_End_Y(0) As Single
    Public Shared EEP_Z(0) As Integer
    Public Shared EEP_WinkelAnfang(0) As Single
    Public Shared EEP_WinkelEnde(0) As Single
    Public Shared EEP_Kruemmung(0) As Single
    Public Shared EEP_Radius(0) As Single
    Public Shared EEP_Laenge(0) As Single
    Public Shared EEP_LageAnfang(0) As String 'Oben, R90, L90, Unten
    Public Shared EEP_LageEnde(0) As String 'Oben, R90, L90, Unten
    '-------------
    Public Shared EEP_VerbAnf_MitID(0) As Integer
    Public Shared EEP_VerbAnf_MitAS(0) As Char 'A, S
    Public Shared EEP_VerbEnde_MitID(0) As Integer 'Enden, Abzweige
    'Verzweigungen: Einfach- oder Doppeltkreuzungsweiche
    Public Shared EEP_VerbEndA_MitID(0) As Integer
    Public Shared EEP_VerbEndK_MitID(0) As Integer
    Public Shared EEP_WeichenTyp(0) As String '_, L, R, DKW, EKW, BWL, BWR, DW1, DW2
    Public Shared EEP_AnzWeichVerw(0) As Short '1: Nur Weiche, 3: 3-Wege, 4: 4-Wege
    '-------------
    Public Shared EEP_Kreuzung1Nr(0) As Short
    Public Shared EEP_AnzKreuz1Verw(0) As Short '1 means: alle
    Public Shared EEP_Kreuzung2Nr(0) As Short
    Public Shared EEP_AnzKreuz2Verw(0) As Short '1 means: alle
    Public Shared EEP_SignalKeyId(0) As Short
    Public Shared EEP_SignalRicht(0) As String
    Public Shared EEP_SignalLage(0) As Char 'L: Links, R: Rechts
    Public Shared EEP_SignalName(0) As String
    Public Shared EEP_SignalPos(0) As Single
    Public Shared EEP_SignalKontZiel(0) As Short
    Public Shared EEP_SignalRiUm(0) As Boolean
    Public Shared EEP_SignalStellung(0) As Char '0: Halt, 1: Fahrt
    Public Shared EEP_SignalWirkDis(0) As Single
    Public Shared EEP_SignalStopAt(0) As Single
    Public Shared EEP_SignalDelay(0) As Single
    Public Shared EEP_SignalActDelay(0) As Single
    Public Shared EEP_KzStartGleis(0) As Boolean
    Public Shared EEP_KzZielSignalInd(0) As Boolean
    '--------------
    Public Shared EEP_AnzMerker(0) As Byte
    Public Shared EEP_Plx_Symbol(0) As Byte
    Public Shared EEP_Plx_Ausrichtung(0) As Byte
    Public Shared EEP_Plx_SchaltFolge(0) As String
    '-------------- DatenVerwaltung EEPTakt
    Public Shared EEP_Dim As Integer = 0  'Lesefeldindex Anzahl und LfdNr
    Public Shared EEP_Ind As Integer = 0 'Aktueller Index, weiterzählen
    '== Stadtgleis-Tabellen
    Public Shared StaZi_Signal(0) As String
    Public Shared StaZi_GleisIndex(0) As Integer
    Public Shared StaZi_GleisID(0) As Integer
    Public Shared StaZi_Typ(0) As Char 'G, W, K, D, E, E, V, D
    Public Shared StaZi_Gleis_X(0) As Byte
    Public Shared StaZi_Gleis_Y(0) As Byte
    Public Shared StaZi_SignalRicht(0) As Char 'L, R
    Public Shared StaZi_Gleis_P(0) As String 'P, U, T, B ParallelBereichOben/Unten
    Public Shared StaZi_SigKzFunc(0) As Boolean
    ''' <summary>
    ''' The first bound stays fixed at 0 to 10. Only the last dimension can grow with ReDim
    ''' Preserve, and it starts with a single slot like the other StaZi_ arrays.
    ''' </summary>
    Public Shared StaZi_SigFunCode(10, 0) As Byte
    Public Shared StaZi_SigFunName(10, 0) As String
    Public Shared StaZi_SchaSi_X(0) As Short
    Public Shared StaZi_SchaSi_Y(0) As Short
    '== TELLAVEL Detailtabellen für Signale mit Zielpunktermittlung
    Public Shared StaZi_TELLAVEL_Signal(0) As Short 'Hier keine Setzung auf 9999
    Public Shared StaZi_TELLAVEL_Start(0) As Short
    Public Shared StaZi_TELLAVEL_Ziel(0) As Short
    Public Shared StaZi_TELLAVEL_RiUm(0) As Short
    '== Auswahlgleis mit Angabe, welche Tak nach Zuweisung überprüfen
    Public Shared StaZi_TELLAVEL_StartAuswWeiNr(0) As Short
    Public Shared StaZi_TELLAVEL_StartAuswWeiGl(0) As Short
    Public Shared StaZi_TELLAVEL_ZielAuswWeiNr(0) As Short
    Public Shared StaZi_TELLAVEL_ZielAuswWeiGl(0) As Short
    Public Shared StaZi_StopSignalNr(0) As Short
    Public Shared StaZi_KontaktAdrAnmeld(0) As Short
    Public Shared StaZi_KontaktAdrAbmeld(0) As Short
    Public Shared StaZi_KontRichtAnmeld(0) As Byte
    Public Shared StaZi_KontRichtAbmeld(0) As Byte
    Public Shared StaZi_Ind As Short = 0 'Startposition bei Index1
    Public Shared StaZi_Dim As Short = 0

    '=== Diverse Planungstabellen
    '1. Init Konfliktabarbeitung: Identifizierung mindestens eines Weges, ob geschaltet
    Public Shared DiPla_StartGleis(100) As Byte 'Init falls Plan (neu) geladen
    Public Shared DiPla_ZielGleise(100) As Byte 'Init falls Plan (neu) geladen
    Public Shared DiPla_StartSignalInd(100) As Short 'Init Suchdatenbasis in TELLAVEL_Kno_ActSi
    Public Shared DiPla_ZielSignaleInd(100) As Short 'Init Suchdatenbasis in TELLAVEL_Kno_ActSi

    ''' <summary>
    ''' The second bound of 10 must stay equal to DiPla_DimWeg. All DiPla_Weg_ tables share the
    ''' shape (100, 10): 101 rows of 11 steps.
    ''' </summary>
    Public Shared DiPla_Weg_X(100, 10) As Byte 'Anzahl Ziele: DiPla_ZielSignaleInd
    Public Shared DiPla_Weg_Y(100, 10) As Byte 'Init falls Plan (neu) geladen
    Public Shared DiPla_Weg_N(100, 10) As Boolean   'Init falls Plan (neu) geladen
    Public Shared DiPla_Weg_M(100, 10) As Boolean
    Public Shared DiPla_Weg_S(100, 10) As Boolean
    Public Shared DiPla_Weg_V(100, 10) As Char
    Public Shared DiPla_Weg_I(100, 10) As String
    Public Shared DiPla_Weg_K(100, 10) As String
    Public Shared DiPla_Weg_W(100, 10) As Char  ' WeichSymb: L90, R90
    Public Shared DiPla_Weg_O(100, 10) As String ' WeichStand 3: O, A, K
    Public Shared DiPla_Weg_R(100, 10) As Char
    Public Shared DiPla_RichtUmkehr(100) As Boolean
    Public Shared DiPla_Verzoegerung(100) As Short 'Zug hält an Startpunkt an, falls Signal HP0 Min-Dauer 20 Sek
    Public Shared DiPla_WendeVerz(100) As Short
    Public Shared DiPla_SigStHalt(100) As Byte
    Public Shared DiPla_SigStFahrt(100) As Byte
    Public Shared DiPla_Sigkmh(100) As Short
    Public Shared DiPla_SigStFoZiHalt(100) As Byte
    Public Shared DiPla_SigStFoZiFahrt(100) As Byte
    Public Shared DiPla_SigFokmh(100) As Short
    Public Shared DiPla_SigRichtung(100) As Char 'Einstellung Rangesteuerung L, R

    ''' <summary>
    ''' This equals the second bound of the DiPla_Weg_ tables. Changing one without the other lets a
    ''' loop run past the array or leaves steps unused.
    ''' </summary>
    Public Shared DiPla_DimWeg As Byte = 10
    '------------------------------------
    Public Shared DiPla_KonfliktKnoten(100, 0) As Short
    Public Shared DiPla_KonfliktKnoWeg1(100, 0) As Short
    Public Shared DiPla_KonfliktKnoWeg2(100, 0) As Short
    '#Detail: Bildung Gemeinsamkeiten Knoten
    Public Shared DiPla_GemKnotenKonflikte(100, 0) As Short
    '#Detail: Merker alte Gemeinsamkeiten ausschließen
    Public Shared DiPla_AnzGemAltKnotenKonflikte(100) As Short
    'Vorteil:
    'Konfliktknoten können auch zum Start oder Ziel gehören
    Public Shared DiPla_IndKnoten As Byte = 0
    Public Shared DiPla_IndKnoWeg1 As Byte = 0
    Public Shared DiPla_IndKnoWeg2 As Byte = 0
    Public Shared DiPla_DimKnoten As Byte = 0
    Public Shared DiPla_DimKnoWeg1 As Byte = 0
    Public Shared DiPla_DimKnoWeg2 As Byte = 0
    '#Detail: Gemeinsame Knoten zW1 und zW2
    Public Shared DiPla_DimGemKnoten As Byte = 0

    '=== Diverse Planungstabellen, Auslösequelle Knoten zu Weichen
    '2. Konfliktabarbeitung: Kno_Weg_I, Kno_Weg_K Knoten, danach Weichen: Reservierung, Start/Ziel
    Public Shared DiPla_KonfliktWeichen(100, 0) As Short
    Public Shared DiPla_KonfliktWeiStat(100, 0) As Char
    Public Shared DiPla_KonfliktWeiRich(100, 0) As Char
    Public Shared DiPla_KonfliktWeiVerz(100, 0) As Char
    Public Shared DiPla_KonfliktWeiSymb(100, 0) As Byte
    Public Shared DiPla_KonfliktWeiAusr(100, 0) As Byte 'VB-Ausricht.

    Public Shared DiPla_KonfliktWeichWeg1(100, 0) As Short
    Public Shared DiPla_KonfliktWeiStatWeg1(100, 0) As Char
    Public Shared DiPla_KonfliktWeiRichWeg1(100, 0) As Char
    Public Shared DiPla_KonfliktWeiVerzWeg1(100, 0) As Char
    '#Detail: VB-Sym = Kno_Weich_X * 256 + Kno_Weich_Y
    Public Shared DiPla_KonfliktWeiSymbWeg1(100, 0) As Byte
    Public Shared DiPla_KonfliktWeiAusrWeg1(100, 0) As Byte 'VB-Ausricht.

    Public Shared DiPla_KonfliktWeichWeg2(100, 0) As Short
    Public Shared DiPla_KonfliktWeiStatWeg2(100, 0) As Char
    Public Shared DiPla_KonfliktWeiRichWeg2(100, 0) As Char
    Public Shared DiPla_KonfliktWeiVerzWeg2(100, 0) As Char
    Public Shared DiPla_KonfliktWeiSymbWeg2(100, 0) As Byte
    Public Shared DiPla_KonfliktWeiAusrWeg2(100, 0) As Byte 'VB-Ausricht.
    '#Detail: Bildung Gemeinsamkeiten Weichen
    Public Shared DiPla_GemWeichenKonflikte(100, 0) As Short
    Public Shared DiPla_GemWeiKonStat(100, 0) As Char
    Public Shared DiPla_GemWeiKonRich(100, 0) As Char
    Public Shared DiPla_GemWeiKonVerz(100, 0) As Char
    Public Shared DiPla_GemWeiKonSymb(100, 0) As Byte
    Public Shared DiPla_GemWeiKonAusr(100, 0) As Byte
    '#Detail: Merker alte Gemeinsamkeiten löschen
    Public Shared DiPla_AnzGemAltWeiKonflikte(100) As Short
    Public Shared DiPla_IndWeichen As Byte = 0
    Public Shared DiPla_IndWeichWeg1 As Byte = 0
    Public Shared DiPla_IndWeichWeg2 As Byte = 0
    Public Shared DiPla_DimWeichen As Byte = 0
    Public Shared DiPla_DimWeichWeg1 As Byte = 0
    Public Shared DiPla_DimWeichWeg2 As Byte = 0
    Public Shared DiPla_DimGemWeichen As Byte = 0

    Public Shared DiPla_KonfliktPassZie(100, 0) As Short
    Public Shared DiPla_IndPassZie As Byte = 0
    Public Shared DiPla_DimPassZie As Byte = 0

    'Variable Dimension Stellentabelle
    '=== Stellen: Weichen, Kreuzungen, Signale, SchaltSignale 
    'Detailbereich: Stellentabelle == Planungstabelle
    'Lesefelder immer mit Dimension, Ind, Index feld
    Public Shared WeiSt_Gleis(10) As Integer
    Public Shared WeiSt_KoPunkt(10) As Char

    Public Shared WeiSt_KzWeiStF(10) As Boolean
    Public Shared WeiSt_KzWeiStA(10) As Boolean
    Public Shared WeiSt_KzWeiStK(10) As Boolean
    Public Shared WeiSt_KzWeiWeg(10) As Char
    Public Shared WeiSt_KzAnOrt(10) As String

    '----------------------
    Public Shared WeiSt_Ind As Short = 0
    Public Shared Weist_Dim As Short = 10

    '== Temporäre Wege Stellwerk bzw. Programm, werden nicht gesichert
    Public Shared Temp_Weg_I(0) As String
    Public Shared Temp_Weg_K(0) As String
    Public Shared Temp_Weg_W(0) As String
    Public Shared Temp_Weg_O(0) As String

    Public Shared Temp_Weg_Ind As Short = 0
    Public Shared Temp_Weg_Dim As Short = 0


    '=== Weichenstrasse gebildet aus allen Nachfolgereinträgen
    Public Shared TELLAVEL_WeiStra_Start(51) As Byte
    Public Shared TELLAVEL_WeiStra_Ziel(51) As Byte
    Public Shared TELLAVEL_WeiStra_Richt(51) As Char
    Public Shared TELLAVEL_WeiStra_ErstStep(51) As Short
    Public Shared TELLAVEL_WeiStra_AnmWeich_X(51) As Byte
    Public Shared TELLAVEL_WeiStra_AnmWeich_Y(51) As Short
    Public Shared TELLAVEL_WeiStra_Ind As Short = 0
    Public Shared TELLAVEL_WeiStra_Dim As Short = 51

    Public Shared TELLAVEL_WeiStep_X(0) As Byte
    Public Shared TELLAVEL_WeiStep_Y(0) As Byte
    Public Shared TELLAVEL_WeiStep_N(0) As Boolean
    Public Shared TELLAVEL_WeiStep_M(0) As Boolean
    Public Shared TELLAVEL_WeiStep_S(0) As Boolean
    Public Shared TELLAVEL_WeiStep_V(0) As Char
    Public Shared TELLAVEL_WeiStep_W(0) As Char
    Public Shared TELLAVEL_WeiStep_R(0) As Char
    Public Shared TELLAVEL_WeiStep_Ind As Short = 0
    Public Shared TELLAVEL_WeiStep_Dim As Short = 0

    ''' <summary>
    ''' FiQ_Ind, FiQ_Dim, FiZ_Ind and FiZ_Dim are Byte, so the filter tables can be tracked only up
    ''' to 255.
    ''' </summary>
    Public Shared FilterTab_Q(0) As String
    Public Shared FiQ_Ind As Byte = 0
    Public Shared FiQ_Dim As Byte = 0
    Public Shared FilterTab_Z(0) As String
    Public Shared FiZ_Ind As Byte = 0
    Public Shared FiZ_Dim As Byte = 0

    Public Shared Temp_Parm1(0) As String
    Public Shared Temp_Parm1_Ind As Short = 0
    Public Shared Temp_Parm1_Dim As Short = 0
    Public Shared Temp_Parm2(0) As String
    Public Shared Temp_Parm2_Ind As Short = 0
    Public Shared Temp_Parm2_Dim As Short = 0
    Public Shared Temp_Parm3(0) As String
    Public Shared Temp_Parm3_Ind As Short = 0
    Public Shared Temp_Parm3_Dim As Short = 0
    Public Shared Temp_Parm4(0) As String
    Public Shared Temp_Parm4_Ind As Short = 0
    Public Shared Temp_Parm4_Dim As Short = 0
    Public Shared WeiRef_SchaZiNr(0) As Short 'Startposition bei Index 1
    Public Shared WeiRef_SchaZiGl_X(0) As Short
    Public Shared WeiRef_SchaZiGl_Y(0) As Short
    '=== Kreuzungen-Tabelle: 2 Felder für Ersetzung von Anzahl Zielpunkte
    Public Shared Kreuz_IDNr(10) As Short
    Public Shared Kreuz_GleisInd1(10) As Integer
    Public Shared Kreuz_GleisNr1(10) As Integer
    Public Shared Kreuz_AnzVerw1(10) As Short
    Public Shared Kreuz_GleisInd2(10) As Integer
    Public Shared Kreuz_GleisNr2(10) As Integer
    Public Shared Kreuz_AnzVerw2(10) As Short
    Public Shared Kreuz_KzRelevant(10) As Boolean
    Public Shared Kreuz_Dim As Short = 10

    Public Shared KnoRef_SchaZiNr(0) As Short 'Startposition bei Index 1
    Public Shared KnoRef_SchaZiGl_X(0) As Short
    Public Shared KnoRef_SchaZiGl_Y(0) As Short
    '=== PaZiel-Tabelle Parallelbereich oder Parallelgleis
    Public Shared PaZiel_IDNr(10) As Short
    Public Shared PaZiel_GleisInd(10) As Integer
    Public Shared PaZiel_GleisNr(10) As Integer
    Public Shared PaZiel_AnzVerw(10) As Short
    Public Shared PaZiel_KzRelevant(10) As Boolean
    Public Shared PaZiel_Dim As Short = 10

    '=== SBlock und GBlock: Gleise und Koppelpaare
    Public Shared SBlock_LfdGlNr(15, 1, 3) As Byte
    Public Shared SBlock_Adresse(15, 1, 3) As Single
    Public Shared SBlock_Laenge(15, 1, 3) As Single
    Public Shared SBlock_GleisTyp(15, 1, 3) As Byte '0=Normgleis, 1=Kurve,2=Weiche
    Public Shared SBlock_KzHoehe(15, 1, 3) As Byte
    Public Shared SBlock_KzWinkel(15, 1, 3) As Byte
    Public Shared SBlock_Kruemmung(15, 1, 3) As Byte
    Public Shared SBlock_Ext_Anf(15, 1, 3) As Byte
    Public Shared SBlock_Ext_End(15, 1, 3) As Byte
    Public Shared SBlock_Int_Anf(15, 1, 3) As Byte
    Public Shared SBlock_Int_End(15, 1, 3) As Byte
    Public Shared SBlock_Int_Abz(15, 1, 3) As Byte
    Public Shared SBlock_Int_Koa(15, 1, 3) As Byte
    Public Shared SBlock_Fol_Anf(15, 1, 3) As Byte
    Public Shared SBlock_Fol_End(15, 1, 3) As Byte
    Public Shared SBlock_Fol_Abz(15, 1, 3) As Byte
    Public Shared SBlock_Fol_Koa(15, 1, 3) As Byte

    Public Shared GBlock_LfdGlNr(15, 3, 7) As Byte
    Public Shared GBlock_Adresse(15, 3, 7) As Single
    Public Shared GBlock_Laenge(15, 3, 7) As Single
    Public Shared GBlock_GleisTyp(15, 3, 7) As Byte '0=Normgleis, 1=Kurve,2=Weiche
    Public Shared GBlock_KzHoehe(15, 3, 7) As Byte
    Public Shared GBlock_KzWinkel(15, 3, 7) As Byte
    Public Shared GBlock_Kruemmung(15, 3, 7) As Byte
    Public Shared GBlock_Ext_Anf(15, 3, 7) As Byte
    Public Shared GBlock_Ext_End(15, 3, 7) As Byte
    Public Shared GBlock_Int_Anf(15, 3, 7) As Byte
    Public Shared GBlock_Int_End(15, 3, 7) As Byte
    Public Shared GBlock_Int_Abz(15, 3, 7) As Byte
    Public Shared GBlock_Int_Koa(15, 3, 7) As Byte
    Public Shared GBlock_Fol_Anf(15, 3, 7) As Byte
    Public Shared GBlock_Fol_End(15, 3, 7) As Byte
    Public Shared GBlock_Fol_Abz(15, 3, 7) As Byte
    Public Shared GBlock_Fol_Koa(15, 3, 7) As Byte

    Public Shared EEP_Daten As String = Nothing
    '======================================================
    Public Shared EEP_RefGleisNr(0) As Integer
    Public Shared EEP_RefGleis_Dim As Integer = 0
    Public Shared EEP_RefGleis_Ind As Integer = 0
    '=== E-EP Weichen und Signale
    Public Shared WegeWahl As Char = "M" 'M: Max, A: +1-Abzweig, N: +2-Nachbar
    Public Shared StepAnz(0) As Byte 'Weiche mit Alternativwegen und -hauptweg

    '=== Stationsparameter
    Public Shared TELLAVELFile As String = Nothing
    Public Shared TELLAVELSatz As String = Nothing
    Public Shared TELLAVELName As String = Nothing
    Public Shared PRXFile As String = Nothing
    Public Shared PRXSatz As String = Nothing
    Public Shared PRXName As String = Nothing

    ''' <summary>
    ''' WeiGleisNrDim equals the upper bound of 10 shared by both arrays.
    ''' </summary>
    Public Shared WeiGleisNr(10) As Short '#juli-2015
    Public Shared WeiGleisGrust(10) As Char '#juli-2015
    Public Shared WeiGleisNrDim As Short = 10
    '#Detail: 5 Elemente
    Public Shared BlockTab_HoehenDiff(4) As Double
    '#Detail: X: 0 bis 5, Y: 0 bis 3
    Public Shared BlockTab_AbzwWinkel(5, 3) As Double
    '#Detail: 3 Elemente
    Public Shared BlockTab_Kruemmung(2) As Double
    '===================================================
    'Plaene: Takt-Steuerung-Daten: Fahren, Zustand, Zeiten 
    Public Shared Tak_ZielTyp(10) As Char
    Public Shared Tak_Typ(10) As Char
    Public Shared Tak_ZielNr(10) As Short
    Public Shared Tak_ZielAdresse(10) As Short
    Public Shared Tak_EEPKontaktZiel(10) As Short
    Public Shared Tak_EEPKeyId(10) As Short
    Public Shared Tak_KontaktAdresseTyp(10) As Char 'G-Gleis, S-Signal, M-Sound
    Public Shared Tak_KontaktAdresse(10) As Short
    Public Shared Tak_AdrInGleis(10) As Single
    Public Shared Tak_Richtung(10) As Byte
    Public Shared Tak_Funktion(10) As Char 'R, T, H, E, S, W, K, M, A, D
    Public Shared Tak_AnfangOderEnde(10) As Char 'F SM, T STW...
    Public Shared Tak_Verzoegerung(10) As Short
    Public Shared Tak_Umkehr(10) As Boolean
    Public Shared Tak_Filter(10) As String
    Public Shared Tak_Route(10) As String
    Public Shared Tak_Signal(10) As String
    Public Shared Tak_SigHalt(10) As Byte
    Public Shared Tak_SigFahrt(10) As Byte
    Public Shared Tak_BedSchaltNr(10) As Short
    Public Shared Tak_BedValue(10) As Byte
    Public Shared Tak_Dimension As Short = 10

    '#juli-2015
    Public Shared WeiGruSt_SKM_Dim As Short = 0
    '#juli-2015
    Public Shared Kno_Q(30), Kno_Z(30), Kno_Sarea(200) As String
    Public Shared Kno_QAFu(200) As Char
    Public Shared Kno_QBFu(200) As Char
    Public Shared Kno_QCFu(200) As Char
    Public Shared Kno_QDFu(200) As Char
    Public Shared Kno_QALs(200) As Char
    Public Shared Kno_QBLs(200) As Char
    Public Shared Kno_QCLs(200) As Char
    Public Shared Kno_QDLs(200) As Char
    'Phase vor einer Weiche und Phase nach Weiche, um diese zu erreichen
    Public Shared Kno_SymAQ(160), Kno_GART(160) As String
    Public Shared Kno_Ind As Short = 0
    Public Shared Kno_Dim As Short = 0
    Public Shared Wei_Ind As Short = 0
    Public Shared Wei_Dim As Short = 0

    '4. Konfliktabarbeitung: Baugruppe als Paar: L, L R, R 
    Public Shared Pas_Ind As Short = 0
    Public Shared Pas_Dim As Short = 0
    Public Shared Lat_Ind As Short = 0
    Public Shared Lat_Dim As Short = 0

    ''' <summary>
    ''' WeichenTab_Dim equals the upper bound of 100, which gives 101 entries.
    ''' </summary>
    Public Shared WeichenTab(100) As String
    Public Shared WeichenTab_Ind As Short = 0
    Public Shared WeichenTab_Dim As Short = 100

End Class
