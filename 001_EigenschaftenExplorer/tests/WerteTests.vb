' Drives the main window as a user does: select a category and a model, move sliders, save and
' reset. The sample models are an engine without override values, one with them, a wagon, and one
' still in the Resourcen.unp folder. Tests that write restore the sample files in Finally.
Imports System.IO

''' <summary>
''' A vehicle's values: show, change, save and reset, on the models of the sample installation.
''' </summary>
Public Class WerteTests
    Implements IDisposable

    Private ReadOnly Schiene As String = Path.Combine(Stub, "Resourcen", "Rollmaterial", "Schiene")

    Public Sub Dispose() Implements IDisposable.Dispose
        Schliessen()
    End Sub

    <Fact>
    Public Sub Modell_ohne_Gewicht_in_der_INI_zeigt_Vorschauwerte_und_nur_seine_Gaenge()
        Dim f = Hauptfenster()
        ' BR 01's INI has no Weight, so the fields show the preview's values and the weight slider
        ' stands at 0.
        Waehlen(f, "Lokomotiven-#-Dampflokomotiven", "Dampflok BR 01")
        ' Control.Visible is false while its tab page is hidden, so the third tab is shown before
        ' the gear sliders are checked.
        f.Tab_Eigenschaften.SelectedIndex = 2
        Assert.Equal({"108,5", "120", "1840", "1800", "0,1"}, {f.txt_Gewicht.Text, f.txt_Bremskraft.Text, f.txt_Leistung.Text, f.txt_Drehzahl3.Text, f.txt_Stufe1.Text})
        Assert.Equal(0, f.tcb_Gewicht.Value)
        Assert.True(f.t_Stufe1.Visible)
        Assert.False(f.t_Stufe2.Visible)
        ' Power 1840, top speed 1800 and a single gear of 0.1 are RegelTests' Vmax figures and
        ' give the same 49 km/h.
        Assert.Equal("49 km/h", f.lbl_Vmax.Text)
        ' A wagon has neither engine nor gears.
        Waehlen(f, "Wagen-#-Güterwagen", "Gedeckter Güterwagen G 10")
        Assert.Equal("9,5", f.txt_Gewicht.Text)
        Assert.False(f.t_Stufe1.Visible)
        Assert.False(f.Tab_Eigenschaften.TabPages(1).Enabled)
        Assert.False(f.Tab_Eigenschaften.TabPages(2).Enabled)
    End Sub

    <Fact>
    Public Sub Modell_mit_Gewicht_in_der_INI_zeigt_deren_Werte_in_Prozent_des_Originals()
        Dim f = Hauptfenster()
        Waehlen(f, "Lokomotiven-#-Diesellokomotiven", "Diesellok V 100")
        ' V 100's INI holds 74.4, 1100 and 0.11. Against the preview's originals of 62, 1000 and
        ' 0.1, that is +20 % weight, +10 % power and +10 % gear.
        Assert.Equal({"74,4", "99", "1100", "0,11"}, {f.txt_Gewicht.Text, f.txt_Bremskraft.Text, f.txt_Leistung.Text, f.txt_Stufe2.Text})
        Assert.Equal({20, 10, 10, 10}, {f.tcb_Gewicht.Value, f.tcb_Bremskraft.Value, f.tcb_Leistung.Value, f.t_Stufe2.Value})
        Assert.Equal("20 %", f.l_wertG.Text)
        Assert.Equal("22 km/h", f.lbl_Vmax.Text)
    End Sub

    <Fact>
    Public Sub Schieber_setzt_Wert_Prozent_und_Vmax()
        Dim f = Hauptfenster()
        Waehlen(f, "Lokomotiven-#-Diesellokomotiven", "Diesellok V 100")
        ' The percentage applies to the original, not to the shown 1100: 1000 less 20 % is 800.
        Schieben(f.tcb_Leistung, -20)
        Assert.Equal({"800", "-20 %", "21 km/h"}, {f.txt_Leistung.Text, f.l_Ps.Text, f.lbl_Vmax.Text})
        ' Gear 0.1 plus 20 % is 0.12, and Vmax follows from 21 to 19 km/h.
        Schieben(f.t_Stufe2, 20)
        Assert.Equal({"0,12", "20 %", "19 km/h"}, {f.txt_Stufe2.Text, f.l_g2.Text, f.lbl_Vmax.Text})
    End Sub

    <Fact>
    Public Sub Speichern_schreibt_Override_Abschnitte_und_liest_sie_wieder()
        Dim Lok As String = Path.Combine(Schiene, "Dampfloks", "BR_01.ini")
        Dim Wagen As String = Path.Combine(Schiene, "Gueterwagen", "G10.ini")
        Dim Vorher = {File.ReadAllBytes(Lok), File.ReadAllBytes(Wagen)}
        Try
            Dim f = Hauptfenster()
            Waehlen(f, "Lokomotiven-#-Dampflokomotiven", "Dampflok BR 01")
            Schieben(f.tcb_Gewicht, 10)
            f.btn_speichern_1.PerformClick()
            ' Weight 108.5 plus 10 % is 119.35. Each value is written with a dot and two decimals,
            ' and the gears are written as Count and Gear1 under Override_Vehicle_Transmission.
            Assert.Equal("[FileInfo]|Name_GER=Dampflok BR 01|[Override_Vehicle]|Weight=119.35|MaxBreaks=160.00|Breaks=120.00|" &
                         "[Override_Vehicle_Motor]|Power=1840.00|RatioValue_U1=600.00|RatioValue_U2=1200.00|RatioValue_U3=1800.00|" &
                         "[Override_Vehicle_Transmission]|Count=1|Gear1=0.10|", Replace(File.ReadAllText(Lok), vbCrLf, "|"))
            ' Selecting the model again reads the saved 119.35 back and derives 10 % against the
            ' preview's 108.5.
            Waehlen(f, "Lokomotiven-#-Dampflokomotiven", "Dampflok BR 01")
            Assert.Equal({"119,35", "10 %"}, {f.txt_Gewicht.Text, f.l_wertG.Text})
            Waehlen(f, "Wagen-#-Güterwagen", "Gedeckter Güterwagen G 10")
            f.btn_speichern_1.PerformClick()
            ' The wagon gets only the Override_Vehicle section. The file is read as code page 1252
            ' because of the ü in its name.
            Assert.Equal("[FileInfo]|Name_GER=Gedeckter Güterwagen G 10|[Override_Vehicle]|Weight=9.50|MaxBreaks=30.00|Breaks=20.00|", Replace(File.ReadAllText(Wagen, Text.Encoding.GetEncoding(1252)), vbCrLf, "|"))
        Finally
            File.WriteAllBytes(Lok, Vorher(0))
            File.WriteAllBytes(Wagen, Vorher(1))
        End Try
    End Sub

    <Fact>
    Public Sub Speichern_verschiebt_Modell_aus_dem_unp_Ordner()
        Dim Unp As String = Path.Combine(Stub, "Resourcen.unp", "Rollmaterial", "Schiene", "Dieselloks", "V200")
        Dim Ziel As String = Path.Combine(Schiene, "Dieselloks", "V200")
        Dim Vorher As Byte() = File.ReadAllBytes(Unp & ".ini")
        Try
            Dim f = Hauptfenster()
            Waehlen(f, "Lokomotiven-#-Diesellokomotiven", "Diesellok V 200")
            ' Before saving, the preview loads the model from the Resourcen.unp folder.
            Assert.Contains("Resourcen.unp", f.AxVorschauX1.FileName)
            Assert.Equal("1620", f.txt_Leistung.Text)
            f.btn_speichern_1.PerformClick()
            ' Saving moves the model to the same place under Resourcen, so both files leave the
            ' unp folder.
            Assert.False(File.Exists(Unp & ".ini") OrElse File.Exists(Unp & ".3dm"))
            Assert.True(File.Exists(Ziel & ".3dm"))
            Assert.Contains("[Override_Vehicle_Transmission]" & vbCrLf & "Count=3" & vbCrLf & "Gear1=0.30", File.ReadAllText(Ziel & ".ini"))
            ' Resetting to the originals shows no message and sets the sliders back to 0.
            Assert.Null(Meldung(Sub() f.btn_O_1.PerformClick()))
            Assert.Equal({"80", "1620", "0,3"}, {f.txt_Gewicht.Text, f.txt_Leistung.Text, f.txt_Stufe1.Text})
            Assert.Equal({0, 0}, {f.tcb_Gewicht.Value, f.tcb_Leistung.Value})
            Waehlen(f, "Lokomotiven-#-Diesellokomotiven", "Diesellok V 200")
            Assert.DoesNotContain(".unp", f.AxVorschauX1.FileName)
            Assert.Equal("1620", f.txt_Leistung.Text)
        Finally
            If File.Exists(Ziel & ".3dm") Then File.Move(Ziel & ".3dm", Unp & ".3dm")
            If File.Exists(Ziel & ".ini") Then File.Delete(Ziel & ".ini")
            File.WriteAllBytes(Unp & ".ini", Vorher)
        End Try
    End Sub

    <Fact>
    Public Sub Original_Werte_kommen_wieder_aus_der_Vorschau()
        Dim f = Hauptfenster()
        Waehlen(f, "Lokomotiven-#-Diesellokomotiven", "Diesellok V 100")
        f.btn_O_1.PerformClick()
        Assert.Equal({"62", "1000", "0,1"}, {f.txt_Gewicht.Text, f.txt_Leistung.Text, f.txt_Stufe2.Text})
        Assert.Equal({0, 0}, {f.tcb_Gewicht.Value, f.t_Stufe2.Value})
        ' Resetting changes only the form: the INI still holds the saved weight.
        Assert.Contains("Weight=74.40", File.ReadAllText(Path.Combine(Schiene, "Dieselloks", "V100.ini")))
    End Sub
End Class
