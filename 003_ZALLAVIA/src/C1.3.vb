' Reads the EEP installation folders, the EEP version, the PDF viewer path and the last opened EEP
' layout from the registry. It then builds the list of start and destination tracks and marks
' which of their signals have a function section. Both routines report problems through the shared
' Fehl_* fields: P98_FehlerBehandlungGrundstellen runs first, then P99_FehlerBehandlung, and
' KzFehler tells the caller that the run failed. P06_StartZielGleiseErmitteln builds its ini file
' names from Pfad_EEP and Pfad_EEP_Unp, which P00_PfadeFeststellen sets. It also needs the track
' grid arrays to be filled already.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32

Partial Public Class C1

#Region "Projektunabhängige Public-Deklarationen und statische Arrays"

    ' --- Hinweis zur Codierung der Signalnamen aus EEP: "SNNNN"
    ' ---      Speicherung der EEP-Signale mittels Nummern
    ' ---      ... in globales Feld des Anlagesheets
    ' ---      ... in ID-Feld der Weichensteuerung
    ' ---      ... in Temporär-Datei OPL

#End Region

    ''' <summary>
    ''' Each registry read tries the native key first and then the Wow6432Node key. A failure of the
    ''' EEP keys is fatal, but a failure of the Acrobat key is only reported.
    ''' </summary>
    Public Shared Sub P00_PfadeFeststellen()
        ' --- Pfade nach EEP und PlanEx ermitteln

        Dim Pfad_Prog As String = Application.StartupPath
        Dim EEP_V As Double
        Dim SchlüsselName As String
        Dim reg As RegistryKey
        Dim k As Short

        ' Reset here so the caller sees only the result of this run.
        KzFehler = False

        ' If the key is missing, OpenSubKey returns Nothing and the following GetValue throws, so
        ' the Catch branch repeats the reads under the Wow6432Node key.
        Try
            reg = Registry.LocalMachine
            reg = reg.OpenSubKey("Software\Trend\EEP 10.00\EEXP", False)            ' EEP Version größer 10
            Pfad_EEP = reg.GetValue("ResBase") & "\"
            ' Both paths come from the same ResBase value; for a value X they become "X\" and
            ' "X.unp\".
            Pfad_EEP_Unp = reg.GetValue("ResBase") & ".unp\"
            reg.Close()

            Pfad_PlanEx = Pfad_EEP & "ZALLAVIA\"

            reg = Registry.LocalMachine
            reg = reg.OpenSubKey("Software\Trend\EEP 10.00\EEXP", False)            ' EEP Version größer 10
            EEP_V = reg.GetValue("VERSION")                             ' Versionsnummer erzeugen
            ' The version number is padded to six digits, so 1600 becomes "001600".
            EEP_Version = EEP_V.ToString("000000")
            reg.Close()
        Catch ex As Exception
            Try
                reg = Registry.LocalMachine
                reg = reg.OpenSubKey("Software\Wow6432Node\Trend\EEP 10.00\EEXP", False) ' EEP Version größer 10 - 64Bit
                Pfad_EEP = reg.GetValue("ResBase") & "\"
                Pfad_EEP_Unp = reg.GetValue("ResBase") & ".unp\"
                reg.Close()

                Pfad_PlanEx = Pfad_EEP & "ZALLAVIA\"

                reg = Registry.LocalMachine
                reg = reg.OpenSubKey("Software\Wow6432Node\Trend\EEP 10.00\EEXP", False) ' EEP Version größer 10 - 64Bit
                EEP_V = reg.GetValue("VERSION")                             ' Versionsnummer erzeugen
                EEP_Version = EEP_V.ToString("000000")
                reg.Close()
            Catch ex1 As Exception
                ' Both registry views failed, so the method stops here and skips the PDF and
                ' layout lookups.
                P98_FehlerBehandlungGrundstellen()                       ' --- Grundstellungen vornehmen
                Fehl_Art = "E"c
                Fehl_Code = "A-C01-P0002"
                P99_FehlerBehandlung()
                KzFehler = True
                Exit Sub
            End Try
        End Try

        ' If the program starts from a path whose first 16 characters are "C:\Dokumente und", test
        ' mode is set and the ZALLAVIA path from the registry is replaced by a fixed folder.
        If Mid(Pfad_Prog, 1, 16) = "C:\Dokumente und" Then
            sTest = True
            Pfad_PlanEx = "C:\Programme\PlanEx\"
        End If

        ' A stored PDF path is kept as it is, unless it is blank or still holds the placeholder
        ' "PathReader". Only in those cases is Acrobat looked up.
        If Len(RTrim(Pfad_PDF)) <> 0 And Pfad_PDF <> "PathReader" Then

        Else
            Try
                reg = Registry.ClassesRoot                              ' --- Acrobat ermitteln
                reg = reg.OpenSubKey("Software\Adobe\Acrobat\Exe", False)
                If Pfad_PDF = Nothing Or Pfad_PDF = "" Or Pfad_PDF = "PathReader" Then
                    Pfad_PDF = ""
                    SchlüsselName = reg.GetValue("")
                    ' The registry default value is copied one character at a time, dropping every
                    ' double quote (character 34), so a quoted exe path becomes a plain path.
                    For k = 1 To Len(RTrim(SchlüsselName))
                        If Asc(Mid(SchlüsselName, k, 1)) <> 34 Then Pfad_PDF = Pfad_PDF & Mid(SchlüsselName, k, 1)
                    Next
                End If
                If reg IsNot Nothing Then reg.Close()
            Catch ex As Exception
                Try
                    reg = Registry.ClassesRoot                              ' --- Acrobat ermitteln - 64Bit
                    reg = reg.OpenSubKey("Software\Wow6432Node\Adobe\Acrobat\Exe", False)
                    If Pfad_PDF = Nothing Or Pfad_PDF = "" Or Pfad_PDF = "PathReader" Then
                        Pfad_PDF = ""
                        SchlüsselName = reg.GetValue("")
                        For k = 1 To Len(RTrim(SchlüsselName))
                            If Asc(Mid(SchlüsselName, k, 1)) <> 34 Then Pfad_PDF = Pfad_PDF & Mid(SchlüsselName, k, 1)
                        Next
                    End If
                    If reg IsNot Nothing Then reg.Close()
                Catch ex1 As Exception
                    ' Unlike the EEP lookups, this failure leaves KzFehler unchanged and the
                    ' method goes on with an empty PDF path.
                    Pfad_PDF = ""
                    P98_FehlerBehandlungGrundstellen()                       ' --- Grundstellungen vornehmen
                    Fehl_Art = "E"c
                    Fehl_Code = "E-G01-P9300"
                    Fehl_Detail = True
                    P99_FehlerBehandlung()
                End Try
            End Try
        End If

        Try
            reg = Registry.LocalMachine                     ' EEP Version größer 10
            reg = reg.OpenSubKey("Software\Trend\EEP 10.00\EEXP", False)
            ' LastAnl holds the path and name of the EEP layout that was loaded last.
            EEPAnl_PfadUndName = reg.GetValue("LastAnl")
            reg.Close()
        Catch ex As Exception
            Try
                reg = Registry.LocalMachine                 ' EEP Version größer 10 - 64Bit
                reg = reg.OpenSubKey("Software\Wow6432Node\Trend\EEP 10.00\EEXP", False)
                EEPAnl_PfadUndName = reg.GetValue("LastAnl")
                reg.Close()
            Catch ex1 As Exception
                P98_FehlerBehandlungGrundstellen()                       ' --- Grundstellungen vornehmen
                Fehl_Art = "E"c
                Fehl_Code = "A-C01-P0003"
                P99_FehlerBehandlung()
                KzFehler = True
                Exit Sub
            End Try
        End Try

        ' This is reached only when all three fatal registry reads have succeeded.
        Call P28_EEPAnlagenNamenExtrahieren()                          ' --- Name der aktuellen EEP-Anlage extrahieren

    End Sub

    ''' <summary>
    ''' Collects every start or destination track of the grid as a StaZi entry. It then sets
    ''' StaZi_SigKzFunc for each entry whose signal ini file has a "[Model_SignalFunc]" section.
    ''' </summary>
    Public Shared Sub P06_StartZielGleiseErmitteln()
        ' --- Kandidaten für Start- bzw. Ziel- bzw. Start-Ziel-Gleise zusammenstellen
        Dim i As Byte
        Dim ReadFileCfg As StreamReader
        Dim ReadFile As StreamReader
        Dim DateiName As String = Nothing
        Dim SigFktFeldErzeugt As Boolean
        Dim SigFktFeld As Boolean
        Dim StaZi_SuchInd As Short
        Dim Signal_Id As Short
        Dim TextZeile As String = Nothing
        Dim X_Ind As Byte
        Dim Y_Ind As Byte
        Dim st As String = Nothing

        StaZi_Ind = 0
        ' The 255 in slot 0 marks an empty list, so readers of the list see no entries if the grid
        ' holds none.
        StaZi_Gleis_X(0) = 255                                                  ' Ende-Kennung, solange kein Gleis eingetragen ist
        KzFehler = False

        For Y_Ind = Gly_Low To Gly_High                                         ' über alle Gleis-Zeilen
            For X_Ind = Glx_Low To Glx_High                                     ' über alle Gleis-Spalten
                ' Only symbols 3 and 12 count, and only cells still at 255 (not yet given an
                ' index). This stops a cell from being added twice.
                If (GlAnl_GleisSymbol(X_Ind, Y_Ind) = 3 Or GlAnl_GleisSymbol(X_Ind, Y_Ind) = 12) And GlAnl_StartZiel(X_Ind, Y_Ind) = 255 Then    ' Start- bzw. Ziel-Gleis
                    ' The cell stores its list index, so the second loop can get back from
                    ' coordinates to the entry.
                    GlAnl_StartZiel(X_Ind, Y_Ind) = StaZi_Ind                   ' Gleis-Index in globales Feld des Anlagesheets
                    StaZi_Gleis_X(StaZi_Ind) = X_Ind
                    StaZi_Gleis_Y(StaZi_Ind) = Y_Ind
                    StaZi_Gleis_P(StaZi_Ind) = CStr(255)
                    StaZi_SignalRicht(StaZi_Ind) = Edit_SigRicht(X_Ind, Y_Ind)  ' EEP-Signalausrichtung (aus Input-File)
                    ' The signal key id is padded to four digits behind "S", so id 42 becomes
                    ' "S0042".
                    StaZi_Signal(StaZi_Ind) = "S" & EEP_SignalKeyId(GlAnl_GleisNummerInd(X_Ind, Y_Ind)).ToString("0000")
                                                                                ' Signalname (aus Input-File)
                    StaZi_GleisIndex(StaZi_Ind) = GlAnl_GleisNummerInd(X_Ind, Y_Ind) ' Gleisnummer aus Gleissymbol-File
                    StaZi_GleisID(StaZi_Ind) = EEP_GleisId(GlAnl_GleisNummerInd(X_Ind, Y_Ind))
                                                                                ' GleisID (aus Input-File)
                    StaZi_Typ(StaZi_Ind) = "I"c                                 ' Initialisierungs-Typ
                    Call P14_StaZiIndexErhoehen()                               ' StaZi-Indexzähler +1
                End If
            Next X_Ind
        Next Y_Ind

        ' StaZi_Ind now holds the number of entries, so this loop visits each one once.
        For StaZi_SuchInd = 0 To StaZi_Ind - 1                                  ' alle für Start gefundenen Gleise durchsuchen, 
            ' The flag starts False for each entry and is only ever set to True. A match in either
            ' ini file is enough.
            StaZi_SigKzFunc(StaZi_SuchInd) = False                              ' ob die EEP-Signale auf "Function" eingestellt sind
            SigFktFeld = False                                                  ' - Plausibilisierung mit cfg-File (EEP-Liste)
            SigFktFeldErzeugt = False                                           ' - Zugriff auf Signal-List-File
            st = EEP_SignalName(GlAnl_GleisNummerInd(StaZi_Gleis_X(StaZi_SuchInd), StaZi_Gleis_Y(StaZi_SuchInd)))
            ' The unpacked resource folder is checked first. If it has no file, the search goes
            ' straight to the main resource folder.
            DateiName = Pfad_EEP_Unp & "Signale\Signale\" & st & ".ini"     ' Signalname (aus EEP-Liste) in EEP-Signal-List-Dateinamen verwandeln
            If File.Exists(DateiName) = True Then                               ' --- Signal-Modell-File wurde gefunden
                SigFktFeldErzeugt = True
            Else
                GoTo Signalsuche                                                ' --- wenn keine ini-Datei gefunden -> über reguläre Signalquelle gehen 
            End If

            ReadFileCfg = File.OpenText(DateiName)                              ' --- Signal-Modell-File - Plausibilisierung mit cfg-File (EEP-Liste)
            Do While ReadFileCfg.Peek() > -1                                    ' --- das cfg-File wird schnell abgehandelt, es werden nur ein paar Felder übernommen
                TextZeile = ReadFileCfg.ReadLine()
                ' The first 18 characters are compared, which is exactly the length of the section
                ' header, so text after the header does not matter.
                If Mid(TextZeile, 1, 18) = "[Model_SignalFunc]" Then
                    ' The index is read back from the grid cell, which the first loop set to this
                    ' entry's position.
                    X_Ind = GlAnl_StartZiel(StaZi_Gleis_X(StaZi_SuchInd), StaZi_Gleis_Y(StaZi_SuchInd))
                    StaZi_SigKzFunc(X_Ind) = True
                End If
            Loop
            ReadFileCfg.Close()

