Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    Dim KzEnde As Boolean

    '*************************************************************
    'Neues TELLAVEL (Schritt 2): die Gleise der in Schritt 1 gewählten
    'PlanEx-Anlage in die EEP-Gleistabelle bringen. RC = 0 führt weiter.
    '*************************************************************
    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        KzEnde = False
    End Sub

    Private Sub Form4_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If KzEnde Then ' über Schritt 2 ausführen oder Abbrechen geschlossen
        Else ' Schließen mit [X] = Abbruch
            RC = 9
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PC100_InTabBringen()
        P99_FormSchliessen()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        RC = 1 ' Abbruch durch den Anwender
        P99_FormSchliessen()
    End Sub

    Private Sub PC100_InTabBringen()
        'Die PlanEx-Anlage PRX_PfadUndAnl einlesen: Gleistabelle EEP_*, EEP_Dim, EEP_Ind, EEPAnl_*, EEPAkt_*
        Call P11_PlanExAnlageLaden()
        If KzAbbruch Or KzFehler Then
            RC = 9
        Else
            RC = 0
        End If
    End Sub

    Private Sub P99_FormSchliessen()
        KzEnde = True
        Me.Close()
    End Sub

End Class
