Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Namespace Global.MyFunc

    ''' <summary>
    ''' Finds the EEP installation and reads the category files below Resourcen\Categories. The
    ''' class keeps no state, so the form's instance and Module1's give the same results.
    ''' The files are ANSI text in INI form ("[Abschnitt]", "Schlüssel=Wert", ";" comments):
    ''' - index.ini of a category folder: section [Index] lists the entries under the keys 0, 1,
    '''   2, ... in display order; an entry is an INF file of that folder or a depth marker CDIn
    '''   or CDOut.
    ''' - category INF: its first section is the heading; the section name is the heading key,
    '''   Icon the image number, Name_GER and Name_ENG the names. The sections key01, key02, ...
    '''   are the sub-entries, with their names in the same keys; their values in file order
    '''   start with Section (the sSection of their models in Models.db) and Typ.
    ''' - creator_model.inf: one maker per line.
    ''' </summary>
    Public Class Class1

        Private Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)

        ''' <summary>
        ''' Returns "EEP folder--##--Resourcen folder--##--minor version" of the installed EEP of
        ''' the given main version, from HKLM\Software\Trend\EEP x.00\EEXP: ResBase is the
        ''' Resourcen folder, VERSION the version in tenths (100 is 10.0). Empty paths when EEP is
        ''' not installed.
        ''' </summary>
        Public Function Starten(Version As Integer) As String
            Dim Resourcen As String = ""
            Dim Stand As Integer = 0
            Using Schluessel As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Trend\EEP " & Version & ".00\EEXP")
                If Schluessel IsNot Nothing Then
                    Resourcen = CStr(Schluessel.GetValue("ResBase", ""))
                    Stand = CInt(Schluessel.GetValue("VERSION", Version * 10)) - Version * 10
                End If
            End Using
            Dim Stamm As String = If(Resourcen = "", "", Path.GetDirectoryName(Resourcen))
            Return Stamm & "--##--" & Resourcen & "--##--" & Stand
        End Function

        ''' <summary>
        ''' The placeholder model the preview shows while no model is selected: Dummy.3dm in the
        ''' Resourcen folder, or "" when there is none.
        ''' </summary>
        Public Function DummyErmitteln(Resourcen As String) As String
            Dim Datei As String = Resourcen & "\Dummy.3dm"
            Return If(File.Exists(Datei), Datei, "")
        End Function

        ''' <summary>
        ''' True when the resources are unpacked: the category tree and its model database exist.
        ''' </summary>
        Public Function ResourcenEntpakt(Resourcen As String) As Boolean
            Return Directory.Exists(Resourcen & "\Categories\Rolling_Stock") AndAlso File.Exists(Resourcen & "\Categories\Models.db")
        End Function

        ''' <summary>
        ''' The makers, one a line; an empty list when the file is missing.
        ''' </summary>
        Public Function KonLesen(Datei As String) As List(Of String)
            Dim Kons As New List(Of String)
            If File.Exists(Datei) Then Kons.AddRange(File.ReadAllLines(Datei, Ansi).Where(Function(Zeile) Zeile.Trim <> ""))
            Return Kons
        End Function

        ''' <summary>
        ''' The entries of ScanPfad\index.ini from number Start up to the first missing one, then
        ''' the path of that index.ini as last element. The form is the same for every EEP version.
        ''' </summary>
        Public Function INI_Einlesen(ScanPfad As String, Start As Integer, EEPVersion As Integer) As List(Of String)
            Dim Datei As String = ScanPfad & "\index.ini"
            Dim Index As List(Of String()) = Zeilen(Datei)
            Dim Eintraege As New List(Of String)
            Dim Eintrag As String = Wert(Index, "Index", CStr(Start))
            Do While Eintrag <> ""
                Eintraege.Add(Eintrag)
                Eintrag = Wert(Index, "Index", CStr(Start + Eintraege.Count))
            Loop
            Eintraege.Add(Datei)
            Return Eintraege
        End Function

        ''' <summary>
        ''' The heading's name in the language of Sprache (Name_GER for German, else Name_ENG), the
        ''' names of its sub-entries key01, key02, ... and last the heading key. For a depth marker,
        ''' which has no file, only its name CDIn or CDOut.
        ''' </summary>
        Public Function INF_Lesen(Datei As String, Sprache As String) As List(Of String)
            If Not File.Exists(Datei) Then Return New List(Of String) From {Mid(Datei, InStrRev(Datei, "\") + 1)}
            Dim Inf As List(Of String()) = Zeilen(Datei)
            Dim Schluessel As String = Inf(0)(0)
            Dim Name As String = "Name_" & If(Sprache.StartsWith("de"), "GER", "ENG")
            Dim Namen As New List(Of String) From {Wert(Inf, Schluessel, Name)}
            Do While Inf.Exists(Function(z) Gleich(z(0), Schluessel & Format(Namen.Count, "00")))
                Namen.Add(Wert(Inf, Schluessel & Format(Namen.Count, "00"), Name))
            Loop
            Namen.Add(Schluessel)
            Return Namen
        End Function

        ''' <summary>
        ''' The image number of the heading, "0" when the INF gives none.
        ''' </summary>
        Public Function INF_Icon_Lesen(Datei As String, Schluessel As String) As String
            Dim Icon As String = Wert(Zeilen(Datei), Schluessel, "Icon")
            Return If(Icon = "", "0", Icon)
        End Function

        ''' <summary>
        ''' The section's name followed by all its values in file order.
        ''' </summary>
        Public Function ScanPath(Datei As String, Abschnitt As String) As List(Of String)
            Dim Werte As New List(Of String) From {Abschnitt}
            Werte.AddRange(Zeilen(Datei).Where(Function(z) Gleich(z(0), Abschnitt)).Select(Function(z) z(2)))
            Return Werte
        End Function

        ''' <summary>
        ''' Every "Schlüssel=Wert" line of an INI file as {Abschnitt, Schlüssel, Wert}, in file
        ''' order; empty when the file is missing.
        ''' </summary>
        Private Shared Function Zeilen(Datei As String) As List(Of String())
            Dim Ergebnis As New List(Of String())
            If Not File.Exists(Datei) Then Return Ergebnis
            Dim Abschnitt As String = ""
            For Each Zeile As String In File.ReadAllLines(Datei, Ansi)
                Zeile = Zeile.Trim
                If Zeile.StartsWith("[") AndAlso Zeile.EndsWith("]") Then
                    Abschnitt = Zeile.Substring(1, Zeile.Length - 2).Trim
                ElseIf Zeile.Contains("=") AndAlso Not Zeile.StartsWith(";") Then
                    Dim Pos As Integer = Zeile.IndexOf("="c)
                    Ergebnis.Add({Abschnitt, Zeile.Substring(0, Pos).Trim, Zeile.Substring(Pos + 1).Trim})
                End If
            Next
            Return Ergebnis
        End Function

        Private Shared Function Wert(Zeilen As List(Of String()), Abschnitt As String, Schluessel As String) As String
            Dim Zeile As String() = Zeilen.Find(Function(z) Gleich(z(0), Abschnitt) AndAlso Gleich(z(1), Schluessel))
            Return If(Zeile Is Nothing, "", Zeile(2))
        End Function

        Private Shared Function Gleich(a As String, b As String) As Boolean
            Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class
End Namespace
