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
        Assert.Equal(20.0F, SliderSetzen(1500, 1800))
        Assert.Equal(-50.0F, SliderSetzen(90, 45))
        Dim Feld As New TextBox
        WerteSetzen(-10, Feld, 1500)
        Assert.Equal("1350", Feld.Text)
    End Sub

    <Fact>
    Public Sub Vmax_nimmt_den_hoechsten_Gang()
        Dim f = Hauptfenster()
        f.txt_Stufe1.Text = "5"
        f.txt_Stufe2.Text = "0,1"
        iGearCnt = 2
        Assert.Equal(49.0F, VmaxBerechnen(1, 1840, 120, 600, 1200, 1800))
        iGearCnt = 1
        Assert.Equal(1.0F, VmaxBerechnen(1, 1840, 120, 600, 1200, 1800))
    End Sub

    <Fact>
    Public Sub Ini_lesen_und_schreiben_wie_Windows()
        Dim Ordner As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName, "Lok")).FullName
        Dim Datei As String = Path.Combine(Ordner, "Lok.ini")
        Try
            File.WriteAllText(Datei, "[FileInfo]" & vbCrLf & "Name_GER=Lok" & vbCrLf & "[override_vehicle]" & vbCrLf & "weight = 45.5" & vbCrLf)
            Dim Windows As String = UCase(Replace(Datei, "/", "\"))
            Assert.Equal("45,5", IniLesenVehicle(Windows, "Override_Vehicle", "Weight"))
            Assert.Equal("0", IniLesenVehicle(Windows, "Override_Vehicle", "Breaks"))
            Assert.True(IniLesen(Windows, "FileInfo", "Name_ENG") = "")
            INI_Schreiben(Windows, "Override_Vehicle", "Weight", 46)
            INI_Schreiben(Windows, "Override_Vehicle_Transmission", "Count", 2)
            Assert.Equal("[FileInfo]|Name_GER=Lok|[override_vehicle]|Weight=46.00|[Override_Vehicle_Transmission]|Count=2|", Replace(File.ReadAllText(Datei), vbCrLf, "|"))
            INI_Schreiben(Windows.Replace("LOK.INI", "NEU.INI"), "FileInfo", "Name_GER", 1)
            Assert.Equal("[FileInfo]|Name_GER=1.00|", Replace(File.ReadAllText(Path.Combine(Ordner, "NEU.INI")), vbCrLf, "|"))
        Finally
            Directory.Delete(Path.GetDirectoryName(Ordner), True)
        End Try
    End Sub
End Class
