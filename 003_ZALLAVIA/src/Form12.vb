''' <summary>
''' FormInfo (Hilfe - Information): the program and its version.
''' </summary>
Public Class Form12

    Private Sub Form12_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Label2.Text = Pgm_Version
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

End Class
