' Builds the trigger and turnout data of the track layout. Contact records are appended to the
' growing parallel Tak_ tables, turnout route schemas and grid positions go into the Wei_ arrays,
' and contact positions inside tracks are computed from EEP track lengths and directions. Two
' lookups read fixed-position text rows of WeichenTab: the first characters form a key of symbol,
' orientation and route letters, and later characters hold digit offsets, function letters and
' five-character release groups. Results pass through module-level state: the Kon_ fields must be
' filled before a contact is appended, and GleisRicht (and, in P75, Richtung) are overwritten
' here. Start-track contact positions are cached per start track in the StaZi_ arrays and reused
' on later calls.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Class Form7
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Appends the contact held in the Kon_ fields as one new row at Tak_Index across the parallel
	''' Tak_ arrays, so every Kon_ field must be set before the call.
	''' </summary>
	Private Sub P71_KontaktEinfuegen()
		
		'============================================
		'=  Kontakt in Datei Takttabelle einfügen   =
		'============================================
		If Tak_Index < Tak_Dimension Then
		Else
			' Called once Tak_Index has reached Tak_Dimension, before any Tak_ entry at that index
			' is written.
			Call C1.P71A_TakTabelleErhoehen()
		End If
		If Kon_ZielNr = 2 Then TestStop = 1
		Tak_ZielTyp(Tak_Index) = Kon_ZielTyp
		Tak_Typ(Tak_Index) = Kon_Typ
		Tak_ZielNr(Tak_Index) = Kon_ZielNr
		Tak_ZielAdresse(Tak_Index) = Kon_ZielAdresse
		' The EEP contact target and key id are not taken from Kon_; they start at zero in every
		' new row.
		Tak_EEPKontaktZiel(Tak_Index) = 0
		Tak_EEPKeyId(Tak_Index) = 0
		Tak_KontaktAdresseTyp(Tak_Index) = Kon_KontaktAdresseTyp
		Tak_KontaktAdresse(Tak_Index) = Kon_KontaktAdresse
        Tak_AdrInGleis(Tak_Index) = Kon_AdrInGleis
		Tak_Richtung(Tak_Index) = Kon_Richtung
		Tak_Funktion(Tak_Index) = Kon_Funktion
		Tak_AnfangOderEnde(Tak_Index) = Kon_AnfangOderEnde
		Tak_Verzoegerung(Tak_Index) = Kon_Verzoegerung
		Tak_Umkehr(Tak_Index) = Kon_Umkehr
		Tak_Filter(Tak_Index) = Kon_Filter
		Tak_Route(Tak_Index) = Kon_Route
		Tak_BedSchaltNr(Tak_Index) = Kon_BedSchaltNr
		Tak_BedValue(Tak_Index) = Kon_BedValue
        ' Signal name and its stop and go values are kept only for contact types S, Y and O; for
        ' every other type they are cleared, so the row holds no signal data.
        If Kon_Typ = "S" Or Kon_Typ = "Y" Or Kon_Typ = "O" Then
            Tak_Signal(Tak_Index) = Kon_Signal
            Tak_SigHalt(Tak_Index) = Kon_SigHalt
            Tak_SigFahrt(Tak_Index) = Kon_SigFahrt
        Else
            Tak_Signal(Tak_Index) = Nothing
            Tak_SigHalt(Tak_Index) = 0
            Tak_SigFahrt(Tak_Index) = 0
        End If

		' Advancing only after all fields are written keeps Tak_Index one past the last completed
		' row.
		Tak_Index = Tak_Index + 1
    End Sub
	
	''' <summary>
	''' Marks one allowed route of a turnout with "J" in its six-character schema string and stores
	''' the turnout's symbol and orientation; the marked position comes from Rich (straight O or
	''' curved W) plus Verz (N, M, S for the three delay levels).
	''' </summary>
	Private Sub P72_WeichenFahrSchemaVerwalten(ByVal DA As Short, ByVal WeicheNr As Short, ByVal Symbol As Byte, ByVal Ausrichtung As Byte, ByVal Rich As Char, ByVal Verz As Char)
		
		'==============================================
		'=    Modul zum Verwalten des Fahrschemas     =
		'==============================================
		
		'== Elementreihenfolge im Fahrschema  "NNNNNN"   ==
		'== - [0]  = Fahrweg geradeaus          NW       ==
		'== - [1]  = Fahrweg geradeaus verzögert NWV     ==
		'== - [2]  = Fahrweg geradeaus sehr verzögert NWW ==
		'== - [3]  = Fahrweg gebogen            NS       ==
		'== - [4]  = Fahrweg gebogen verzögert  NSV      ==
		'== - [5]  = Fahrweg gebogen sehr verzögert NSW  ==
		
        P3210_Index_Wei_IndEinstellen(WeicheNr)

        ' Element starts at 0 on each call; Rich adds 0 or 3 and Verz adds 1 to 3, giving a
        ' 1-based Mid position from 1 to 6. For example, Rich "W" with Verz "M" gives 3 + 2 = 5,
        ' slot [4]. Verz must be N, M or S so the position is not 0.
        Dim Element As Byte

        '        nicht belegter Feldinhalt gibt Laufzeitfehler
        '        -------------------------------------------
        If Wei_FahrSchema(WeicheNr) = Nothing Then Wei_FahrSchema(WeicheNr) = "NNNNNN"

        'Elemente im Fahrschema einsetzen                  
        '-------------------------------
        Select Case Rich
            Case "O"c : Element = 0
            Case "W"c : Element = 3
        End Select

        Select Case Verz
            Case "N"c : Element = Element + 1
            Case "M"c : Element = Element + 2
            Case "S"c : Element = Element + 3
        End Select

        ' The Mid statement replaces exactly one character in place, leaving the other five
        ' positions untouched.
        Mid(Wei_FahrSchema(WeicheNr), Element, 1) = "J"

        Wei_Symbol(WeicheNr) = Symbol
        Wei_Ausrichtung(WeicheNr) = Ausrichtung
        Wei_KzFrei(WeicheNr) = False            'wird im Fahrweg belegt

    End Sub
	
	
    ''' <summary>
    ''' Computes the contact position AdrInGleis along a signal's start track and its direction
    ''' Richtung. The results are cached per DiPla_StartGleis(d): Funkt "A" fills the registration
    ''' cache, any other value the deregistration cache.
    ''' </summary>
    Private Sub P74_KontaktAdrStartGleis(ByVal Funkt As Char, ByVal Lage As Char, ByVal d As Byte, ByVal x As Byte, ByVal y As Byte, ByVal GleisSymbol As Byte, ByVal GleisAusr As Byte, ByVal StartGleisNr As Short, ByRef AdrInGleis As Single, ByRef Richtung As Byte)

        Dim Gl_index As Short

        '======================================================
        '=   Kontaktadresse Gleisanfang berechnen   
        '=   siehe auch SR P68 in Form6
        '=   StartGleisNr: Signalstandort
        '=          GleisNr: Adresse in Gleis
        '======================================================
        Gl_index = StartGleisNr
        '------------------------------------------------------
        '== Richtung : alle Punkte vom Signal Richtung Prellbock
        Dim RichtungAnmeld As Char
        Dim Block As Single

        ' RichtungAnmeld is the signal direction of entry d. It is compared with GleisRicht, which
        ' here comes from GleisAusr: 0 or 1 gives O, every other value W.
        RichtungAnmeld = DiPla_SigRichtung(d)
        If GleisAusr = 0 Or GleisAusr = 1 Then
            GleisRicht = "O"
        Else
            GleisRicht = "W"
        End If

        '== für Fahr- und Schaltdurchgänge 
        If Lage = "E" Then
            ' Lage "E" skips the cache lookup and the ordinary track cases and goes straight to
            ' the track-end handling.
            GoTo L74_SignalAdrEEP
        Else
            ' For a signal (symbol 12), matching track and signal directions put the contact at
            ' address 1 with Richtung 0. Otherwise it goes one unit before the end: a length of 20
            ' gives 19.0 with Richtung 1.
            If GleisSymbol = 12 Then
                If GleisRicht = "O" Then
                    If RichtungAnmeld = "O" Then
                        AdrInGleis = 1
                        Richtung = 0
                    Else
                        Block = EEP_Laenge(GlAnl_GleisNummerInd(x, y)) - 1
                        ' Formatting with "#0.0" rounds the position to one decimal before it
                        ' reaches AdrInGleis.
                        ArbInGleis = Block.ToString("#0.0")
                        AdrInGleis = ArbInGleis
                        Richtung = 1
                    End If
                Else
                    If RichtungAnmeld = "O" Then
                        Block = EEP_Laenge(GlAnl_GleisNummerInd(x, y)) - 1
                        ArbInGleis = Block.ToString("#0.0")
                        AdrInGleis = ArbInGleis
                        Richtung = 1
                    Else
                        AdrInGleis = 1
                        Richtung = 0
                    End If
                End If
                ' Only the registration address is cached on this path. The direction caches are
                ' not written, and the method returns without reaching L74_Ausgang.
                StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) = AdrInGleis
                Exit Sub

            ElseIf Funkt = "A" Then
                ' A Single equal to 0 compares equal to Nothing, so a cached address of 0 counts
                ' as not yet computed and is recalculated.
                If StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) <> Nothing Then
                    AdrInGleis = StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d))
                    Richtung = StaZi_KontRichtAnmeld(DiPla_StartGleis(d))
                    GoTo L74_Ausgang
                End If
            Else
                If StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) <> Nothing Then
                    AdrInGleis = StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d))
                    Richtung = StaZi_KontRichtAbmeld(DiPla_StartGleis(d))
                    GoTo L74_Ausgang
                End If
            End If
        End If

        '==  Gleisbild: Zugstart - Halt - Fahrt      oder
        '== SignalKontroll: Anmeldung - Abmeldung    oder
        GleisRicht = Mid(EEP_SignalRicht(GlAnl_GleisNummerInd(x, y)), 1, 1)
        Select Case GleisSymbol
            ' For plain tracks (symbols 0 and 2), direction O with orientation 0 or 1, or
            ' direction W with 2 or 3, gives address 1 and Richtung 0. The other combinations give
            ' half the track length with Richtung 1, e.g. 15 gives 7.5.
            Case 0, 2 ' Gleis - Gleis_Plus
                If GleisRicht = "O" Then
                    If GleisAusr = 0 Or GleisAusr = 1 Then
                        AdrInGleis = 1
                        Richtung = 0
                    Else
                        Block = EEP_Laenge(GlAnl_GleisNummerInd(x, y)) / 2
                        ArbInGleis = Block.ToString("#0.0")
                        AdrInGleis = ArbInGleis
                        Richtung = 1
                    End If
                Else
                    If GleisAusr = 0 Or GleisAusr = 1 Then
                        Block = EEP_Laenge(GlAnl_GleisNummerInd(x, y)) / 2
                        ArbInGleis = Block.ToString("#0.0")
                        AdrInGleis = ArbInGleis
                        Richtung = 1
                    Else
                        AdrInGleis = 1
                        Richtung = 0
                    End If
                End If

            ' For any symbol other than 0, 2 and 3, AdrInGleis and Richtung keep the values passed
            ' in, and those values are cached below.
            Case 3 ' Prellbock
                AdrInGleis = 1
                Richtung = 0

        End Select
