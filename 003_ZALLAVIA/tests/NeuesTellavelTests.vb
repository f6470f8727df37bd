Imports ZALLAVIA

Public Class NeuesTellavelTests

    ' Shows the dialog as Form0 does and clicks one of its buttons once it is on screen.
    Private Shared Sub Klicken(f As Form, knopf As String)
        AddHandler f.Shown, Sub() CType(f.Controls(knopf), Button).PerformClick()
        f.ShowDialog()
    End Sub

    <Fact>
    Public Sub Form1_Weiter_gibt_RC2_Name_und_PlanExAnlage()
        C1.Pfad_PlanEx = "P\" : C1.EEPAnl_Name = "Beispiel" : C1.TELLAVEL_Anlage = "Beispiel"
        C1.KzAbbruch = True : C1.RC = 0
        Dim f As New Form1
        AddHandler f.Shown, Sub() f.Controls("TextBox1").Text = " Bahnhof "
        Klicken(f, "Button1")
        Assert.Equal(2, CInt(C1.RC))
        Assert.False(C1.KzAbbruch)
        Assert.Equal("Bahnhof", C1.TELLAVEL_Anlage)
        Assert.Equal("P\Anlagen_310\Beispiel.prx", C1.PRX_PfadUndAnl)
    End Sub

    <Fact>
    Public Sub Form1_Abbrechen_setzt_KzAbbruch()
        C1.KzAbbruch = False : C1.RC = 2
        Klicken(New Form1, "Button2")
        Assert.NotEqual(2, CInt(C1.RC))
        Assert.True(C1.KzAbbruch)
    End Sub

End Class
