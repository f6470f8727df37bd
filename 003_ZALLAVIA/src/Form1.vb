Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Shared KzEnde As Boolean

    '*************************************************************
    'Neues TELLAVEL (Schritt 1): Name des TELLAVEL und die PlanEx-Anlage,
    'für die es erstellt wird. RC = 2 führt zu Schritt 2 weiter.
    '*************************************************************
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KzEnde = False
        TextBox1.Text = TELLAVEL_Anlage
        ' Die PlanEx-Anlage trägt den Namen der EEP-Anlage (PRXAnlage= in der .tellavel-Datei).
        TextBox2.Text = Pfad_PlanEx & "Anlagen_310\" & EEPAnl_Name & ".prx"
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If KzEnde Then ' über Weiter oder Abbrechen geschlossen
        Else ' Schließen mit [X] = Abbruch durch den Anwender
            RC = 9
            KzAbbruch = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Weiter
        TELLAVEL_Anlage = Trim(TextBox1.Text)
        PRX_PfadUndAnl = TextBox2.Text
        RC = 2
        KzAbbruch = False
        P99_FormSchliessen()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Abbruch durch den Anwender
        RC = 9
        KzAbbruch = True
        P99_FormSchliessen()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' PlanEx-Anlage auswählen mit dem in Form0 eingerichteten Dialog. Form0's OnLoad sets it up
        ' before the paths are known, so the folder is set here.
        With Form0.OpenFileDialog2
            .FileName = EEPAnl_Name & ".prx"
            .InitialDirectory = Pfad_PlanEx & "Anlagen_310"
            If .ShowDialog() = DialogResult.OK Then
                TextBox2.Text = .FileName
            End If
        End With
    End Sub

    Private Sub P99_FormSchliessen()
        KzEnde = True
        Me.Close()
    End Sub

End Class
