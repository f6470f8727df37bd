' Checks the manual menu item in two setups. With PathReader in Parameter_310.txt pointed at a
' shell script, the click hands the script the PDF path. With the file left as it is, the click
' reports E-C01-P9300. The first test restores the parameter file in Finally, so tests after it
' start from the original file.
Imports System.IO
Imports ZALLAVIA

Public Class HandbuchTests

    <Fact>
    Public Sub Handbuch_oeffnet_das_Handbuch_mit_dem_Leser_aus_Parameter_310()
        Dim Parameter As String = Umgebung.Datei("Einstellungen", "Parameter_310.txt")
        Dim Vorher As String = File.ReadAllText(Parameter)
        ' The blank in the script name is why the chmod argument and the script's output path are
        ' quoted.
        Dim Leser As String = Path.Combine(Umgebung.Installation(), "Leser mit Blank.sh")
        Dim Geoeffnet As String = Leser & ".txt"
        Dim Haupt As Form0 = Nothing
        ' A reader that notes the file it is handed.
        File.WriteAllText(Leser, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Geoeffnet & """" & vbLf)
        Process.Start("chmod", "+x """ & Leser & """").WaitForExit()
        File.Delete(Geoeffnet)
        ' Replace changes nothing unless the file holds exactly this PathReader line.
        File.WriteAllText(Parameter, Vorher.Replace("PathReader=C:\Programme\Adobe\Reader 10.0\Reader\AcroRd32.exe", "PathReader=" & Leser))
        Try
            Haupt = Umgebung.Starten()
            Assert.Equal({"E-G01-P9300"}, Umgebung.Meldungen)
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "HandbuchToolStripMenuItem"))
            Assert.Empty(Umgebung.Meldungen)
            ' The script runs as its own process, so its output file is polled at most 100 times
            ' at 100 ms, about 10 s, and the loop ends once the file has text.
            For i As Integer = 1 To 100
                If File.Exists(Geoeffnet) AndAlso File.ReadAllText(Geoeffnet) <> "" Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(Umgebung.Datei("PlanEx_GBSE10.pdf"), File.ReadAllText(Geoeffnet).Trim())
            Assert.True(File.Exists(Umgebung.Datei("PlanEx_GBSE10.pdf")))
        Finally
            File.WriteAllText(Parameter, Vorher)
            If Haupt IsNot Nothing Then Haupt.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Handbuch_ohne_Leser_meldet_ihn()
        Dim Haupt As Form0 = Umgebung.Starten()
        Try
            Umgebung.Antworten(Sub() Umgebung.Klicken(Haupt, "HandbuchToolStripMenuItem"))
            Assert.Equal({"E-C01-P9300"}, Umgebung.Meldungen)
        Finally
            Haupt.Dispose()
        End Try
    End Sub

End Class
