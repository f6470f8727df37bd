''' <summary>
''' The message dialog of P99_FehlerBehandlung: shows kind, code and inserts of the Fehl_* fields
''' and hands the chosen option back in Fehl_RetOpt1 to Fehl_RetOpt3.
''' </summary>
Public Class Form9

    Private Sub Form9_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Byte

        ' Set on every call, so a close with [X] answers with no option at all.
        Fehl_RetOpt1 = False
        Fehl_RetOpt2 = False
        Fehl_RetOpt3 = False

        Label1.Text = "Art " & Fehl_Art & ":  " & Fehl_Code
        Label2.Text = Nothing
        For i = 0 To CByte(UBound(Fehl_Inserts))
            If Len(Fehl_Inserts(i)) <> 0 Then
                Label2.Text = Label2.Text & Fehl_Inserts(i) & vbCrLf
            End If
        Next
        ' Messages with detail show their inserts only on the Detail button.
        Label2.Visible = Not Fehl_Detail
        Button4.Visible = Fehl_Detail

        Button1.Text = Fehl_TextOpt1
        Button1.Visible = Fehl_KzOpt1
        Button2.Text = Fehl_TextOpt2
        Button2.Visible = Fehl_KzOpt2
        Button3.Text = Fehl_TextOpt3
        Button3.Visible = Fehl_KzOpt3
        If Not (Fehl_KzOpt1 Or Fehl_KzOpt2 Or Fehl_KzOpt3) Then
            Button1.Text = "O K"
            Button1.Visible = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Fehl_RetOpt1 = Fehl_KzOpt1
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Fehl_RetOpt2 = True
        Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Fehl_RetOpt3 = True
        Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Label2.Visible = True
        Button4.Enabled = False
    End Sub

End Class
