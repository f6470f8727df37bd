Partial Public Class Form10
    Inherits System.Windows.Forms.Form

    Private Sub Form10_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Form8 names the new layout like the EEP layout, with "_TELLAVEL" before every dot of the file name.
        Dim NamePos As Integer = Math.Max(InStrRev(C1.EEPAnl_PfadUndName, "\"), InStrRev(C1.EEPAnl_PfadUndName, "/"))
        Label1.Text = "Der vierte Schritt ist vollendet: die EEP-Anlage mit TELLAVEL ist fertig und gespeichert unter" & _
            vbCrLf & vbCrLf & Strings.Left(C1.EEPAnl_PfadUndName, NamePos) & Replace(Mid(C1.EEPAnl_PfadUndName, NamePos + 1), ".", "_TELLAVEL.")

    End Sub

    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

End Class
