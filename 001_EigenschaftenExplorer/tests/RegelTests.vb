' Calls Module2's conversions directly, and opens the main window only where Vmax needs its gear
' fields. Each test instance closes the window again on Dispose.
Imports System.IO

''' <summary>
''' The rules the value jobs rest on: the percentage both ways, Vmax, and Module2's INI access.
''' </summary>
Public Class RegelTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Schliessen()
    End Sub

    <Fact>
    Public Sub Prozent_in_beide_Richtungen()
        ' The percentage of change from the first value to the second: 1500 to 1800 is +300, so 20
        ' %; 90 to 45 is -50 %.
        Assert.Equal(20.0F, SliderSetzen(1500, 1800))
        Assert.Equal(-50.0F, SliderSetzen(90, 45))
        Dim Feld As New TextBox
        ' The other direction: 1500 less 10 % is 1350, written into the text box.
        WerteSetzen(-10, Feld, 1500)
        Assert.Equal("1350", Feld.Text)
    End Sub

    <Fact>
    Public Sub Vmax_nimmt_den_hoechsten_Gang()
        Dim f = Hauptfenster()
        f.txt_Stufe1.Text = "5"
        f.txt_Stufe2.Text = "0,1"
        ' iGearCnt decides how many of the form's gear fields count: the same arguments give 49
        ' with two gears and 1 with only the first.
        iGearCnt = 2
        Assert.Equal(49.0F, VmaxBerechnen(1, 1840, 120, 600, 1200, 1800))
        iGearCnt = 1
        Assert.Equal(1.0F, VmaxBerechnen(1, 1840, 120, 600, 1200, 1800))
    End Sub

    <Fact>
    Public Sub Ini_liest_mit_Komma_und_schreibt_mit_Punkt()
        Dim Datei As String = Path.GetTempFileName
        Dim Kultur = Threading.Thread.CurrentThread.CurrentCulture
        Try
            File.WriteAllText(Datei, "[Override_Vehicle]" & vbCrLf & "Weight=45.5" & vbCrLf)
            Assert.Equal("45,5", IniLesenVehicle(Datei, "Override_Vehicle", "Weight"))
            ' A key missing from the section reads as 0.
            Assert.Equal("0", IniLesenVehicle(Datei, "Override_Vehicle", "Breaks"))
            ' Under a dot-decimal culture the same entry reads as 45.5, not as 455.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            Assert.Equal("45.5", IniLesenVehicle(Datei, "Override_Vehicle", "Weight"))
            ' Writing uses a dot and two decimals.
            INI_Schreiben(Datei, "Override_Vehicle", "Weight", 46)
            Assert.Equal("[Override_Vehicle]|Weight=46.00|", Replace(File.ReadAllText(Datei), vbCrLf, "|"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Kultur
            File.Delete(Datei)
        End Try
    End Sub
End Class