Signalsuche:
            st = EEP_SignalName(GlAnl_GleisNummerInd(StaZi_Gleis_X(StaZi_SuchInd), StaZi_Gleis_Y(StaZi_SuchInd)))
            Signal_Id = EEP_SignalKeyId(GlAnl_GleisNummerInd(StaZi_Gleis_X(StaZi_SuchInd), StaZi_Gleis_Y(StaZi_SuchInd)))
            ' The same signal name is looked up again under the main resource folder.
            DateiName = Pfad_EEP & "Signale\Signale\" & st & ".ini"
            ' --- Signal-Modell-File - Zugriff auf Signal-List-File
            If File.Exists(DateiName) = True Then

            Else
                ' If the file was already found in the unpacked folder, a missing file here is not
                ' an error and the entry is skipped.
                If SigFktFeldErzeugt = True Then GoTo UeberspringeAnalyse 'wenn bereits aus EEP-Liste gefunden -> an EEP-Liste Signal nicht da -> auch nicht schlimm -> Analyse weglassen

                Call P98_FehlerBehandlungGrundstellen()
                Fehl_Art = "A"c
                ' The signal is found in neither folder. The report carries the key id and the
                ' signal name, and the method ends the whole run by setting both KzAbbruch and
                ' KzFehler.
                Fehl_Code = "A-C01-P0601"
                Fehl_Detail = True
                Fehl_Inserts(0) = Signal_Id.ToString
                Fehl_Inserts(1) = st
                Call P99_FehlerBehandlung()
                KzAbbruch = True
                KzFehler = True
                Exit Sub
            End If

            ReadFile = File.OpenText(DateiName)
            Do While ReadFile.Peek() > -1
                TextZeile = ReadFile.ReadLine()
                If Mid(TextZeile, 1, 18) = "[Model_SignalFunc]" Then
                    X_Ind = GlAnl_StartZiel(StaZi_Gleis_X(StaZi_SuchInd), StaZi_Gleis_Y(StaZi_SuchInd))
                    StaZi_SigKzFunc(X_Ind) = True
                End If
            Loop
            ReadFile.Close()

' The jump target for entries that were found only in the unpacked folder.
UeberspringeAnalyse:
        Next StaZi_SuchInd

        Dim pl(2) As Byte                                                       ' linker Paarchenpartner
        Dim pr(2) As Byte                                                       ' rechter Paarchenpartner
        Dim xpl As Byte = 0                                                     ' Zähler linker Paarchenpartner
        Dim xpr As Byte = 0                                                     ' Zähler rechter Paarchenpartner

    End Sub

    Public Shared Sub P06A_Paerchen(ByRef pl() As Byte, ByRef pr() As Byte, _
                            ByRef xpl As Byte, ByRef xpr As Byte)

    End Sub

End Class
