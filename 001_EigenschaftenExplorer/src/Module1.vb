' Builds the category tree of frm_Haupt.TreeView1 from the entries listed for a folder and records
' every created node as a C_Kategorie in Katego, while holding module-wide state shared with the
' forms. Einlesen empties the tree and hands the Rolling_Stock folder under EEP_Categories to
' Alle_Inf_Dateien_einlesen; FilterEinlesen walks a given folder the same way but reads no
' per-child ScanPath values. Both visit entries in list order, treat the captions CDIn and CDOut
' as markers that open and close levels through Einruecken_1 to Einruecken_3, and keep the current
' caption path in Ebene_1 to Ebene_7 so each record carries its ancestors. EEP_Categories, Sprache
' and EEPVersion must be set before a call; neither loader clears Katego or resets IndexA, so
' repeated calls append records with continuing numbers.
Imports System.IO
Imports System.Collections
Imports System.Math
Imports System.Collections.Generic
Imports System.Data.SQLite

Module Module1

    Public Suchbegriff As String                          'Für die Suche im Explorer
    Public dwGrpStart As Integer                          'Für die Suche im Explorer
    Public dwGrpZiel As Integer
    ' ** Werte für die Übersicht im Explorer   ** '
    Public Ebene_1 As String
    ''' <summary>
    ''' Ebene_1 to Ebene_7 hold the captions of the current tree path while a loader runs: Ebene_1
    ''' is the root group, Ebene_2 the category, Ebene_3 and Ebene_4 the next two levels and Ebene_5
    ''' a child caption under a third-level entry. The loaders below only clear Ebene_6 and Ebene_7
    ''' and pass them on. Each loader resets all seven at its start, and a CDOut marker clears the
    ''' deeper ones when it closes a level.
    ''' </summary>
    Public Ebene_2 As String
    Public Ebene_3 As String
    Public Ebene_4 As String
    Public Ebene_5 As String
    Public Ebene_6 As String
    Public Ebene_7 As String
    ''' <summary>
    ''' Win32 ANSI call that copies the value of a key in an INI section into lpReturnedString, or
    ''' lpDefault when the key is absent. The caller must pass a string already filled to nSize
    ''' characters, such as a 1024-space buffer. The return value is the number of characters
    ''' copied, not counting the terminating null, so the caller trims the buffer to that length.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
            Alias "GetPrivateProfileStringA" _
            (ByVal lpApplicationName As String, _
             ByVal lpSchlüsselName As String, _
             ByVal lpDefault As String, _
             ByVal lpReturnedString As String, _
             ByVal nSize As Integer, _
             ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Win32 ANSI call that writes lpString as the value of lpKeyName in the section
    ''' lpApplicationName of the INI file lpFileName, creating section and file as needed. A Nothing
    ''' key removes the whole section and a Nothing string removes the key; a zero return means the
    ''' write failed.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias _
    "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
 ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    Public AusUNP As Boolean = False
    Public EintraegeTreview2(0) As String
    Public BasisSchluessel As Microsoft.Win32.RegistryKey = Nothing
    Public SubSchluessel As Microsoft.Win32.RegistryKey = Nothing
    Public SN As String = ""
    Public AN As String = ""
    Public CN As String = ""
    Public HilfePfad As String = ""
    Public Breite_1 As Integer = 0
    Public Breite_2 As Integer = 0
    Public Breite_3 As Integer = 0

    Public Quersumme As String
    Public X1 As Integer
    Public X2 As Integer
    Public X3 As Integer
    Public X4 As Integer
    Public X5 As Integer
    Public KategorieEEP As String = ""
    Public FensterFrei As Boolean = False

    Public Sprache As String = ""
    ''' <summary>
    ''' Running number handed to each new C_Kategorie. Every loader raises it right after the
    ''' matching Katego.Add, so as long as both start together at 0 and only change together, a
    ''' record's number equals its position in Katego.
    ''' </summary>
    Public IndexA As Integer = 0
    Public ErsterStart As Boolean = False
    Public Dummy As String = ""
    Public VonWoAufgerufen As Integer = 0
    Public GewaehltInList3 As String = ""
    Public VonTXTSuche1 As Boolean = False
    Public EEP7Vorhanden As Boolean = False
    Public EEP8Vorhanden As Boolean = False
    Public EEP9Vorhanden As Boolean = False
    Public EEP10Vorhanden As Boolean = False

    Public VersionsStand_7 As Integer = 0
    Public VersionsStand_8 As Integer = 0
    Public VersionsStand_9 As Integer = 0
    Public VersionsStand_10 As Integer = 0
    Public VersionsStand As Integer = 0

    Public SchlüsselWert1 As String = ""
    Public SchlüsselWert2 As String = ""

    Public RegPfad As String = ""
    Public BitVersion64 As Boolean = False

    Public sName As String = ""                    'Defaultsection von INI/Index.ini
    Public sSectionStart As String = ""            'Startsection von Index.ini
    Public sSectionZiel As String = ""             'Zielsection von Index.ini
    Public sScanpfad As String = ""                'Startscanpfad von Index.ini
    Public EEPStammPfad As String = ""           'Pfad auf das Hauptverzeichnis von EEP
    Public BeschreibungenGelesen As Boolean = False 'True wenn Toltip Text ausgelesen wurde. Sonst False
    Public MausTaste As Integer = 0                  'Ermittelt Tastenanschlag der Maus
    Public IniPfadInDB As String = ""
    ''' <summary>
    ''' Declared as 36 rows by one column (indexes 0 to 35 and 0). ReDim Preserve can only grow the
    ''' last dimension, so any growth while keeping contents must add columns, not rows.
    ''' </summary>
    Public TypeUebersicht(35, 0) As String
    ''' <summary>
    ''' Type value handed to the next C_Kategorie. Alle_Inf_Dateien_einlesen fills it from element 2
    ''' of a ScanPath result for deeper child records and clears it after each, so header records
    ''' built afterwards receive an empty value.
    ''' </summary>
    Public Kat_TypeWert As String = ""


    ''' <summary>
    ''' Einruecken_1 to Einruecken_3 act as a depth counter for the loaders: no flag set means no
    ''' CDIn has been seen, and each CDIn sets the next flag. Depth 1, 2 and 3 decide whether the
    ''' current entry becomes a category, a subcategory or a type node. Einruecken_4 is only reset
    ''' by the loaders here.
    ''' </summary>
    Public Einruecken_1 As Boolean = False
    Public Einruecken_2 As Boolean = False
    Public Einruecken_3 As Boolean = False
    Public Einruecken_4 As Boolean = False

    Public IconID As String = "0"
    ''' <summary>
    ''' Last element of the list read for the current entry. The loaders use it for the icon lookup
    ''' and, in Alle_Inf_Dateien_einlesen, as the prefix of the section names passed to ScanPath.
    ''' </summary>
    Public UeberschriftEintrag As String = ""
    Public Registriert As Boolean = False

    Public AlteFilterSection As String = ""
    Public AlteSectionNummer As String = ""
    Public AlterScanPath As String = ""

    Public NeueFilterSection As String = ""
    Public NeueSectionNummer As String = ""
    Public NeuerScanPath As String = ""

    Public Kategorie As String = ""
    Public Hauptkategorie As String = ""
    Public Unterkategorie As String = ""
    Public MarkierteKonNummer As Integer = 0
    Public PfadStart As String = ""
    Public PfadZiel As String = ""
    Public LetzterSpeicherpfad As String = ""

    Public Wiederherzustellen As String = ""
    Public Wiederherstellen As Boolean = False
    Public BereitsGespeichert As Boolean = False
    ''' <summary>
    ''' Receives every C_Kategorie the loaders create, in creation order. The capacity of 5 only
    ''' sizes the first allocation; the ArrayList grows as records are added.
    ''' </summary>
    Public Katego As ArrayList = New ArrayList(5)
    Public Kons As ArrayList = New ArrayList(5)

    Public KategorieAusListiew As String = ""
    Public NeuesIcon As Integer = 0
    Public ModelleAufZweiterEbeneMoeglich As Boolean = False
    Public PosLinks As Integer = 0
    Public PosOben As Integer = 0
    Public EEPVersion As Integer = 0
    ''' <summary>
    ''' TMP_INI_Pfad, TMP_INF_Pfad, TMP_INI_Datei and TMP_INF_Datei describe the entry being
    ''' processed and are passed into each record. TMP_INF_Datei stays empty unless the entry lists
    ''' at least one child caption.
    ''' </summary>
    Public TMP_INI_Pfad As String = ""
    Public TMP_INF_Pfad As String = ""

    Public TMP_INI_Datei As String = ""
    Public TMP_INF_Datei As String = ""
    Public TMP_Kategorie_Pfad As String = ""
    ''' <summary>
    ''' EEP_Categories must name the categories folder without a trailing backslash, because
    ''' Einlesen appends \Rolling_Stock to it directly; EEP_Einzulesen keeps the folder last handed
    ''' to the loader.
    ''' </summary>
    Public EEP_ResourcenPfad As String = ""
    Public EEP_Categories As String = ""
    Public EEP_Einzulesen As String = ""
    ''' <summary>
    ''' Both objects are created at load time without a connection string or command text and must
    ''' be configured and opened before use.
    ''' </summary>
    Public SQLconnectEEP As New SQLiteConnection
    Public SQLcommandEEP As New SQLiteCommand

    Public GewaehlterEintrag As String = ""
    Public GewaehlterEintragKategorie As String = ""
    Public GewaehlterScanPfad As String = ""           ' Pfad welcher ausgewählt wurde
    Public GewaehlterAnzeigePfad As String = ""        ' Scanpfad welcher ausgewählt wurde
    Public GewaehlteSection As String = ""             ' Section in welche gescannt werden soll
    Public GewaehlteKategorieNummer As Integer = 0     ' Ausgewählte Kategorienummer als Drophilfe
    Public DragVonListView As Boolean = False
    Public VonSuchen As Boolean = False                ' Anzeige kann von beiden Formularen kommen
    Public GleisobjektWas As String = ""
    Public EnthalteneModelleDieserKategorie As Integer = 0
    Public GewaehltePfadEEP As String = ""
    Public GewaehlterEintragEEP As String = ""
    Public GewaehlteKategorieEEP As String = ""
    Public GewaehlteUnterKategorieEEP As String = ""                ' Für die Übergabe des Eintrages aus der TreeView in die ListView

    Public MC As MyFunc.Class1 = New MyFunc.Class1


    ''' <summary>
    ''' Rebuilds the tree for the Rolling_Stock folder. The tree is emptied first so nodes from an
    ''' earlier run disappear, but Katego keeps its earlier records because it is not cleared here.
    ''' </summary>
    Public Sub Einlesen()

        frm_Haupt.TreeView1.Nodes.Clear()

        EEP_Einzulesen = EEP_Categories & "\Rolling_Stock"
        Alle_Inf_Dateien_einlesen(EEP_Einzulesen)

    End Sub

    ''' <summary>
    ''' Fills TreeView1 from the entries listed for SuchPfad with the same marker and level rules as
    ''' Alle_Inf_Dateien_einlesen, but it does not clear the tree, skips new_models.inf, reads no
    ''' ScanPath values and gives each record NICHTS, an empty type value and a fresh empty list.
    ''' The signal marker checked near the end is Sig, not Signale, and depth-1 entries with a blank
    ''' caption, ___Filter___ or Alte Modelle are dropped.
    ''' </summary>
    Public Sub FilterEinlesen(ByVal SuchPfad As String)

        Dim d As String = SuchPfad
        Dim n As Integer
        Dim l As Integer
        Dim Pos As Object
        Dim q As Integer
        Dim w As Integer
        Dim ia As Integer
        Dim j As Integer
        Dim x As Object
        Dim z As Integer
        Dim a As Integer
        Dim zz As String

        Dim b As Object
        Dim dd As Object

        Dim Kat_Max As Integer

        Dim IniIcon As String

        Dim manikatnode1 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode2 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode3 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode4 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode5 As System.Windows.Forms.TreeNode      ' Übersichtseinträge

        Dim ISIS As String = New String(" ", 1024)
        j = 0

        ' ** neu für die Datenbank und größere Versionen von EEP ** 
        b = MC.INI_Einlesen(SuchPfad, 0, EEPVersion)
        ' ** die Variable l gibt an, wieviele index.ini in aktuellem Unterverzeichnis gefunden wurden **
        l = 0
        ' Counts the non-empty names in b, leaving out the last element, which holds the index.ini
        ' path read below. Under late binding an empty string compares equal to Nothing, so blanks
        ' are not counted either. Example: b = {"a.inf", "b.inf", "", path} gives l = 2, and the
        ' loop then visits indexes 0 and 1; the count covers every name only when the non-empty
        ' ones sit together at the front.
        For Pos = 0 To b.count - 2
            If Not b(Pos) = Nothing Then l = l + 1
        Next

        manikatnode1 = Nothing                                 'vorsichtheitshalber alle manikatnodes grundsätzlich leeren
        manikatnode2 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        manikatnode3 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        manikatnode4 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        manikatnode5 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        Ebene_1 = ""                                           'Gruppenname für Object-Übersicht
        Ebene_2 = ""                                           'Kategorie für Object-Übersicht
        Ebene_3 = ""                                           'Hauptkategorie für Object-Übersicht
        Ebene_4 = ""                                           'Unterkategorie für Object-Übersicht
        Ebene_5 = ""                                           'Typ für Object-Übersicht
        Ebene_6 = ""
        Ebene_7 = ""
        Einruecken_1 = False
        Einruecken_2 = False
        Einruecken_3 = False
        Einruecken_4 = False

        ' ** Eintrag aus INI als Kategorie **

        IniIcon = ""

        ' The order of entries carries meaning: markers change the depth for the entries after
        ' them, and deeper levels attach to manikatnode2, manikatnode3 or manikatnode4 left over
        ' from earlier passes. These start as Nothing, so the list must create each parent level
        ' before its children, or Nodes.Add raises a NullReferenceException.
        For n = 0 To l - 1  ' <<<<  hier wird jeder gefundenen INF-Eintrag bearbeitet

            frm_Haupt.TreeView1.SelectedNode = Nothing     ' ** Node auflösen, ansonsten gibt es bei Doppelklick einen '**Fehler in der Anwendung (Kontextbezogen)        **'

            ' The index.ini path is the same on every pass and goes into every record as
            ' TMP_INI_Pfad, while TMP_INI_Datei is fixed to the name index.ini.
            TMP_INI_Pfad = b(b.count - 1)         ' ** beinhaltet jetzt den Pfad auf die entsprechende index.ini **

            TMP_INI_Datei = "index.ini"
            ' c is the full path of the entry. The new_models.inf test below compares
            ' case-sensitively, so only that exact lower-case ending is skipped.
            Dim c As String = SuchPfad & "\" & b(n)

            ' -- wenn New_Models gefunden ist, werden keinerlei Einträge eingelesen. Die New_Models werden für das Suchfenster genutzt! --
            If c.EndsWith("\new_models.inf") = True Then
            Else
                ' ** Einlesen der ausgewählten INF-Datei **
                dd = MC.INF_Lesen(c, Sprache)                            ' ** wichtig ist hier, dass NICHT die *.inf in deren Unterverzeichnissen gleich eingelesen werden **

                ' dd is used as a list: element 0 is the entry's own caption or marker, elements 1
                ' to Count - 2 its child captions, and the last element becomes
                ' UeberschriftEintrag. An empty result would make the index Kat_Max - 1 equal -1
                ' and fail.
                Kat_Max = dd.count

                UeberschriftEintrag = dd(Kat_Max - 1)

                ' ** ermittelt welches Icon an diesem Eintrag vorangestellt ist **
                IniIcon = MC.INF_Icon_Lesen(c, UeberschriftEintrag)

                TMP_INF_Datei = ""
                TMP_INF_Pfad = c

                ' a is the position of the last backslash, so zz becomes the plain file name: for
                ' c ending in \Rolling_Stock\x.inf, zz is x.inf.
                a = InStrRev(c, "\")
                zz = Mid(TMP_INF_Pfad, a + 1)

                ' TMP_INF_Datei names the entry file only when dd(1) is non-empty, that is when
                ' the entry lists at least one child caption; otherwise it stays empty while
                ' TMP_INF_Pfad still holds c.
                If dd.count > 1 Then
                    If Not dd(1) = "" Then
                        TMP_INF_Datei = b(n)
                        TMP_INF_Pfad = c
                    End If
                End If

                ' As in Alle_Inf_Dateien_einlesen, the first entry names the group, and its node
                ' takes every level-one entry below.
                If n = 0 Then
                    Ebene_1 = dd(0)
                    ' The root node here gets no image and no C_Kategorie record of its own.
                    manikatnode1 = frm_Haupt.TreeView1.Nodes.Add(Ebene_1)
                End If

                ' USER.INF and SEARCH_MODELS.INF are compared in upper case, so any spelling is
                ' ignored; they change neither the depth flags nor the tree, though as the first
                ' entry such a file would still have named the root above.
                If (UCase(b(n)) = "USER.INF") Or (UCase(b(n)) = "SEARCH_MODELS.INF") Then

                Else

                    ' CDOut closes one level, and the order of the two tests matters: at depth 3
                    ' only the second test matches and the depth drops to 2, while in the reverse
                    ' order clearing Einruecken_3 first would let the depth-2 test match too and
                    ' drop two levels at once. At depth 1 neither test matches, so no marker ever
                    ' clears Einruecken_1.
                    If (dd(0) = "CDOut") And Einruecken_1 And Einruecken_2 = True And Einruecken_3 = False Then
                        Einruecken_2 = False
                        Ebene_3 = ""
                    End If

                    If (dd(0) = "CDOut") And Einruecken_1 And Einruecken_2 And Einruecken_3 = True Then
                        Einruecken_3 = False
                        Ebene_4 = ""
                        Ebene_5 = ""
                        Ebene_6 = ""                       'für Ebene_6 der Rolling-stock Ebene gedacht und für Typ
                        Ebene_7 = ""

                    End If
                    ' CDIn opens one level, and the three tests run from the deepest down so that
                    ' each marker moves only one step: with no flag set only the last test applies
                    ' (depth 1); with Einruecken_1 set the middle test applies (depth 2); with
                    ' both set the first test sets Einruecken_3 and the middle one merely repeats
                    ' Einruecken_2. Checked top-down instead, a single CDIn would set all three
                    ' flags.
                    If (dd(0) = "CDIn") And Einruecken_1 And Einruecken_2 = True Then
                        Einruecken_3 = True
                    End If

                    If (dd(0) = "CDIn") And Einruecken_1 = True Then
                        Einruecken_2 = True
                    End If

                    If (dd(0) = "CDIn") And Einruecken_1 = False Then
                        Einruecken_1 = True
                    End If

                    ' Depth 1: the entry becomes a category under the root. Continue For on the
                    ' three skipped captions ends the whole pass, so such an entry also never
                    ' reaches the Sig block at the end.
                    If (Einruecken_1 And Not Einruecken_2 And Not Einruecken_3) And Not (dd(0) = "CDIn") And Not (dd(0) = "CDOut") Then

                        If dd(0) = "" Then
                            Continue For
                        End If

                        If dd(0) = "___Filter___" Then
                            Continue For
                        End If

                        If dd(0) = "Alte Modelle" Then
                            Continue For
                        End If

                        Ebene_2 = dd(0)

                        manikatnode2 = manikatnode1.Nodes.Add(Ebene_2)
                        ' IniIcon is a string; assigning it to ImageIndex converts it implicitly,
                        ' so it must hold a whole number or InvalidCastException is raised here.
                        manikatnode2.SelectedImageIndex = IniIcon
                        manikatnode2.ImageIndex = IniIcon

                        Dim VonBis As String = Ebene_1 & "-" & Ebene_2 & "-" & Ebene_3 & "-" & Ebene_4 & "-" & Ebene_5
                        Dim AnzZeichen As Integer = 1
                        Dim ArrayKons As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                        Dim c_2 As C_Kategorie           'Klasse Kategorie aus Modul
                        ' Ebene_3 is passed explicitly as empty for a category record, and the
                        ' next line's Katego.Add together with the IndexA increment gives every
                        ' record its consecutive number.
                        c_2 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, "", Ebene_4, Ebene_5, Ebene_6, Ebene_7, False, True, AnzZeichen, IniIcon, Kat_TypeWert, ArrayKons, IndexA) 'ist Zählvariable
                        Katego.Add(c_2)
                        IndexA = IndexA + 1

                        If dd.count > 1 And Not dd(1) = "" Then

                            q = 0

                            ' q counts non-empty captions and skips the first, the entry's own
                            ' caption in dd(0); the last element lies outside the range. Example:
                            ' dd = {"K", "U1", "", "U2", "S"} runs x from 0 to 3, skips K at q =
                            ' 0, adds U1 at q = 1, ignores the blank and adds U2 at q = 2.
                            For x = 0 To dd.Count - 2

                                If Not dd(x) = "" Then

                                    If q <> 0 Then

                                        Ebene_3 = dd(x).ToString


                                        manikatnode3 = manikatnode2.Nodes.Add(dd(x).ToString)
                                        ' Child nodes use fixed images, 1 normally and 2 when
                                        ' selected, instead of the entry's IniIcon.
                                        manikatnode3.SelectedImageIndex = 2
                                        manikatnode3.ImageIndex = 1

                                        Kat_TypeWert = ""
                                        AnzZeichen = 2
                                        ' AnzZeichen is 2 for these child records, except in the
                                        ' Rollmaterial group, where it is set back to 1.
                                        If Ebene_1 = "Rollmaterial" Then AnzZeichen = 1

                                        Dim ArrayKons_1 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                                        Dim c_3 As C_Kategorie           'Klasse Kategorie aus Modul
                                        c_3 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, AnzZeichen, "NICHTS", Kat_TypeWert, ArrayKons_1, IndexA) 'ist Zählvariable
                                        Katego.Add(c_3)
                                        IndexA = IndexA + 1
                                        Kat_TypeWert = ""
                                        ' Ebene_3 is cleared after each child so that later
                                        ' category-level records do not inherit a child caption.
                                        Ebene_3 = ""
                                    End If
                                    q = q + 1
                                End If
                            Next
                        End If
                    End If

                    ' Depth 2: the entry becomes a subcategory under the last category node.
                    ' Ebene_3 keeps this caption for the records of following entries until a
                    ' CDOut from depth 2 clears it.
                    If (Einruecken_1 And Einruecken_2 And Not Einruecken_3) And Not (dd(0) = "CDIn") And Not (dd(0) = "CDOut") Then ' UNTERkategorie gefunden !!

                        Ebene_3 = dd(0)

                        manikatnode3 = manikatnode2.Nodes.Add(Ebene_3)
                        manikatnode3.SelectedImageIndex = IniIcon
                        manikatnode3.ImageIndex = IniIcon

                        Dim AnzZeichen As Integer = 1
                        If Ebene_1 = "Rollmaterial" Then AnzZeichen = 1
                        Dim VonBis_3 As String = Ebene_1 & "-" & Ebene_2 & "-" & Ebene_3 & "-" & Ebene_4 & "-" & Ebene_5
                        Dim ArrayKons_2 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                        Dim c_4 As C_Kategorie           'Klasse Kategorie aus Modul
                        ' Ebene_4 is passed as empty because the subcategory record sits above the
                        ' fourth level.
                        c_4 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, "", Ebene_5, Ebene_6, Ebene_7, False, True, AnzZeichen, IniIcon, Kat_TypeWert, ArrayKons_2, IndexA) 'ist Zählvariable
                        Katego.Add(c_4)
                        IndexA = IndexA + 1

                        If dd.Count > 1 And Not dd(1) = "" Then
                            w = 0

                            For x = 0 To dd.Count - 2
                                Dim Eintrag As Object = dd(x)
                                If Not Eintrag = "" Then

                                    If w <> 0 Then   'NICHTS oder leer

                                        ' Each child caption becomes Ebene_4 and a node under the
                                        ' subcategory for one record, and is cleared again
                                        ' afterwards.
                                        Ebene_4 = Eintrag

                                        manikatnode4 = manikatnode3.Nodes.Add(Eintrag)          'Sprung parent in manikatnode3
                                        manikatnode4.SelectedImageIndex = 2
                                        manikatnode4.ImageIndex = 1

                                        Kat_TypeWert = ""
                                        AnzZeichen = 2

                                        Dim ArrayKons_3 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                                        Dim c_5 As C_Kategorie           'Klasse Kategorie aus Modul
                                        c_5 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, 2, "NICHTS", Kat_TypeWert, ArrayKons_3, IndexA) 'ist Zählvariable
                                        Katego.Add(c_5)
                                        IndexA = IndexA + 1
                                        Kat_TypeWert = ""
                                        Ebene_4 = ""
                                    End If
                                    w = w + 1

                                End If
                            Next
                        End If
                    End If


                    ' Depth 3: the entry becomes a type node under the last subcategory node.
                    ' CDOut needs no exclusion here, because for that marker the handling above
                    ' has already cleared Einruecken_3 before this test runs.
                    If (Einruecken_1 And Einruecken_2 And Einruecken_3) And Not (dd(0) = "CDIn") Then '<<<<< Typ einbauen

                        Ebene_4 = dd(0)

                        manikatnode4 = manikatnode3.Nodes.Add(Ebene_4)
                        manikatnode4.SelectedImageIndex = IniIcon
                        manikatnode4.ImageIndex = IniIcon

                        Dim VonBis_4 As String = Ebene_1 & "-" & Ebene_2 & "-" & Ebene_3 & "-" & Ebene_4 & "-" & Ebene_5
                        Dim AnzZeichen As Integer = 1
                        Dim ArrayKons_4 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                        Dim c_6 As C_Kategorie           'Klasse Kategorie aus Modul
                        c_6 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, "", Ebene_6, Ebene_7, False, True, AnzZeichen, IniIcon, Kat_TypeWert, ArrayKons_4, IndexA) 'ist Zählvariable
                        Katego.Add(c_6)
                        IndexA = IndexA + 1

                        If dd.Count > 1 And Not dd(1) = "" Then
                            ia = 0

                            For x = 0 To dd.Count - 2
                                Dim Eintrag As Object = dd(x)
                                If Not Eintrag = "" Then
                                    If ia <> 0 Then   'NICHTS oder leer
                                        ' Child captions of a type entry become Ebene_5 and
                                        ' fifth-level nodes; Ebene_5 is cleared after each record
                                        ' so the following type record passes it empty.
                                        Ebene_5 = Eintrag

                                        manikatnode5 = manikatnode4.Nodes.Add(Eintrag)
                                        manikatnode5.SelectedImageIndex = 2
                                        manikatnode5.ImageIndex = 1

                                        Kat_TypeWert = ""
                                        AnzZeichen = 2

                                        Dim ArrayKons_5 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                                        Dim c_7 As C_Kategorie           'Klasse Kategorie aus Modul
                                        c_7 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, AnzZeichen, "NICHTS", Kat_TypeWert, ArrayKons_5, IndexA) 'ist Zählvariable
                                        Katego.Add(c_7)
                                        IndexA = IndexA + 1
                                        Kat_TypeWert = ""
                                        Ebene_5 = ""
                                    End If
                                    ia = ia + 1
                                End If
                            Next
                        End If
                    End If

                    ' ^^ für Kategorien!

                    If (dd(0) = "Sig") Or (dd(0) = "Güter") Or (Ebene_1 = "Gleisobjekte Wasserwege" And Einruecken_1 = False) Then

                        ' This block runs after the level branches and can match in the same pass.
                        ' It handles Sig and Güter entries at any depth and every entry of a
                        ' Gleisobjekte Wasserwege group before its first CDIn; setting
                        ' Einruecken_1 makes the next CDIn go straight to depth 2.
                        Einruecken_1 = True


                        z = 0
                        For x = 0 To dd.Count - 2
                            Dim Eintrag As Object = dd(x)

                            ' ** Wassergüter und Signale **

                            If Not Eintrag = "" Then
                                ' z counts non-empty captions and skips the entry's own: the first
                                ' child (z = 1) becomes a new level-2 node directly under the
                                ' root, and each later child (z > 1) goes beneath that node as
                                ' Ebene_3. Example: {"Sig", "A", "B", "C", "S"} yields A under the
                                ' root with B and C under A.
                                If z <> 0 Then
                                    '  ####  Gleisobjekte - Wasserwege - Wassertiefen + Objekte (Sig) Sonderbehandlung ###
                                    If z = 1 Then
                                        Ebene_2 = Eintrag
                                        manikatnode2 = manikatnode1.Nodes.Add(Eintrag)
                                        manikatnode2.SelectedImageIndex = 2
                                        manikatnode2.ImageIndex = 1
                                    End If

                                    '  ### Gleisobjekte - Wasserwege - restliche Signale und Güter (bis einschl. 3 Ebenen) ###
                                    If z > 1 Then

                                        Ebene_3 = Eintrag
                                        manikatnode3 = manikatnode2.Nodes.Add(Eintrag)
                                        manikatnode3.SelectedImageIndex = 2
                                        manikatnode3.ImageIndex = 1
                                    End If

                                    Kat_TypeWert = ""

                                    Dim ArrayKons_1 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)

                                    Dim c_9 As C_Kategorie           'Klasse Kategorie aus Modul
                                    ' These records take c as the INF path rather than
                                    ' TMP_INF_Pfad, so they keep the file path even where
                                    ' TMP_INF_Pfad is empty.
                                    c_9 = New C_Kategorie("NICHTS", TMP_INI_Pfad, c, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, 2, "NICHTS", Kat_TypeWert, ArrayKons_1, IndexA) 'ist Zählvariable
                                    Katego.Add(c_9)
                                    IndexA = IndexA + 1
                                    Kat_TypeWert = ""
                                End If
                                z = z + 1
                            End If
                        Next


                    End If

                End If

            End If
        Next n

    End Sub

    ''' <summary>
    ''' Loads every entry listed for SuchPfad into TreeView1 and Katego. Unlike FilterEinlesen it
    ''' visits every element of b but the last, passes over names that are neither existing files
    ''' nor CDIn/CDOut markers, records the root, and fetches per-child values with ScanPath from
    ''' the section named by UeberschriftEintrag plus a two-digit child number.
    ''' </summary>
    Public Sub Alle_Inf_Dateien_einlesen(ByVal SuchPfad As String)

        Dim d As String = SuchPfad
        Dim n As Object
        Dim q As Integer
        Dim j As Integer
        Dim x As Integer
        Dim z As Integer
        Dim z_z As Integer
        Dim ia As Integer
        Dim a As Integer
        Dim zz As String
        Dim b As Object
        Dim Spalte As Object
        Dim Feld As Object

        Dim Kat_Max As Integer
        Dim AnzZeichen As Integer

        Dim IniIcon As String

        Dim manikatnode1 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode2 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode3 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode4 As System.Windows.Forms.TreeNode      ' Übersichtseinträge
        Dim manikatnode5 As System.Windows.Forms.TreeNode      ' Übersichtseinträge

        Dim ISIS As String = New String(" ", 1024)
        j = 0

        ' ** neu für die Datenbank und größere Versionen von EEP ** 
        b = MC.INI_Einlesen(SuchPfad, 0, EEPVersion)

        manikatnode1 = Nothing                                 'vorsichtheitshalber alle manikatnodes grundsätzlich leeren
        manikatnode2 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        manikatnode3 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        manikatnode4 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        manikatnode5 = Nothing                                 ' ** um Kontext-Störungen zu vermeiden bei Doppelklick in der TreeView **
        Ebene_1 = ""                                           'Gruppenname für Object-Übersicht
        Ebene_2 = ""                                           'Kategorie für Object-Übersicht
        Ebene_3 = ""                                           'Hauptkategorie für Object-Übersicht
        Ebene_4 = ""                                           'Unterkategorie für Object-Übersicht
        Ebene_5 = ""                                           'Typ für Object-Übersicht
        Ebene_6 = ""
        Ebene_7 = ""
        Einruecken_1 = False
        Einruecken_2 = False
        Einruecken_3 = False
        Einruecken_4 = False

        ' ** Eintrag aus INI als Kategorie **

        IniIcon = ""

        ' dd is a 100-slot placeholder list filled with LEER. The same object is handed to the
        ' root and header records below and is reset to LEER after child records.
        Dim dd As New System.Collections.Generic.List(Of String)

        Dim cc As Integer = 0
        Do Until cc > 99
            dd.Add("LEER")
            cc = cc + 1
        Loop

        ' The last element of b is the index.ini path and is left out of the loop.
        For n = 0 To b.count - 2  ' <<<<  hier wird jeder gefundenen INF-Eintrag bearbeitet

            frm_Haupt.TreeView1.SelectedNode = Nothing     ' ** Node auflösen, ansonsten gibt es bei Doppelklick einen '**Fehler in der Anwendung (Kontextbezogen)        **'

            TMP_INI_Pfad = b(b.count - 1)         ' ** beinhaltet jetzt den Pfad auf die entsprechende index.ini **

            TMP_INI_Datei = "index.ini"
            Dim c As String = SuchPfad & "\" & b(n)

            ' An entry is read when its path is an existing file or ends in CDIn or CDOut, tested
            ' case-sensitively. Marker entries are passed to INF_Lesen like files, and the depth
            ' logic tests dd1(0), so their result must come back with the marker text in element
            ' 0.
            If Not IO.File.Exists(c) And Not c.EndsWith("CDIn") And Not c.EndsWith("CDOut") Then
            Else
                ' ** Einlesen der ausgewählten INF-Datei **
                Dim dd1 As Object = MC.INF_Lesen(c, Sprache)                            ' ** wichtig ist hier, dass NICHT die *.inf in deren Unterverzeichnissen gleich eingelesen werden **

                Kat_Max = dd1.count

                UeberschriftEintrag = dd1(Kat_Max - 1)
                ' ** ermittelt welches Icon an diesem Eintrag vorangestellt ist **
                IniIcon = MC.INF_Icon_Lesen(c, UeberschriftEintrag)

                TMP_INF_Datei = ""
                TMP_INF_Pfad = c

                a = InStrRev(c, "\")
                zz = Mid(TMP_INF_Pfad, a + 1)

                If dd1.count > 1 Then
                    If Not dd1(1) = "" Then
                        TMP_INF_Datei = b(n)
                        TMP_INF_Pfad = c
                    End If
                End If

                ' Güter and Signale entries get an empty INF file and path, so their root and
                ' level records carry none; the records from the block near the end still get the
                ' path because they take c directly.
                If dd1(0) = "Güter" Then
                    TMP_INF_Datei = ""
                    TMP_INF_Pfad = ""
                End If

                If dd1(0) = "Signale" Then
                    TMP_INF_Datei = ""
                    TMP_INF_Pfad = ""
                End If

                'Den Gruppennamen also z.B. Rollmaterial aus Ebene 1 entnehmen ab dieser Stelle sind die Angaben aus der index.inf nicht mehr von Interesse

                If n = 0 Then    ' Aktuelle Ebene 1 (Gruppennamen) aus dem ersten Element entnehmen
                    ' Only the first entry names the group. Signale becomes Signalsystem, and the
                    ' folder tests then override any caption, so a path containing
                    ' Track_Objects_Waterway yields Gleisobjekte Wasserwege whatever the file
                    ' says.
                    Ebene_1 = dd1(0)

                    If Ebene_1 = "Signale" Then Ebene_1 = "Signalsystem"

                    If c.Contains("Track_Objects_Street") Then Ebene_1 = "Gleisobjekte Straßen"
                    If c.Contains("Track_Objects_Tram") Then Ebene_1 = "Gleisobjekte Straßenbahngleise"

                    If c.Contains("Track_Objects_Track") Then Ebene_1 = "Gleisobjekte Gleise"
                    If c.Contains("Track_Objects_Waterway") Then Ebene_1 = "Gleisobjekte Wasserwege"

                    manikatnode1 = frm_Haupt.TreeView1.Nodes.Add(Ebene_1)
                    manikatnode1.SelectedImageIndex = IniIcon
                    manikatnode1.ImageIndex = IniIcon

                    ' Wasserwege roots likewise carry no INF path in their record.
                    If Ebene_1 = "Gleisobjekte Wasserwege" Then
                        TMP_INF_Datei = ""
                        TMP_INF_Pfad = ""
                    End If

                    ' z_z is 0 here and serves as AnzZeichen of the root record; it is reused
                    ' later as the child counter at depth 2.
                    z_z = 0

                    Dim c_1 As C_Kategorie           'Klasse Kategorie aus Modul
                    ' With all depth flags still False, this first entry matches none of the level
                    ' branches below, so its child captions become nodes only when the special
                    ' block at the end matches it.
                    c_1 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, False, True, z_z, IniIcon, Kat_TypeWert, dd, IndexA) 'ist Zählvariable
                    Katego.Add(c_1)
                    IndexA = IndexA + 1

                End If

                ' Same depth bookkeeping as in FilterEinlesen; the test order there is what makes
                ' each marker move exactly one level.
                If (dd1(0) = "CDOut") And Einruecken_1 And Einruecken_2 = True And Einruecken_3 = False Then
                    Einruecken_2 = False
                    Ebene_3 = ""
                End If

                If (dd1(0) = "CDOut") And Einruecken_1 And Einruecken_2 And Einruecken_3 = True Then
                    Einruecken_3 = False
                    Ebene_4 = ""
                    Ebene_5 = ""
                    Ebene_6 = ""                       'für Ebene_6 der Rolling-stock Ebene gedacht und für Typ
                    Ebene_7 = ""

                End If
                If (dd1(0) = "CDIn") And Einruecken_1 And Einruecken_2 = True Then
                    Einruecken_3 = True
                End If

                If (dd1(0) = "CDIn") And Einruecken_1 = True Then
                    Einruecken_2 = True
                End If

                If (dd1(0) = "CDIn") And Einruecken_1 = False Then
                    Einruecken_1 = True
                End If

                ' Depth 1 here has no filter for blank, ___Filter___ or Alte Modelle captions,
                ' unlike FilterEinlesen.
                If (Einruecken_1 And Not Einruecken_2 And Not Einruecken_3) And Not (dd1(0) = "CDIn") And Not (dd1(0) = "CDOut") Then

                    Ebene_2 = dd1(0)

                    manikatnode2 = manikatnode1.Nodes.Add(Ebene_2)
                    manikatnode2.SelectedImageIndex = IniIcon
                    manikatnode2.ImageIndex = IniIcon


                    AnzZeichen = 1


                    Dim VonBis As String = Ebene_1 & "-" & Ebene_2 & "-" & Ebene_3 & "-" & Ebene_4 & "-" & Ebene_5
                    ' dd is reset to 100 LEER entries before it is handed to the category record.
                    x = 0
                    Do Until x > 99
                        dd(x) = "LEER"
                        x = x + 1
                    Loop
                    Dim c_2 As C_Kategorie           'Klasse Kategorie aus Modul
                    c_2 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, "", Ebene_4, Ebene_5, Ebene_6, Ebene_7, False, True, AnzZeichen, IniIcon, Kat_TypeWert, dd, IndexA) 'ist Zählvariable
                    Katego.Add(c_2)
                    IndexA = IndexA + 1

                    If dd1.count > 1 And Not dd1(1) = "" Then

                        q = 0

                        For Spalte = 0 To dd1.Count - 2

                            If Not dd1(Spalte) = "" Then

                                If q <> 0 Then

                                    Ebene_3 = dd1(Spalte)


                                    manikatnode3 = manikatnode2.Nodes.Add(dd1(Spalte))
                                    manikatnode3.SelectedImageIndex = 2
                                    manikatnode3.ImageIndex = 1

                                    ' Section name for ScanPath: UeberschriftEintrag followed by q
                                    ' in two digits, so with UeberschriftEintrag K the second
                                    ' child reads section K02; from 100 on Format yields three
                                    ' digits.
                                    Dim Nummer As String = Format(q, "00")
                                    Dim Abschnitt As String = UeberschriftEintrag & Nummer
                                    If Ebene_1 = "Rollmaterial" Then AnzZeichen = 1
                                    Dim ScanWerte As Object = MC.ScanPath(c, Abschnitt)

                                    Dim ArrayKons_1 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
                                    cc = 0
                                    Do Until cc > 99
                                        ArrayKons_1.Add("LEER")
                                        cc = cc + 1
                                    Loop
                                    ' Elements from index 3 on are copied to slot Feld - 3 of the
                                    ' 100-slot list, and missing or empty ones become LEER.
                                    ' ScanWerte needs at least three elements for the arguments
                                    ' taken from it, and more than 103 would raise
                                    ' ArgumentOutOfRangeException here.
                                    For Feld = 3 To ScanWerte.count - 1
                                        If Not ScanWerte(Feld) = Nothing Then
                                            ArrayKons_1(Feld - 3) = ScanWerte(Feld).ToString
                                        Else
                                            ArrayKons_1(Feld - 3) = "LEER"
                                        End If
                                    Next

                                    AnzZeichen = 2

                                    Dim c_3 As C_Kategorie           'Klasse Kategorie aus Modul
                                    ' ScanWerte(1) takes the place of NICHTS as first argument,
                                    ' and ScanWerte(2) is passed as the type value directly,
                                    ' without going through Kat_TypeWert.
                                    c_3 = New C_Kategorie(ScanWerte(1), TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, AnzZeichen, "NICHTS", ScanWerte(2), ArrayKons_1, IndexA) 'ist Zählvariable
                                    Katego.Add(c_3)
                                    IndexA = IndexA + 1
                                    Ebene_3 = ""
                                End If
                                q = q + 1
                            End If
                        Next
                    End If
                End If

                ' Depth 2 here numbers the children of a subcategory with z_z, following the same
                ' counting and section naming as q at depth 1.
                If (Einruecken_1 And Einruecken_2 And Not Einruecken_3) And Not (dd1(0) = "CDIn") And Not (dd1(0) = "CDOut") Then ' UNTERkategorie gefunden !!

                    Ebene_3 = dd1(0)

                    manikatnode3 = manikatnode2.Nodes.Add(Ebene_3)
                    manikatnode3.SelectedImageIndex = IniIcon
                    manikatnode3.ImageIndex = IniIcon

                    AnzZeichen = 1
                    If Ebene_1 = "Rollmaterial" Then AnzZeichen = 1
                    Dim c_4 As C_Kategorie           'Klasse Kategorie aus Modul
                    c_4 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, "", Ebene_5, Ebene_6, Ebene_7, False, True, AnzZeichen, IniIcon, Kat_TypeWert, dd, IndexA) 'ist Zählvariable
                    Katego.Add(c_4)
                    IndexA = IndexA + 1

                    If dd1.count > 1 And Not dd1(1) = "" Then
                        z_z = 0


                        For Spalte = 0 To dd1.count - 2
                            If Not dd1(Spalte) = "" Then

                                If z_z <> 0 Then   'NICHTS oder leer
                                    Ebene_4 = dd1(Spalte)

                                    manikatnode4 = manikatnode3.Nodes.Add(dd1(Spalte))          'Sprung parent in manikatnode3
                                    manikatnode4.SelectedImageIndex = 2
                                    manikatnode4.ImageIndex = 1

                                    Dim Nummer As String = Format(z_z, "00")
                                    Dim Abschnitt As String = UeberschriftEintrag & Nummer
                                    Dim ScanWerte As Object = MC.ScanPath(c, Abschnitt)

                                    Dim ArrayKons_2 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
                                    cc = 0
                                    Do Until cc > 99
                                        ArrayKons_2.Add("LEER")
                                        cc = cc + 1
                                    Loop
                                    For Feld = 3 To ScanWerte.count - 1
                                        If Not ScanWerte(Feld) = Nothing Then
                                            ArrayKons_2(Feld - 3) = ScanWerte(Feld).ToString
                                        Else
                                            ArrayKons_2(Feld - 3) = "LEER"
                                        End If
                                    Next

                                    ' ToString fails on a Nothing element 2, so ScanPath must
                                    ' return a value in that slot for every child section.
                                    Kat_TypeWert = ScanWerte(2).ToString
                                    AnzZeichen = 2

                                    Dim c_5 As C_Kategorie           'Klasse Kategorie aus Modul
                                    c_5 = New C_Kategorie(ScanWerte(1), TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, 2, "NICHTS", Kat_TypeWert, ArrayKons_2, IndexA) 'ist Zählvariable
                                    Katego.Add(c_5)
                                    IndexA = IndexA + 1
                                    ' dd is reset to 100 LEER entries after each child record
                                    ' before it is handed on again.
                                    cc = 0
                                    Do Until cc > 99
                                        dd(cc) = "LEER"
                                        cc = cc + 1
                                    Loop
                                    Kat_TypeWert = ""
                                    Ebene_4 = ""
                                End If
                                z_z = z_z + 1

                            End If
                        Next
                    End If
                End If


                ' Depth 3: children are numbered by ia and stored as Ebene_5, with sections named
                ' as at depth 1.
                If (Einruecken_1 And Einruecken_2 And Einruecken_3) And Not (dd1(0) = "CDIn") Then '<<<<< Typ einbauen

                    Ebene_4 = dd1(0)

                    manikatnode4 = manikatnode3.Nodes.Add(Ebene_4)
                    manikatnode4.SelectedImageIndex = IniIcon
                    manikatnode4.ImageIndex = IniIcon

                    Dim VonBis_4 As String = Ebene_1 & "-" & Ebene_2 & "-" & Ebene_3 & "-" & Ebene_4 & "-" & Ebene_5
                    AnzZeichen = 1
                    Dim c_6 As C_Kategorie           'Klasse Kategorie aus Modul
                    c_6 = New C_Kategorie("NICHTS", TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, "", Ebene_6, Ebene_7, False, True, AnzZeichen, IniIcon, Kat_TypeWert, dd, IndexA) 'ist Zählvariable
                    Katego.Add(c_6)
                    IndexA = IndexA + 1

                    If dd1.count > 1 And Not dd1(1) = "" Then
                        ia = 0


                        For Spalte = 0 To dd1.count - 2
                            If Not dd1(Spalte) = "" Then

                                If ia <> 0 Then   'NICHTS oder leer
                                    Ebene_5 = dd1(Spalte)

                                    manikatnode5 = manikatnode4.Nodes.Add(dd1(Spalte))
                                    manikatnode5.SelectedImageIndex = 2
                                    manikatnode5.ImageIndex = 1

                                    Dim Nummer As String = Format(ia, "00")
                                    Dim Abschnitt As String = UeberschriftEintrag & Nummer
                                    Dim ScanWerte As Object = MC.ScanPath(c, Abschnitt)

                                    Dim ArrayKons_3 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
                                    cc = 0
                                    Do Until cc > 99
                                        ArrayKons_3.Add("LEER")
                                        cc = cc + 1
                                    Loop
                                    For Feld = 3 To ScanWerte.count - 1
                                        If Not ScanWerte(Feld) = Nothing Then
                                            ArrayKons_3(Feld - 3) = ScanWerte(Feld).ToString
                                        Else
                                            ArrayKons_3(Feld - 3) = "LEER"
                                        End If
                                    Next

                                    Kat_TypeWert = ScanWerte(2).ToString
                                    AnzZeichen = 2

                                    Dim c_7 As C_Kategorie           'Klasse Kategorie aus Modul
                                    c_7 = New C_Kategorie(ScanWerte(1), TMP_INI_Pfad, TMP_INF_Pfad, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, AnzZeichen, "NICHTS", Kat_TypeWert, ArrayKons_3, IndexA) 'ist Zählvariable
                                    Katego.Add(c_7)
                                    IndexA = IndexA + 1
                                    cc = 0
                                    Do Until cc > 99
                                        dd(cc) = "LEER"
                                        cc = cc + 1
                                    Loop
                                    Kat_TypeWert = ""
                                    Ebene_5 = ""
                                End If
                                ia = ia + 1
                            End If
                        Next

                    End If
                End If

                ' ^^ für Kategorien!

                If (dd1(0) = "Signale") Or (dd1(0) = "Güter") Or (Ebene_1 = "Gleisobjekte Wasserwege" And Einruecken_1 = False) Then

                    ' The marker tested here is the raw caption Signale, even though the root
                    ' caption itself was renamed to Signalsystem above.
                    Einruecken_1 = True

                    z = 0
                    For Spalte = 0 To dd1.count - 2

                        ' ** Wassergüter und Signale **

                        If Not dd1(Spalte) = "" Then
                            If z <> 0 Then
                                '  ####  Gleisobjekte - Wasserwege - Wassertiefen + Objekte Sonderbehandlung ###
                                If z = 1 Then
                                    Ebene_2 = dd1(Spalte)
                                    manikatnode2 = manikatnode1.Nodes.Add(dd1(Spalte))
                                    manikatnode2.SelectedImageIndex = 2
                                    manikatnode2.ImageIndex = 1
                                End If

                                '  ### Gleisobjekte - Wasserwege - restliche Signale und Güter (bis einschl. 3 Ebenen) ###
                                If z > 1 Then

                                    Ebene_3 = dd1(Spalte)
                                    manikatnode3 = manikatnode2.Nodes.Add(dd1(Spalte))
                                    manikatnode3.SelectedImageIndex = 2
                                    manikatnode3.ImageIndex = 1
                                End If

                                ' z counts the entry's own caption as 0, so the first child reads
                                ' section 01, like the other loops.
                                Dim Nummer As String = Format(z, "00")
                                Dim Abschnitt As String = UeberschriftEintrag & Nummer
                                Dim ScanWerte As Object = MC.ScanPath(c, Abschnitt)

                                Dim ArrayKons_4 As System.Collections.Generic.List(Of String) = New System.Collections.Generic.List(Of String)
                                cc = 0
                                Do Until cc > 99
                                    ArrayKons_4.Add("LEER")
                                    cc = cc + 1
                                Loop
                                For Feld = 3 To ScanWerte.count - 1
                                    If Not ScanWerte(Feld) = Nothing Then
                                        ArrayKons_4(Feld - 3) = ScanWerte(Feld).ToString
                                    Else
                                        ArrayKons_4(Feld - 3) = "LEER"
                                    End If
                                Next

                                Kat_TypeWert = ScanWerte(2).ToString

                                Dim c_9 As C_Kategorie           'Klasse Kategorie aus Modul
                                ' As in FilterEinlesen, these records take c as INF path, so Güter
                                ' and Signale children keep their file path although TMP_INF_Pfad
                                ' was emptied for them.
                                c_9 = New C_Kategorie(ScanWerte(1), TMP_INI_Pfad, c, d, TMP_INI_Datei, b(n), True, True, True, True, False, False, Ebene_1, Ebene_2, Ebene_3, Ebene_4, Ebene_5, Ebene_6, Ebene_7, True, False, 2, "NICHTS", Kat_TypeWert, ArrayKons_4, IndexA) 'ist Zählvariable
                                Katego.Add(c_9)
                                IndexA = IndexA + 1
                                cc = 0
                                Do Until cc > 99
                                    dd(cc) = "LEER"
                                    cc = cc + 1
                                Loop
                                Kat_TypeWert = ""
                            End If
                            z = z + 1
                        End If
                    Next


                End If

            End If
        Next n

    End Sub

End Module
