' Builds the main window of a category explorer: before the controls exist it applies the saved UI
' language, then on load it finds the install and resource folders, checks that the resources are
' present, reads creator entries and fills the tree. Selecting a tree node turns its path into up
' to seven level names. These are matched against the Katego list, and the models of the matching
' category are read from the Models.db SQLite file into ListView1. Shared module-level fields such
' as EEP_Categories, EEP_ResourcenPfad and Dummy are set in Load and read later by the selection
' handler, so Load must run first.
Option Explicit On
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.SQLite
Imports System.Globalization
Imports System.Text

Partial Public Class frm_Haupt
    Inherits System.Windows.Forms.Form

    Dim MC As New MyFunc.Class1

    ''' <summary>
    ''' The language is read from the per-user VB settings store, falling back to "de-DE". The
    ''' thread's UI culture is set before InitializeComponent so that localized form resources load
    ''' in that language.
    ''' </summary>
    Public Sub New()
        'Die Spracheinstellung laden
        Sprache = GetSetting("Kat_Explorer", "Eigenschaften", "Sprache", "de-DE")
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(Sprache)

        InitializeComponent()
    End Sub


    Private Sub frm_Haupt_Load(sender As Object, e As EventArgs) _
    Handles MyBase.Load

        HilfePfad = System.Windows.Forms.Application.StartupPath() & "\kategorie-explorer.chm"
        HelpProvider1.HelpNamespace = HilfePfad

        EEPVersion = 10 ' Default auf 10 setzen

        'EEP-Verzeichnis auslesen 
        Dim EEPDaten As String()
        ' The string returned by MC.Starten is split on "--##--". Index 0 is used as the root
        ' path, index 1 as the resource path and index 2 as the version text, so all three parts
        ' must be present.
        EEPDaten = Split(MC.Starten(10), "--##--")


        If EEPVersion = 10 Then
            Dummy = MC.DummyErmitteln(EEPDaten(1).ToString)
            EEP_ResourcenPfad = EEPDaten(1).ToString
            EEPStammPfad = EEPDaten(0).ToString
            EEP_Categories = EEPDaten(1).ToString & "\Categories"
            Dim Versinfo As String = String.Format(" {0}", My.Application.Info.Version.ToString())
            If Sprache = "de-DE" Then
                Me.Text = "Eigenschaften-Explorer " & Versinfo & "  für Eisenbahn X"
            Else
                Me.Text = "Categorie-Explorer " & Versinfo & "  for EEP " & EEPVersion & "." & EEPDaten(2).ToString()
            End If
            VersionsStand = EEPDaten(2).ToString()
        End If

        ' The splash screen loaded before the version was known.
        frm_Begruessung.Label3.Text = "für EEP " & EEPVersion & "." & VersionsStand
        If Sprache = "de-DE" Then
            frm_Begruessung.Label5.Text = "Einlesen der Verzeichnisse"
        Else
            frm_Begruessung.Label5.Text = "Reading Directories"
        End If

        ' If the resource check fails, End stops the whole application at once, before the tree is
        ' filled.
        If MC.ResourcenEntpakt(EEP_ResourcenPfad) = False Then
            MsgBox("Sie haben Ihre Resourcen wahrscheinlich noch nicht extrahiert. Das Programm wird beendet",
                   MsgBoxStyle.Information, "Hinweis")
            End
        End If

        Dim aTextReader As Object

        'Hole die Kons ein
        aTextReader = MC.KonLesen(EEP_Categories & "\Filters\creator_model.inf")
        ' Z numbers the lines read from creator_model.inf from 1 upward. Each C_Kon receives its
        ' line and its position.
        Dim Z As Integer = 1
        For Each line In aTextReader
            Dim Con As New C_Kon(line, Z)
            Kons.Add(Con)
            Z += 1
        Next

        'Registry-Ini öffnen

        BasisSchluessel = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
        ' Creates Software\PEx under HKCU in the 64-bit view if it is missing, then closes the
        ' returned key at once. Only the key's existence is needed here.
        BasisSchluessel.CreateSubKey("Software\PEx", RegistryKeyPermissionCheck.ReadWriteSubTree).Close()


        ' Lets pending messages such as the splash label updates repaint before the longer
        ' Einlesen call runs.
        Application.DoEvents()
        Einlesen()

        ' Nodes(0) assumes Einlesen produced at least one root node. Setting SelectedNode also
        ' raises AfterSelect, so the first category's list loads here.
        TreeView1.SelectedNode = TreeView1.Nodes(0)
        TreeView1.SelectedNode.ExpandAll()
        TreeView1.Nodes(0).EnsureVisible()

        '--------------------------------------------------------
        ' Größen bestimmen
        ' ----------------------------------------------
        frm_Haupt_Resize(Nothing, Nothing)
    End Sub


    Public Sub TreeView1_AfterSelect_1(sender As Object, e As TreeViewEventArgs) _
    Handles TreeView1.AfterSelect
        ' Clears the properties panel and disables the tab until a model is chosen in the list.
        EigenschaftenZuruecksetzen()
        Tab_Eigenschaften.Enabled = False

        ListView1.Visible = True
        ListView1.MultiSelect = True


        ListView1.Columns.Clear()
        Dim Pfad As String()

        ' The node's FullPath is split on "-#-" into level names. PfadWert appends " - " after
        ' each part, so "Immobilien-#-Häuser" becomes "Immobilien - Häuser - ".
        Pfad = TreeView1.SelectedNode.FullPath.Split(New String() {"-#-"}, StringSplitOptions.None)
        PfadWert = ""
        For Each Element In Pfad
            PfadWert &= Element & " - "
        Next
        lbl_Pfad.Text = PfadWert

        '----------------------------------------------------------
        '   Gewählte Kategorie festlegen
        '----------------------------------------------------------
        If Pfad(0).StartsWith("Fahrwege") Then
            ' For "Fahrwege…" paths, the first two levels are joined with a space, e.g. "Fahrwege"
            ' and "Gleise" become "Fahrwege Gleise". Other paths keep only the first level.
            If Pfad.Length > 1 Then
                KategorieEEP = Pfad(0) & " " & Pfad(1)
            Else
                KategorieEEP = Pfad(0)
            End If
        Else
            KategorieEEP = Pfad(0)
        End If

        GewaehlteKategorieEEP = Pfad(0)
        ' A top-level node has no Pfad(1), so the IndexOutOfRange exception leaves the subcategory
        ' empty.
        Try
            GewaehlteUnterKategorieEEP = Pfad(1)
        Catch
            GewaehlteUnterKategorieEEP = ""
        End Try


        Dim Anzahl As Integer = Pfad.Length

        Ebene_1 = ""
        Ebene_2 = ""
        Ebene_3 = ""
        Ebene_4 = ""
        Ebene_5 = ""
        Ebene_6 = ""
        Ebene_7 = ""

        ' The levels are filled in order until the first missing index throws. For a three-part
        ' path, Ebene_1 to Ebene_3 are set and Ebene_4 to Ebene_7 stay "" from the reset above.
        Try
            Ebene_1 = Pfad(0)
            Ebene_2 = Pfad(1)
            Ebene_3 = Pfad(2)
            Ebene_4 = Pfad(3)
            Ebene_5 = Pfad(4)
            Ebene_6 = Pfad(5)
            Ebene_7 = Pfad(6)
        Catch

        End Try


        Dim be As C_Kategorie
        For Each be In Katego
            ' A category matches only when all seven levels are equal, so empty levels must also
            ' be empty in the C_Kategorie entry.
            If be.Ebene_1 = Ebene_1 And be.Ebene_2 = Ebene_2 And be.Ebene_3 = Ebene_3 And _
            be.Ebene_4 = Ebene_4 And be.Ebene_5 = Ebene_5 And be.Ebene_6 = Ebene_6 And be.Ebene_7 = Ebene_7 Then

                ' Maps the first level to the dwGrp value used in the query. Any name not listed
                ' keeps 0.
                dwGrpStart = 0
                If be.Ebene_1 = "Signalsystem" Then dwGrpStart = 0
                If be.Ebene_1 = "Landschaftselemente" Then dwGrpStart = 1
                If be.Ebene_1 = "Immobilien" Then dwGrpStart = 2
                If be.Ebene_1 = "Güter" Then dwGrpStart = 3
                If be.Ebene_1 = "Gleisobjekte Gleise" Then dwGrpStart = 4
                If be.Ebene_1 = "Gleisobjekte Straßen" Then dwGrpStart = 5
                If be.Ebene_1 = "Gleisobjekte Straßenbahngleise" Then dwGrpStart = 6
                If be.Ebene_1 = "Gleisobjekte Wasserwege" Then dwGrpStart = 7
                If be.Ebene_1 = "Rollmaterial" Then dwGrpStart = 8
                If be.Ebene_1 = "Fahrwege (Splines)" Then dwGrpStart = 9

                'ListView muss neu geladen werden
                ListView1.Items.Clear()
                Dim SqlTmp1 As String = "w"
                Dim ZM As Integer = 0
                Dim imgIdx As Integer = 0
                Dim Connection As New SQLiteConnection
                Dim SQLCommand As New SQLiteCommand
                Dim Reader As SQLiteDataReader = Nothing
                Try

                Connection.ConnectionString = "Data Source=" & EEP_Categories & "\Models.db;Version = 3; useutf16encoding = True"
                Connection.Open()
                '----------------------------------------------------------------------------------------

                SQLCommand = Connection.CreateCommand

                SQLCommand.CommandText = "SELECT * FROM Models WHERE sSection = @sSection AND dwGrp = @dwGrp ORDER BY sName;"
                ' FilterSection may be Nothing, in which case an empty string is bound instead.
                SQLCommand.Parameters.AddWithValue("@sSection", If(be.FilterSection, ""))
                SQLCommand.Parameters.AddWithValue("@dwGrp", dwGrpStart)

                'nach dem Ausführen müssen Daten verfügbar sein
                Reader = SQLCommand.ExecuteReader

                Dim LW As Integer = ListView1.Width
                Dim LW2 As Integer = LW - 420

                '---------------------------------------------------------------------------
                With ListView1
                    ' Clear removes both items and columns, so the single Name column is added
                    ' again each time.
                    ListView1.Clear()
                    .Columns.Add("Name", ListView1.Width - 25, HorizontalAlignment.Left)
                    '----------------------------------------------------------------------------------
                    ' Daten einsetzen
                    '-----------------------------------------------------------------------------------

                    ZM = -1 'zähler initialisieren

                    ' ZM starts at -1 and is raised before each add, so it always equals the index
                    ' of the item just added. It is used below to set that item's image.
                    Do While Reader.Read()
                        ZM += 1
                        ' This counter is increased for every row but is not reset in this method.
                        EnthalteneModelleDieserKategorie += 1

                        Dim myutf As New UTF8Encoding
                        Dim Result() As Byte
                        Result = myutf.GetBytes(Reader.Item(1).ToString)
                        Dim txt2 = Reader.Item(1).ToString

                        ' If any UTF-8 byte of the model name is 103 or 189, the display name is
                        ' taken instead from the model's INI file. That file is found by
                        ' upper-casing column 2 and replacing ".3DM" with ".INI", and its
                        ' FileInfo/Name_GER value is read.
                        For Each element In Result
                            If element = 103 Or element = 189 Then
                                'Wir haben eines der Zeichen gefunden
                                Dim txt3 = Replace(UCase(Reader.Item(2).ToString), ".3DM", ".INI")
                                txt2 = IniLesen(EEP_ResourcenPfad & "\" & txt3, "FileInfo", "Name_GER")
                                Exit For
                            End If
                        Next

                        Dim lvwitem1 As New ListViewItem(txt2)
                        lvwitem1.SubItems.Add(Reader.Item(2).ToString)

                        'set the imageindex to this record
                        imgIdx = Reader.Item(8).ToString

                        lvwitem1.SubItems.Add(Reader.Item(11).ToString)


                        .Items.Add(lvwitem1)
                        ' Overwritten on every row, so it ends holding column 0 of the last model
                        ' listed.
                        GewaehlteKategorieNummer = Reader.Item(0)
                        ListView1.Items(ZM).ImageIndex = imgIdx
                    Loop
                End With

                ' Leaves after the first matching category. Finally still runs, closing the reader
                ' and disposing the command and connection.
                Exit Sub
                Finally
                    If Reader IsNot Nothing Then Reader.Close()
                    SQLCommand.Dispose()
                    Connection.Dispose()
                End Try
            End If

            ' Runs for each category that did not match before a match is found. With no match at
            ' all, the list stays empty and the preview shows the Dummy file.
            ListView1.Items.Clear()
            AxVorschauX1.FileName = Dummy
        Next

    End Sub

End Class
