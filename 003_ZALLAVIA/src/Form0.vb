''' <summary>
''' The shared dialog forms below are created once for the class and shown again on every call, so
''' their fields keep their values between calls.
''' </summary>
Public Class Form0
    '****************************************************************
    'Deklaration der öffentlichen Strukturen und Variablen
    'für den Zugriff aus anderen Forms
    '****************************************************************
    Public Shared FormNeuTELLAVEL As New Form1
    Public Shared FormEdit As New Form3
    Public Shared FormSchritt2 As New Form4
    Public Shared FormSchritt3 As New Form7
    Public Shared FormSchritt4 As New Form8
    Public Shared FormEEPInfo As New Form5
    Public Shared FormGleis As New Form6
    Public Shared FormEnde As New Form10
    Public Shared FormSpeichenUnter As New Form11
    Public Shared FormInfo As New Form12
    Public Shared FormSteuAnz As New Form13

    '*************************************************************
    'Deklaration von form-lokalen Variablen
    '*************************************************************
    Private sDezTest As String
    Private nDezTest As Single
    Private KzEnde As Boolean = False

    '*************************************************************
    'Proceduren des formulars
    '*************************************************************
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        With OpenFileDialog1
            .DefaultExt = "tellavel"
            .Filter = "PlanEx-TELLAVEL-Anlage (*.tellavel)|*.tellavel"
            .CheckFileExists = True
            .InitialDirectory = Pfad_PlanEx & "Anlagen_ZALLAVIA\"
            .Title = "PlanEx-TELLAVEL-Anlage laden"
        End With

        With OpenFileDialog2
            .DefaultExt = "prx"
            .Filter = "PlanEx-Anlage (*.prx)|*.prx"
            .CheckFileExists = True
            .InitialDirectory = Pfad_PlanEx & "Anlagen_310\"
            .Title = "PlanEx-Anlage auswählen"
        End With

        With SaveFileDialog1
            .DefaultExt = "tellavel"
            .FileName = TELLAVEL_Anlage
            .AddExtension = True
            .OverwritePrompt = True
            .ValidateNames = True
            .Filter = "PlanEx-TELLAVEL-Anlage (*.tellavel)|*.tellavel"
            .InitialDirectory = Pfad_PlanEx & "Anlagen_ZALLAVIA\"
            .Title = "PlanEx-TELLAVEL-Anlage speichern"
        End With

        ' The dialogs are configured before MyBase.OnLoad raises Load, so Form0_Load already finds
        ' them set up.
        MyBase.OnLoad(e)
    End Sub


    Private Sub Form0_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '***************************************************
        'Sammelmeldung erfassen
        '***************************************************
        Manifest()

        '***************************************************
        'Pfadangaben zu EEP und PlanEx feststellen
        '***************************************************
        P00_PfadeFeststellen()
        ' Without the paths nothing else can be set up, so an error here skips the remaining
        ' steps.
        If KzFehler Then
            Exit Sub
        End If

        '***************************************************
        'Bildschirmauflösung bestimmen
        '***************************************************
        P95_BildschirmAufloesung()

        '***************************************************
        'Parameter zur BiDi-Steuerung einlesen
        '***************************************************
        P44_ParameterLesen(KzFehler)

        P01_Einrichtung()

    End Sub


    Private Sub Form0_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If KzEnde Then ' Programm geordnet zu Ende gehen
        Else ' Programmabbruch
            P99_ProgrammEnde()
            ' P99_ProgrammEnde closes the form itself when the program ends; with "Nein" it stays open.
            e.Cancel = True
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If KzEnde Then ' Programm geordnet zu Ende gehen
        Else ' Programmabbruch
            P99_ProgrammEnde()
        End If
    End Sub


    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        P03_NeuAnlageTELLAVEL()
        If KzFehler Then
            P99_ProgrammEnde()  ' Programmabbruch
        End If
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Pgm_Funktion = "L"
        P10_EditFunktion()
        ' RC 9 or KzFehler leave the program running; any other non-zero RC ends it.
        If RC = 9 Or KzFehler Then ' Abbruch durch den Anwender - Fall 1 oder Fehlersituation
        Else
            If RC <> 0 Or KzFehler Then 'Fehler - evtl. Fall 2
                P99_ProgrammEnde()
            End If
        End If
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Pgm_Funktion = "S"
        P10_EditFunktion()
        If RC <> 0 Then 'Fehler
            P99_ProgrammEnde()
        End If
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Pgm_Funktion = "U"
        P10_EditFunktion()
        If KzAbbruch Or KzFehler Then  'Abbruch durch den Anwender oder Fehlersituation
            P99_ProgrammEnde()
        End If
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        P03_NeuAnlageTELLAVEL()
        If KzFehler Then
            P99_ProgrammEnde()  ' Programmabbruch
        End If
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        Pgm_Funktion = "L"  ' Einlesen "TELLAVEL laden"
        P10_EditFunktion()
        ' As with the button, RC 9 is a cancel by the user and leaves the program running.
        If RC <> 0 And RC <> 9 Then 'Fehler
            P99_ProgrammEnde()
        End If
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        Pgm_Funktion = "S"  ' TELLAVEL speichern
        P10_EditFunktion()
        If RC <> 0 Then ' Fehler
            P99_ProgrammEnde()
        End If
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        Pgm_Funktion = "U"  ' TELLAVEL Speichern unter
        P10_EditFunktion()
        If KzAbbruch Or KzFehler Then  'Abbruch durch den Anwender oder Fehlersituation
            P99_ProgrammEnde()
        End If
    End Sub


    Private Sub ToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        If KzEnde Then  ' Ende auf reguläre Weise
        Else ' Abbruch
            P99_ProgrammEnde()
        End If
    End Sub


    Private Sub HandbuchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HandbuchToolStripMenuItem.Click
        ' Only the reader's file is checked. The manual path is passed to it as the argument, in
        ' quotes and with the system's own separator.
        If IO.File.Exists(Pfad_PDF) Then
            'Es existiert ein Reader.
            Process.Start(Pfad_PDF, """" & SystemPfad(Pfad_PlanEx & "PlanEx_GBSE10.pdf") & """")

        Else   'File nicht vorhanden - Fehlermeldung generieren
            P93_TextHandbuchReaderFehlt()
        End If
    End Sub


    Private Sub InformationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InformationToolStripMenuItem.Click
        ' The main form is hidden while the modal dialog is open; ShowDialog returns only after
        ' the dialog closes.
        Visible = False
        FormInfo.ShowDialog()
        Visible = True
        Me.Refresh()
    End Sub

    Private Sub Manifest()
        'Dezimaltrenner der aktuellen Kultur feststellen: eine Zahl mit Nachkommastelle formatieren
        nDezTest = 1.5
        sDezTest = CStr(nDezTest)
        DezTrenn = Mid(sDezTest, 2, 1)
    End Sub

    Private Sub P01_Einrichtung()
        'Liest die Weichendefinitionen aus der WeichenDef.txt in die WeichenTab ein
        Dim Datei As IO.StreamReader
        Dim WeichenDef_pfad As String = Pfad_PlanEx & "Einstellungen\WeichenDef.txt"
        Dim sFehlerParm As String = Nothing
        Dim sAktLine As String

        ' A missing WeichenDef.txt raises an exception out of this procedure.
        Datei = IO.File.OpenText(WeichenDef_pfad)

        While Datei.Peek > -1
            sAktLine = Datei.ReadLine
            ' An empty line is not skipped and yields an all-blank entry.
            If Mid(sAktLine, 1, 1) = "-" Then   ' Zeile "exkommuniziert"
            Else
                ' Every entry starts as the same fixed-width blank string. The Mid statement
                ' replaces characters in place without changing the length, so a source line too
                ' short for a field leaves the rest of that field blank. The radius from file
                ' columns 20 to 22 lands at 42 to 44, behind the text, not in file order.
                WeichenTab(WeichenTab_Ind) = "                                                        "
                Mid(WeichenTab(WeichenTab_Ind), 1, 3) = Mid(sAktLine, 1, 3)     'G-N
                Mid(WeichenTab(WeichenTab_Ind), 4, 1) = Mid(sAktLine, 5, 1)     'F
                Mid(WeichenTab(WeichenTab_Ind), 5, 2) = Mid(sAktLine, 7, 2)     'Antrieb
                Mid(WeichenTab(WeichenTab_Ind), 7, 3) = Mid(sAktLine, 10, 3)    'Reed-X
                Mid(WeichenTab(WeichenTab_Ind), 10, 3) = Mid(sAktLine, 14, 3)   'Reed-Y
                Mid(WeichenTab(WeichenTab_Ind), 13, 29) = Mid(sAktLine, 29, 29) 'Text
                Mid(WeichenTab(WeichenTab_Ind), 42, 3) = Mid(sAktLine, 20, 3)   'Gleisradius
                P98_WeichenTabErhoehen()
            End If
        End While

        Datei.Close()

        '**************************************************************
        'PlanEx-Symboltabelle aus dem Verzeichnis "Einstellungen" lesen
        '**************************************************************
        'Die Symboltabelle wird in die Tab_Symboldefinition eingelesen und als Vorbelegung und Texttabelle für die Dropdown-
        'Auswahllisten in den Formularen den Boxen Symbol und Ausrichtung zugewiesen
        Call P10_TabelleTELLAVELSymboleAufbauen()

        Call P47_TELLAVEL_SymbolTabelleAufbauen(KzFehler, sFehlerParm)
        ' Success disables the menu item and returns. Only a failure reaches the error message
        ' below, and its insert is then the parameter file path, replacing whatever P47 put into
        ' sFehlerParm.
        If KzFehler Then
            sFehlerParm = Pfad_PlanEx & "Einstellungen\TELLAVEL_Parm_V10.txt"
        Else
            GeladenesGBSÄndernToolStripMenuItem.Enabled = False
            Exit Sub
        End If

        Call P98_FehlerBehandlungGrundstellen()
        Fehl_Art = "A"  '  'F'atal, 'A'bbruch, 'S'ystemfehler, 'W'arnung, 'O'pt-Abfrage
        Fehl_Code = "A-G00-P0102"
        Fehl_Detail = False  ' Fehlermeldungen mit Detail true => Anzeige mit Detail-Button
        Fehl_Inserts(0) = sFehlerParm

        Call P99_FehlerBehandlung()
    End Sub


    Private Sub P02_Edit_Symbole_Installieren()

        Dim sEdit_Verz As String = Pfad_PlanEx & "Installation.eep"
        Dim InstallEEP As New Process

        InstallEEP.StartInfo.FileName = sEdit_Verz
        InstallEEP.Start()

        ' Blocks until the started process exits; the form does not respond meanwhile.
        InstallEEP.WaitForExit()
    End Sub

    Private Sub P03_NeuAnlageTELLAVEL()
        Me.Visible = False
        FormNeuTELLAVEL.ShowDialog()
        Me.Visible = True
        Me.Refresh()

        '***********************************************************************************
        ' KzEnd zurücksetzen, da hier als BildschirmForm auch Program abbrüche herbeigeführt werden.
        '***********************************************************************************

        Form1.KzEnde = False

        ' Only RC 2 from the new-plan dialog leads on to step 2. A cancel, an error or any other
        ' code returns with the main form already shown again.
        If KzAbbruch Or RC <> 2 Or KzFehler Then    'Abbruch durch Anwender oder evtl. Fehlersituation => PlanEx beenden
            Exit Sub
        Else
            Me.Visible = False
            FormSchritt2.ShowDialog()
            If RC <> 0 Then
                Me.Visible = True
                Exit Sub
            End If
            P11_TELLAVELPlanTabelleGrundstellen()
            FormEdit.ShowDialog()
            If RC = 9 Then 'Abbruch durch den Anwender (Fall 1)
            Else
                If KzGefuellt = False Then 'Abbruch durch den Anwender (Fall 2)
                Else
                    ' If the plan is filled but has no assignments, it is saved with "M" and the
                    ' later steps are skipped. Otherwise it is saved with "O" before step 3.
                    If KzGefuellt = True And KzZuweisungen = False Then
                        Call P13_TELLAVELPlanTabelleSpeichern("M")
                    Else
                        Call P13_TELLAVELPlanTabelleSpeichern("O")
                        FormSchritt3.ShowDialog()
                        If RC <> 0 Or KzFehler Then 'Programm beenden
                        Else
                            Call P13_TELLAVELPlanTabelleSpeichern("O")
                            Call FormSchritt4.ShowDialog()
                            If KzAbbruch Or KzFehler Or RC = 9 Then  ' Programm beenden
                            Else
                                Call FormEnde.ShowDialog()
                            End If
                        End If
                    End If
                End If
            End If
            ' Reached unless step 2 returned early.
            Me.Visible = True
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on Pgm_Funktion, which the caller sets just before: "L" loads and edits, "S"
    ''' saves, "U" saves under a new name.
    ''' </summary>
    Private Sub P10_EditFunktion()
        'Einsprungsprocedure nach anklicken einer Menütaste 
        '--------------------------------------------------------------
        Dim xps As Byte
        Dim cPro As Char

        KzAbbruch = False
        RC = 0
        Select Case Pgm_Funktion
            Case "L"   '- Einlesen "TELLAVEL laden"
                Call P12_TELLAVELPlanTabelleEinlesen("L")
                If KzAbbruch Then
                Else
                    ' The layout path is built from the plan name in Anlagen_ZALLAVIA, not from the
                    ' PRXAnlage value read from the file.
                    PRX_PfadUndAnl = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & TELLAVEL_Anlage & ".prx"
                    Call P11_PlanExAnlageLaden()

                    If KzAbbruch Then
                    Else
                        Me.Visible = False
                        FormEdit.ShowDialog()
                        If RC = 9 Then 'Abbruch it [X] / [Frage] = Nein
                            Me.Visible = True
                            Me.Refresh()
                        Else
                            Call P13_TELLAVELPlanTabelleSpeichern("O")
                            If KzGefuellt = False Or KzZuweisungen = False Then
                                '    'dieser Fall kann nicht auftreten, da bei diesem schon über die Formedit lauter rote Symbole
                                'vorgegeben werden und dadurch die Frage nach den destruktiven Auftreten.
                                Me.Visible = True
                                Me.Refresh()
                            Else
                                Call FormSchritt3.ShowDialog()
                                If RC <> 0 Or KzFehler Then
                                    Me.Visible = True
                                    Me.Refresh()
                                Else
                                    Call P13_TELLAVELPlanTabelleSpeichern("O")
                                    Call FormSchritt4.ShowDialog()
                                    If KzAbbruch Or KzFehler Or RC = 9 Then
                                        Me.Visible = True
                                        Me.Refresh()
                                    Else
                                        Call FormEnde.ShowDialog()
                                        Me.Visible = True
                                        Me.Refresh()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            ' "S" and "U" both reload the current plan and its layout from disk before saving with
            ' "M". Only "U" shows FormSpeichenUnter first, and a cancel or error there skips the
            ' save.
            Case "S"   '- TELLAVEL speichern
                '-------------------------
                Call P12_TELLAVELPlanTabelleEinlesen("S")
                If KzAbbruch Then
                Else
                    PRX_PfadUndAnl = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & TELLAVEL_Anlage & ".prx"
                    Call P11_PlanExAnlageLaden()

                    If KzAbbruch Then
                    Else
                        Call P13_TELLAVELPlanTabelleSpeichern("M")
                        'Das Geladene wird mit der momentan im Buffer befindlichen Anlage abgespeichert
                        'Kein Ansprung des Bildschirmdialoges, keine Meldung "Anlage ist gefüllt und zugewiesen!"
                    End If
                End If
            Case "U"   '- TELLAVEL Speichern unter
                Call P12_TELLAVELPlanTabelleEinlesen("S")
                If KzAbbruch Then
                Else
                    PRX_PfadUndAnl = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & TELLAVEL_Anlage & ".prx"
                    Call P11_PlanExAnlageLaden()

                    If KzAbbruch Then
                    Else
                        Me.Visible = False
                        FormSpeichenUnter.ShowDialog()
                        Me.Visible = True
                        Me.Refresh()
                        If KzAbbruch Or KzFehler Then

                        Else
                            Call P13_TELLAVELPlanTabelleSpeichern("M")
                        End If
                        'Anzeige des Bildschirmdialoges, kein Lesen der Anlage "Anlage ist gefüllt und zugewiesen!"
                    End If
                End If
        End Select
    End Sub

    Private Sub P11_TELLAVELPlanTabelleGrundstellen()
        ' Vorbelegung, wenn noch keine PlanTabelle geladen ist
        Dim xsp, ysp, ysg As Byte

        ' Resets indices 0 to 100 in both directions. A loaded plan only overwrites the cells
        ' listed in its file, so every other cell keeps these start values.
        xsp = 0
        Do While xsp <= 100
            ysp = 0
            Do While ysp <= 100
                Edit_Symbol(xsp, ysp) = 255
                Edit_Ausrichtung(xsp, ysp) = 0
                Edit_Markiert(xsp, ysp) = 0
                Edit_AnzGleise(xsp, ysp) = 0
                Edit_SigNr(xsp, ysp) = 0
                Edit_Objekt(xsp, ysp) = " "
                Edit_FehlerNr(xsp, ysp) = 0
                Edit_TELLAVEL_Index(xsp, ysp) = 0
                Edit_PrxSymbol(xsp, ysp) = 255
                Edit_PrxAusricht(xsp, ysp) = 0
                Edit_SigRicht(xsp, ysp) = "O"
                ysg = 0
                Do While ysg <= 3
                    Edit_GleisNr(xsp, ysp, ysg) = 255
                    Edit_EEPSymbol(xsp, ysp, ysg) = 0
                    Edit_EEPAusricht(xsp, ysp, ysg) = 0
                    ysg += 1
                Loop
                ysp += 1
            Loop
            xsp += 1
        Loop
        Exit Sub
    End Sub

    Private Sub P12_TELLAVELPlanTabelleEinlesen(ByVal FU As Char)
        Dim sAktLine, sParm, sParmWert As String
        Dim Datei As IO.StreamReader
        Dim iLenTELLAVELParm As Short
        Dim X_P, Y_G, ysg As Byte

        '**********************************************************
        'Liste der EEP-Gleisnummern vorbereiten
        '**********************************************************

        ReDim EEP_RefGleisNr(0)
        EEP_RefGleis_Dim = 0
        EEP_RefGleis_Ind = 0

        '*************************************************************
        'Prüfen, ob Änderungen in der Planungstabelle durchgeführt
        'und noch nicht gespeichert wurden.
        '*************************************************************
        If KzAenderungen And TELLAVEL_Anlage <> Nothing Then
            ' This question comes before the table is reset. The first option saves with "M" while
            ' the Edit arrays still hold the changes, which the reset then overwrites.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"  '  'F'atal, 'A'bbruch, 'S'ystemfehler, 'W'arnung, 'O'pt-Abfrage
            Fehl_Code = "F-G00-P1200"
            Fehl_Inserts(0) = TELLAVEL_Anlage
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt1 Then
                Call P13_TELLAVELPlanTabelleSpeichern("M")
            End If
        End If

        '*******************************************
        'PlanTabelle mit Grundstellungen vorbelegen
        '*******************************************
        Call P11_TELLAVELPlanTabelleGrundstellen()

        '*******************************************
        'TELLAVEL-Anlage einlesen
        '*******************************************
        KzAenderungen = False
        ' "S" rereads the plan already named in TELLAVEL_Anlage from Anlagen_ZALLAVIA. Any other value
        ' clears the name and asks for a file.
        If FU = "S" Then
            PRX_Anlage = TELLAVEL_Anlage & ".tellavel"
            TELLAVELFile = Pfad_PlanEx & "Anlagen_ZALLAVIA\" & PRX_Anlage
        Else
            TELLAVEL_Anlage = Nothing
            ' OnLoad fills in the dialogs before Form0_Load runs P00_PfadeFeststellen, so the
            ' folder is set again here from the current Pfad_PlanEx.
            OpenFileDialog1.InitialDirectory = Pfad_PlanEx & "Anlagen_ZALLAVIA\"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

                'User hat eine Datei ausgewählt
                TELLAVELFile = OpenFileDialog1.FileName

                iLenTELLAVELParm = Len(Trim(TELLAVELFile))
                ' Builds TELLAVEL_Anlage from the chosen path. Characters are collected, each backslash
                ' (or the system's own separator) clears what was collected so far, and the loop stops
                ' at the first ".tellavel".
                ' Example: "C:\PlanEx\Anlagen_ZALLAVIA\Bahnhof.tellavel" leaves "Bahnhof".
                For X_P = 1 To Len(TELLAVELFile)
                    If Mid(TELLAVELFile, X_P, 9) = ".tellavel" Then
                        Exit For
                    Else
                        If Mid(TELLAVELFile, X_P, 1) = "\" Or Mid(TELLAVELFile, X_P, 1) = IO.Path.DirectorySeparatorChar Then
                            TELLAVEL_Anlage = Nothing
                        Else
                            TELLAVEL_Anlage = TELLAVEL_Anlage & Mid(TELLAVELFile, X_P, 1)
                        End If
                    End If
                Next
            Else
                ' On cancel the table has already been reset and TELLAVEL_Anlage cleared. Callers see
                ' KzAbbruch and skip loading the layout.
                KzAbbruch = True
                Exit Sub
            End If
        End If

        '********************************************************
        'TELLAVEL einlesen und in die Planungstabelle laden
        '********************************************************
        Datei = IO.File.OpenText(TELLAVELFile)
        Do While Datei.Peek > -1
            TELLAVELSatz = Datei.ReadLine
            Call P92_ParmSeparieren(TELLAVELSatz, sParm, sParmWert)
            Select Case sParm
                Case "Name"
                    TELLAVELName = sParmWert
                Case "PRXAnlage"
                    PRX_Anlage = sParmWert
                Case "GlxLow"
                    Glx_Low = Mid(sParmWert, 1, 3)
                Case "GlxHigh"
                    Glx_High = Mid(sParmWert, 1, 3)
                Case "GlyLow"
                    Gly_Low = Mid(sParmWert, 1, 3)
                Case "GlyHigh"
                    Gly_High = Mid(sParmWert, 1, 3)
                Case "TELLAVELSymbol"
                    ' TELLAVELSymbol records are read by fixed column positions, from X in columns 3 to
                    ' 5 up to the signal direction in column 161. The text is converted on
                    ' assignment, so a field shifted by one column yields wrong numbers or a
                    ' conversion error.
                    X_P = Mid(sParmWert, 3, 3)
                    Y_G = Mid(sParmWert, 9, 3)
                    Edit_Symbol(X_P, Y_G) = Mid(sParmWert, 17, 2)
                    Edit_Ausrichtung(X_P, Y_G) = Mid(sParmWert, 25, 1)
                    Edit_Markiert(X_P, Y_G) = Mid(sParmWert, 32, 1)
                    Edit_AnzGleise(X_P, Y_G) = Mid(sParmWert, 67, 3)
                    Edit_SigNr(X_P, Y_G) = Mid(sParmWert, 40, 5)
                    Edit_FehlerNr(X_P, Y_G) = Mid(sParmWert, 53, 3)
                    Edit_Objekt(X_P, Y_G) = Mid(sParmWert, 81, 1)
                    Edit_SigRicht(X_P, Y_G) = Mid(sParmWert, 161, 1)
                    Edit_PrxSymbol(X_P, Y_G) = Mid(sParmWert, 93, 2)
                    Edit_PrxAusricht(X_P, Y_G) = Mid(sParmWert, 108, 1)
                    Edit_EEPSymbol(X_P, Y_G, 0) = Mid(sParmWert, 120, 2)
                    Edit_EEPSymbol(X_P, Y_G, 1) = Mid(sParmWert, 123, 2)
                    Edit_EEPSymbol(X_P, Y_G, 2) = Mid(sParmWert, 126, 2)
                    Edit_EEPSymbol(X_P, Y_G, 3) = Mid(sParmWert, 129, 2)
                    Edit_EEPAusricht(X_P, Y_G, 0) = Mid(sParmWert, 144, 1)
                    Edit_EEPAusricht(X_P, Y_G, 1) = Mid(sParmWert, 146, 1)
                    Edit_EEPAusricht(X_P, Y_G, 2) = Mid(sParmWert, 148, 1)
                    Edit_EEPAusricht(X_P, Y_G, 3) = Mid(sParmWert, 150, 1)

                Case "EEPGleise"
                    X_P = Mid(sParmWert, 3, 3)
                    Y_G = Mid(sParmWert, 9, 3)
                    ysg = Mid(sParmWert, 19, 3)
                    ' The file numbers the tracks of a cell from 1 to 4. They are stored at 0 to
                    ' 3, the third dimension that P11_TELLAVELPlanTabelleGrundstellen resets.
                    Edit_GleisNr(X_P, Y_G, ysg - 1) = Mid(sParmWert, 32, 5)

                    'Gleisnummer aufbewahren für späteren Vergleich
                    EEP_RefGleisNr(EEP_RefGleis_Ind) = Edit_GleisNr(X_P, Y_G, ysg - 1)
                    EEP_RefGleis_Ind += 1
                    ' Keeps one free slot past the last stored track number. Example: after the
                    ' first number Ind is 1, Dim becomes 1 and the array has two slots. After n
                    ' numbers, Ind and Dim are both n.
                    If EEP_RefGleis_Ind > EEP_RefGleis_Dim Then
                        EEP_RefGleis_Dim += 1
                        ReDim Preserve EEP_RefGleisNr(EEP_RefGleis_Dim)
                    End If

            End Select
        Loop
        Datei.Close()

        Exit Sub
    End Sub

    Private Sub P98_WeichenTabErhoehen()
        'Erhöht die Dimension der WeichenTab um 10

        If WeichenTab_Ind = WeichenTab_Dim Then
            ' Grows by ten only when the index has reached the upper bound, so the slot at
            ' WeichenTab_Ind always exists for the next entry. Example: Dim 10 and Ind 10 become
            ' Dim 20 and Ind 11.
            WeichenTab_Dim = WeichenTab_Dim + 10
            ReDim Preserve WeichenTab(WeichenTab_Dim)
        End If
        WeichenTab_Ind += 1
    End Sub

    Private Sub P99_ProgrammEnde()
        '*************************************************************
        'Prüfen, ob Änderungen in der Planungstabelle durchgeführt
        'und noch nicht gespeichert wurden.
        '*************************************************************
        If KzAenderungen = False Then
        Else
            ' Asked only when KzAenderungen is set. The first option continues to closing; the
            ' second keeps the program open.
            Call P98_FehlerBehandlungGrundstellen()
            Fehl_Art = "F"  '  'F'atal, 'A'bbruch, 'S'ystemfehler, 'W'arnung, 'O'pt-Abfrage
            Fehl_Code = "F-G00-P9900"
            Fehl_Inserts(0) = TELLAVEL_Anlage
            Fehl_KzOpt1 = True
            Fehl_TextOpt1 = "Ja"
            Fehl_KzOpt2 = True
            Fehl_TextOpt2 = "Nein"
            P99_FehlerBehandlung()
            If Fehl_RetOpt1 Then
            Else
                If Fehl_RetOpt2 Then
                    KzEnde = False
                    Exit Sub
                End If
            End If
        End If

        ' Set before Close so that the FormClosing handler raised by Close does not run this
        ' procedure again.
        KzEnde = True

        Close()
    End Sub


End Class
