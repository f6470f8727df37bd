Imports System.IO
Imports ZALLAVIA

' The program keeps its state in Shared fields and shows modal dialogs: its tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared set-up of the ZALLAVIA tests: the sample EEP installation (the folder EEP_STUB names, or
''' one that stubs/EEP/einrichten.sh lays out), the program's start as Form0 does it, and answers to
''' the modal dialogs the program opens meanwhile.
''' </summary>
Public Module Umgebung

    ''' <summary>Codes of the messages (Form9) answered during the last Antworten.</summary>
    Public ReadOnly Meldungen As New List(Of String)
    ''' <summary>Each dialog answered during the last Antworten: its name and the texts of its controls.</summary>
    Public ReadOnly Dialoge As New List(Of String)
    Private Antwortliste As New Queue(Of String)
    Private EEP As String

    ''' <summary>
    ''' The sample installation (its Resourcen folder is EEP's ResBase, Resourcen\ZALLAVIA is Pfad_PlanEx).
    ''' The registry of Mono is read once per process, so one installation serves all tests.
    ''' </summary>
    Public Function Installation() As String
        If EEP Is Nothing Then
            EEP = Environment.GetEnvironmentVariable("EEP_STUB")
            If String.IsNullOrEmpty(EEP) Then
                Dim Wurzel As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(New Uri(GetType(Umgebung).Assembly.CodeBase).LocalPath), "..", "..", "..", "..", ".."))
                EEP = Path.Combine(Path.GetTempPath(), "zallavia-test-" & Process.GetCurrentProcess().Id)
                Process.Start("bash", """" & Path.Combine(Wurzel, "stubs", "EEP", "einrichten.sh") & """ """ & EEP & """").WaitForExit()
                Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(EEP, "registry"))
            End If
        End If
        Return EEP
    End Function

    ''' <summary>Path of a file of the program's own data, e.g. Datei("Einstellungen", "WeichenDef.txt").</summary>
    Public Function Datei(ByVal ParamArray Teile() As String) As String
        Return Path.Combine(Installation(), "Resourcen", "ZALLAVIA", Path.Combine(Teile))
    End Function

    ''' <summary>Starts the program as its Main does (Form0 shown, Form0_Load runs) and answers its messages with Texte.</summary>
    Public Function Starten(ByVal ParamArray Texte() As String) As Form0
        Dim Haupt As Form0 = Nothing
        Installation()
        ' What a new process starts with and an earlier start in this one has changed.
        C1.Pfad_PDF = Nothing
        C1.WeichenTab_Ind = 0
        C1.KzAenderungen = False
        Antworten(Sub()
                      Haupt = New Form0
                      Haupt.Show()
                  End Sub, Texte)
        Return Haupt
    End Function

    ''' <summary>
    ''' Runs Aktion and answers the modal dialogs it opens: each message (Form9) with the next of Texte,
    ''' the text of the button to press ("X" closes it with the window's close box; none left: the first
    ''' button), a file dialog with the next of Texte as the file name to choose ("X" cancels), every
    ''' other dialog by closing it.
    ''' </summary>
    Public Sub Antworten(ByVal Aktion As Action, ByVal ParamArray Texte() As String)
        Dim Uhr As New Timer
        Meldungen.Clear()
        Dialoge.Clear()
        Antwortliste = New Queue(Of String)(Texte)
        Uhr.Interval = 50
        AddHandler Uhr.Tick, AddressOf Beantworten
        Uhr.Start()
        Try
            Aktion()
        Finally
            Uhr.Dispose()
        End Try
    End Sub

    ''' <summary>Clicks the menu item or button of the form that has this name.</summary>
    Public Sub Klicken(ByVal Fenster As Form, ByVal Name As String)
        For Each Menue As ToolStripMenuItem In Fenster.MainMenuStrip.Items
            For Each Eintrag As ToolStripItem In Menue.DropDownItems
                If Eintrag.Name = Name Then
                    Eintrag.PerformClick()
                    Exit Sub
                End If
            Next
        Next
        CType(Fenster.Controls(Name), Button).PerformClick()
    End Sub

    Private Const Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Sub Beantworten(ByVal sender As Object, ByVal e As EventArgs)
        Dim Texte As String
        Dim Antwort As String
        Dim Dialog As Object

        For Each Fenster As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Fenster.Modal AndAlso Fenster.Visible Then
                Texte = Fenster.Name
                For Each Element As Control In Fenster.Controls
                    Texte = Texte & "|" & Element.Text
                Next
                Dialoge.Add(Texte)
                If TypeOf Fenster Is Form9 Then
                    Meldungen.Add(C1.Fehl_Code)
                    Antwort = If(Antwortliste.Count <> 0, Antwortliste.Dequeue(), Nothing)
                    If Antwort = "X" Then
                        Fenster.Close()
                    Else
                        Fenster.Controls.Cast(Of Control)().OfType(Of Button)().Where(Function(b) b.Visible AndAlso (Antwort Is Nothing OrElse b.Text = Antwort)).OrderBy(Function(b) b.Name).First().PerformClick()
                    End If
                ElseIf Fenster.GetType().Name = "DialogForm" AndAlso Antwortliste.Count <> 0 Then
                    ' Mono's file dialog: its owner is the OpenFileDialog or SaveFileDialog.
                    Antwort = Antwortliste.Dequeue()
                    Dialog = Fenster.GetType().GetField("owner", Privat).GetValue(Fenster)
                    If Antwort = "X" Then
                        Fenster.Close()
                    Else
                        CType(GetType(FileDialog).GetField("fileNameComboBox", Privat).GetValue(Dialog), ComboBox).Text = Antwort
                        CType(GetType(FileDialog).GetField("openSaveButton", Privat).GetValue(Dialog), Button).PerformClick()
                    End If
                Else
                    Fenster.Close()
                End If
            End If
        Next
    End Sub

End Module
