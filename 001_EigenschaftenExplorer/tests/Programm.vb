Imports System.Reflection

''' <summary>
''' Starts the program's main window as the application framework does (its default instance) on
''' the sample EEP installation that .ci/run lays out (MONO_REGISTRY_PATH, EEP_STUB), and drives it.
''' </summary>
Friend Module Programm

    Friend ReadOnly Property Stub As String = Environment.GetEnvironmentVariable("EEP_STUB")

    Friend Function Hauptfenster() As frm_Haupt
        Dim f As frm_Haupt = Global.Eigenschaften_Explorer.My.MyProject.Forms.frm_Haupt
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Friend Sub Schliessen()
        Global.Eigenschaften_Explorer.My.MyProject.Forms.frm_Haupt.Dispose()
    End Sub

    Friend Function Knoten(f As frm_Haupt, Pfad As String) As TreeNode
        Dim Gefunden As TreeNode = Nothing
        Dim Suchen As Action(Of TreeNodeCollection) =
            Sub(Nodes)
                For Each n As TreeNode In Nodes
                    If n.FullPath = Pfad Then Gefunden = n
                    Suchen(n.Nodes)
                Next
            End Sub
        Suchen(f.TreeView1.Nodes)
        Return Gefunden
    End Function

    Friend Function Namen(f As frm_Haupt) As String()
        Return f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    ''' <summary>
    ''' Selects the category and then the model as a user does, and waits for the timer's read.
    ''' </summary>
    Friend Sub Waehlen(f As frm_Haupt, Kategorie As String, Modell As String)
        f.TreeView1.SelectedNode = Knoten(f, "Rollmaterial-#-" & Kategorie)
        f.ListView1.SelectedItems.Clear()
        f.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.Text = Modell).Selected = True
        Assert.Null(Meldung(Sub() Warten(Function() f.Tab_Eigenschaften.Enabled)))
        Assert.True(f.Tab_Eigenschaften.Enabled)
    End Sub

    ''' <summary>
    ''' Moves a slider as the user does: the value changes and its Scroll event follows.
    ''' </summary>
    Friend Sub Schieben(Regler As TrackBar, Wert As Integer)
        Regler.Value = Wert
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Regler, {EventArgs.Empty})
    End Sub

    Friend Sub Warten(Bedingung As Func(Of Boolean))
        Dim Ende As Date = Now.AddSeconds(10)
        Do Until Bedingung() OrElse Now > Ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Runs Aktion and returns the text of the message box it shows (Nothing if none), closing it.
    ''' </summary>
    Friend Function Meldung(Aktion As Action) As String
        Dim Text As String = Nothing
        Dim Uhr As New Timer With {.Interval = 100}
        AddHandler Uhr.Tick,
            Sub()
                For Each Fenster As Form In Application.OpenForms
                    If Fenster.GetType.Name = "MessageBoxForm" Then
                        Text = CStr(Fenster.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Fenster))
                        Uhr.Stop()
                        Fenster.Close()
                        Exit For
                    End If
                Next
            End Sub
        Uhr.Start()
        Aktion()
        Uhr.Dispose()
        Return Text
    End Function
End Module
