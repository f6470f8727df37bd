''' <summary>
''' FormSteuAnz ("Steuerstr.anzeigen" in step 3): shows the control route that Form7 generated, one
''' symbol image of GlSym_Steu per cell of the SteuStreck grid, read-only.
''' </summary>
Partial Public Class Form13

    Private Sub Form13_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim x, y As Short
        Dim Bild As New Bitmap((Form7.SteuStr_X_High + 1) * 35, (Form7.SteuStr_Y_High + 1) * 35)
        Dim g As Graphics = Graphics.FromImage(Bild)

        g.Clear(Color.White)
        For y = 0 To Form7.SteuStr_Y_High
            For x = 0 To Form7.SteuStr_X_High
                ' 255 = kein Symbol in diesem Feld.
                If Form7.SteuStreck_Symbol(x, y) <> 255 Then
                    g.DrawImage(GlSym_Steu(Form7.SteuStreck_Symbol(x, y), Form7.SteuStreck_Ausrichtung(x, y)), x * 35, y * 35, 35, 35)
                End If
            Next x
        Next y
        g.Dispose()

        PictureBox1.Image = Bild
        PictureBox1.Size = Bild.Size
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

End Class
