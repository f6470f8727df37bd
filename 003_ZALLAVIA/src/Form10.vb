' Tells the user that the fourth step is done and shows the name that C1.P96_TELLAVELAnlagenName
' gives for the saved layout; its button closes the form.
Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    Private Sub Form10_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Label1.Text = "Der vierte Schritt ist vollendet: die EEP-Anlage mit TELLAVEL ist fertig und gespeichert unter" & _
            vbCrLf & vbCrLf & C1.P96_TELLAVELAnlagenName()

    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

End Class