' Both freshly computed and previously cached values pass through here, so the cache entries are
' rewritten on every such call.
L74_Ausgang:
        '== SignalKontroll: Anmeldung  bzw.     Abmeldung 
        If Funkt = "A" Then

            StaZi_KontaktAdrAnmeld(DiPla_StartGleis(d)) = AdrInGleis
            StaZi_KontRichtAnmeld(DiPla_StartGleis(d)) = Richtung
        Else
            StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) = AdrInGleis
            StaZi_KontRichtAbmeld(DiPla_StartGleis(d)) = Richtung
        End If
        Exit Sub

' Track end: only symbol 12 is handled, and the rule is mirrored from the start case. Matching
' directions give length minus 1 with Richtung 0; differing ones give address 1 with Richtung 1.
' Only the deregistration address is cached, and other symbols leave the outputs unchanged.
L74_SignalAdrEEP:
        '== Gleisbild: Zugstart - Halt - Fahrt 
        '== gemeinsam: für Ende Abschnitt bzw. Ende Kopfgleisverbindung
        If GleisSymbol = 12 Then
            If GleisRicht = "O" Then
                If RichtungAnmeld = "O" Then
                    Block = EEP_Laenge(GlAnl_GleisNummerInd(x, y)) - 1
                    ArbInGleis = Block.ToString("#0.0")
                    AdrInGleis = ArbInGleis
                    Richtung = 0
                Else
                    AdrInGleis = 1
                    Richtung = 1
                End If
            Else
                If RichtungAnmeld = "O" Then
                    AdrInGleis = 1
                    Richtung = 1
                Else
                    Block = EEP_Laenge(GlAnl_GleisNummerInd(x, y)) - 1
                    ArbInGleis = Block.ToString("#0.0")
                    AdrInGleis = ArbInGleis
                    Richtung = 0
                End If
            End If
            'SignalKontroll: Abmeldung
            StaZi_KontaktAdrAbmeld(DiPla_StartGleis(d)) = AdrInGleis
        End If

    End Sub
	
	''' <summary>
	''' Reads release-contact data from the first WeichenTab row whose key is s followed by a. From
	''' character 13 on, y selects a five-character group whose first four characters give g, pos,
	''' the module-level Richtung and GLT. For example, y = 2 reads row characters 18 to 21. If no
	''' row matches, all outputs stay unchanged.
	''' </summary>
	Private Sub P75_FreigabeKontaktPosition(ByVal s As Byte, ByVal a As Byte, ByVal y As Byte, ByRef g As Byte, ByRef pos As Char, ByRef GLT As Char)
		
		' =====================================================================
		' =     Modul zum Suchen des Maximalabstandes                         =
		' =     des Freigabekontaktes für den Weichenbereich                  =
		' =====================================================================
		Dim WeicheSA As String
		Dim SubStrWei As String
		Dim Index As Byte
        Dim j As Integer

        ' The key is three characters: s.ToString("00") fills positions 1 and 2 and a fills
        ' position 3, matching the start of a WeichenTab row.
        WeicheSA = "   "                      ' 3 Zeichen
        Mid(WeicheSA, 1, 2) = s.ToString("00")
        Mid(WeicheSA, 3, 1) = a.ToString()

        j = 0
        For Index = j To WeichenTab_Dim - 1
            If WeicheSA = Mid(WeichenTab(Index), 1, 3) Then
                SubStrWei = Mid(WeichenTab(Index), 13, 29)
                '            Stelle = linke Pos. in Stringvariablen
                g = CByte(Mid(SubStrWei, 1 + (y - 1) * 5, 1))
                pos = CChar(Mid(SubStrWei, 2 + (y - 1) * 5, 1))
                Richtung = CByte(Mid(SubStrWei, 3 + (y - 1) * 5, 1))
                GLT = CChar(Mid(SubStrWei, 4 + (y - 1) * 5, 1))
                Exit Sub
            End If
        Next Index
    End Sub

    ''' <summary>
    ''' Sets Richtung and KzAnfEnde for a target track from its direction and orientation, always
    ''' pairing Richtung 0 with "E" and Richtung 1 with "A". Symbols other than 12 and 3, or
    ''' orientations outside 0 to 3, leave both outputs as passed in; KopfgleisVersatz is always
    ''' returned as 0.
    ''' </summary>
    Private Sub P76_AdrGleisZiele(ByRef x As Byte, ByRef y As Byte, ByRef Symbol As Byte, ByRef Ausrichtung As Byte, ByRef Richtung As Byte, ByRef KzAnfEnde As Char, ByRef KopfgleisVersatz As Short)

        '======================================================
        '=   Modul: Fahrwegadresse für Gleis vorgeben
        '=   auch von P5_TaktGribLesen aufgerufen
        '=   Besetztunterdrückungskontakt bei Anmeldung
        '====================================================

        KopfgleisVersatz = 0
        '------------------------------------------------------
        If Symbol = 3 Then
            'Prellbock
            'Laufrichtung O oder W feststellen, links/oben oder rechts/unten
            If GleisAusr = 0 Or GleisAusr = 1 Then
                ' A buffer stop takes its direction from the module-level GleisAusr rather than
                ' from EEP data; the mapping here is the inverse of the one at the top of P74.
                GleisRicht = "W"        'Weiche liegt rechts/unten
            Else
                GleisRicht = "O"        'Weiche liegt links/oben
            End If
        Else
            GleisRicht = Mid(EEP_SignalRicht(GlAnl_GleisNummerInd(x, y)), 1, 1)
        End If
        Select Case GleisRicht
            Case "O"c
                '  Weichenanschraege oeffnet nach rechts/unten
                Select Case Symbol
                    ' Signals branch on the module-level GleisAusr, while symbol 3 branches on the
                    ' Ausrichtung argument.
                    Case 12 'Signal, Beleuchtung
                        Select Case GleisAusr
                            Case 0
                                ' With direction O, orientations 0 and 1 give Richtung 0 with "E"
                                ' and orientations 2 and 3 give Richtung 1 with "A"; the W branch
                                ' reverses this.
                                Richtung = 0 : KzAnfEnde = "E"     '      "waagrecht nach rechts unten"
                            Case 1
                                Richtung = 0 : KzAnfEnde = "E"      '       "waagrecht oben nach rechts unten"
                            Case 2
                                Richtung = 1 : KzAnfEnde = "A"      '       "waagrecht unten nach rechts unten"
                            Case 3
                                Richtung = 1 : KzAnfEnde = "A"      '       "waagrecht unten nach rechts oben"
                        End Select
                    Case 3   'einfaches Gleis, Prellbock, Gleisende, Weichenentkoppler
                        KopfgleisVersatz = 0
                        Select Case Ausrichtung
                            Case 0
                                Richtung = 0 : KzAnfEnde = "E"
                            Case 1
                                Richtung = 0 : KzAnfEnde = "E"
                            Case 2
                                Richtung = 1 : KzAnfEnde = "A"
                            Case 3
                                Richtung = 1 : KzAnfEnde = "A"
                        End Select
                End Select
            Case "W"c
                '  Weichenanschraege oeffnet nach links oben
                Select Case Symbol
                    Case 12 'Signal, Beleuchtung
                        Select Case GleisAusr
                            Case 0
                                Richtung = 1 : KzAnfEnde = "A"
                            Case 1
                                Richtung = 1 : KzAnfEnde = "A"
                            Case 2
                                Richtung = 0 : KzAnfEnde = "E"
                            Case 3
                                Richtung = 0 : KzAnfEnde = "E"
                        End Select
                    Case 3  'einfaches Gleis, Prellbock, Gleisende, Weichenentkoppler
                        KopfgleisVersatz = 0
                        Select Case Ausrichtung
                            Case 0
                                Richtung = 1 : KzAnfEnde = "A"
                            Case 1
                                Richtung = 1 : KzAnfEnde = "A"
                            Case 2
                                Richtung = 0 : KzAnfEnde = "E"
                            Case 3
                                Richtung = 0 : KzAnfEnde = "E"
                        End Select
                End Select

        End Select
        '------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Walks every cell from Glx_Low..Glx_High by Gly_Low..Gly_High and, for each cell holding a
    ''' turnout id, records its coordinates in Wei_PosX and Wei_PosY under that id. An id of 0
    ''' equals Nothing for Short, so such cells are skipped. Cells whose turnout has
    ''' Wei_AnzProWeiche above 1 are flagged in GlAnl_ZielKonflikt; no flag is cleared here.
    ''' </summary>
    Private Sub P77_WeichenReferenzErstellen()

        Dim Index As Short
        Dim X, Y As Byte

        'Weichenbereich von-bis ist über Glx-Glx und Gly-Gly für alle Layouts       
        '  im Produktionsmodul bereits festgelegt            

        For X = Glx_Low To Glx_High
            For Y = Gly_Low To Gly_High
                If GlAnl_LfdWeicheId(X, Y) <> Nothing Then
                    ' P3210_Index_Wei_IndEinstellen is called with the id before any Wei_ array is
                    ' indexed by it.
                    Index = GlAnl_LfdWeicheId(X, Y) : P3210_Index_Wei_IndEinstellen(Index)
                    Wei_PosX(GlAnl_LfdWeicheId(X, Y)) = X
                    Wei_PosY(GlAnl_LfdWeicheId(X, Y)) = Y

                    'Kontaktierung der Zielpunkte auf doppelte Verwendung pruefen
                    If Wei_AnzProWeiche(GlAnl_LfdWeicheId(X, Y)) > 1 Then GlAnl_ZielKonflikt(X, Y) = True
                End If
            Next Y
        Next X

    End Sub
	
	''' <summary>
	''' Resolves a turnout or crossing cell to a turnout number, EEP track id and switching function
	''' via the WeichenTab row whose first six characters equal a key built from the arguments.
	''' Number and id are the cell's base values plus one-digit offsets from the row: Funkt "A"
	''' reads characters 7 to 9, any other value 10 to 12. For example, base turnout 40 with offset
	''' "1" gives 41.
	''' </summary>
	Private Sub P78_WchGleisNrErmitteln(ByVal Funkt As Char, ByRef x As Byte, ByRef y As Byte, ByRef Symbol As Byte, ByRef Ausrichtung As Byte, ByRef WegRichtung As Char, ByRef WegEingang As Char, ByRef WegAusgang As Char, ByRef WeicheNr As Short, ByRef GleisNr As Short, ByRef Funktion As Char)
		'=======================================================
		'=   Weichennummer, Gleisnummer, Funktion ermitteln
		'=   auch für Gleiskreuzungen
		'=   gleiche Werte für Tabellen WeichenTab neu
		'=     und         Wechsel WeichenFurWeiche
		'=======================================================
		Dim ReadString, WchGleStellSegment3 As String
		Dim Index As Byte
		Dim WeicheNrAb, GleisNrAb As Short

        WeicheNrAb = GlAnl_LfdWeicheId(x, y)
        GleisNrAb = EEP_GleisId(GlAnl_GleisNummerInd(x, y))
        WchGleStellSegment3 = EEP_WeichenTyp(Edit_GleisNr(x, y, 0))
        ' Key layout is a two-digit Symbol, then Ausrichtung, WegRichtung, WegEingang and
        ' WegAusgang at one character each, six in all.
        ReadString = "      " : Mid(ReadString, 1, 2) = Symbol.ToString("00") : Mid(ReadString, 3, 1) = CStr(Ausrichtung)
        Mid(ReadString, 4, 1) = CStr(WegRichtung)
        Mid(ReadString, 5, 1) = CStr(WegEingang)
        Mid(ReadString, 6, 1) = CStr(WegAusgang)

        'Endzeiger auf Weichentabelle,  Suchmodus
        For Index = 0 To WeichenTab_Ind - 1
            If ReadString = Mid(WeichenTab(Index), 1, 6) Then
                If Funkt = "A" Then
                    WeicheNr = WeicheNrAb + CByte(Mid(WeichenTab(Index), 7, 1))
                    GleisNr = GleisNrAb + CByte(Mid(WeichenTab(Index), 8, 1))
                    Funktion = Mid(WeichenTab(Index), 9, 1)
                    ' The function letter from the table is handed to P79_SchaltfunktionAnpassen
                    ' together with the cell's EEP turnout type.
                    Call P79_SchaltfunktionAnpassen(Symbol, Ausrichtung, WegAusgang, WchGleStellSegment3, Funktion)
                Else
                    WeicheNr = WeicheNrAb + CByte(Mid(WeichenTab(Index), 10, 1))
                    GleisNr = GleisNrAb + CByte(Mid(WeichenTab(Index), 11, 1))
                    Funktion = Mid(WeichenTab(Index), 12, 1)
                    Call P79_SchaltfunktionAnpassen(Symbol, Ausrichtung, WegAusgang, WchGleStellSegment3, Funktion)
                End If
                Exit Sub
            End If
        Next Index

        ' Reached only when no row matches. The outputs keep their incoming values, the error is
        ' reported with the key as insert, and C1.KzFehler is set to True.
        P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A" : Fehl_Code = "A-F10-P7801" : Fehl_Inserts(0) = ReadString : Fehl_Detail = True
        P99_FehlerBehandlung()
        Me.Refresh()
        C1.KzFehler = True
    End Sub
End Class
