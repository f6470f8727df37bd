' Lets the user pick a vehicle model from a list, preview it and edit its weight, brake, motor and
' gear values, then write those values as overrides into an INI file beside the model file.
' Selecting an entry clears the editor, works out the model and INI paths and starts a 1500 ms
' timer. The tick hands the preview's file to Original_Lesen and then Achsen_Lesen. Trackbar
' scrolls turn a percentage into a field value through WerteSetzen and recompute the top speed.
' The save buttons write to DateinameINI, first moving the files out of the ".unp" location when
' the path contains it. Dateiname3DM, DateinameINI and OriginalLesen are shared between selection,
' save and reset, so save and reset act on whatever entry was last selected.
Imports System.IO
Imports updateSystemDotNet.Controller
Imports Microsoft.Win32
Partial Public Class frm_Haupt
    Inherits System.Windows.Forms.Form

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Clearing the flag and disabling the tab here means the reset and the delayed read below
        ' always start from a clean editor, even when the selection is only being cleared.
        OriginalLesen = False
        Tab_Eigenschaften.Enabled = False
        EigenschaftenZuruecksetzen()
        If ListView1.SelectedItems.Count = 1 Then
            ' The ".unp" candidate is the resource path, then ".unp", then the relative file name
            ' from the second column. If both this file and the plain one below exist, the second
            ' block runs later and overwrites every field, so the plain path wins.
            If File.Exists(EEP_ResourcenPfad & ".unp" & ListView1.SelectedItems(0).SubItems(1).Text) = True Then
                AxVorschauX1.FileName = EEP_ResourcenPfad & ".unp" & ListView1.SelectedItems(0).SubItems(1).Text
                Dateiname3DM = EEP_ResourcenPfad & ".unp" & ListView1.SelectedItems(0).SubItems(1).Text
                ' The whole path is upper-cased before Replace, so DateinameINI is always upper
                ' case. Replace changes every ".3DM" in it: "...\LOK.3dm" becomes "...\LOK.INI".
                DateinameINI = Replace(UCase(Dateiname3DM), ".3DM", ".INI")
                lbl_Pfad.Text = PfadWert & ListView1.SelectedItems(0).SubItems(0).Text
            End If

            If File.Exists(EEP_ResourcenPfad & ListView1.SelectedItems(0).SubItems(1).Text) = True Then
                AxVorschauX1.FileName = EEP_ResourcenPfad & ListView1.SelectedItems(0).SubItems(1).Text
                Dateiname3DM = EEP_ResourcenPfad & ListView1.SelectedItems(0).SubItems(1).Text
                DateinameINI = Replace(UCase(Dateiname3DM), ".3DM", ".INI")
                lbl_Pfad.Text = PfadWert & ListView1.SelectedItems(0).SubItems(0).Text
            End If

            ' The property read is deferred by 1500 ms rather than done inside the selection
            ' event. The tick stops the timer, so each Start produces one read.
            Timer1.Interval() = 1500
            Timer1.Start()

        Else
            ' Reached when no entry or several entries are selected, and the preview is pointed at
            ' Dummy.
            AxVorschauX1.FileName() = Dummy
        End If

        ' This also holds for a multi-selection, and then the first selected item supplies the
        ' name and path.
        If ListView1.SelectedIndices.Count > 0 Then
            GewaehlterEintrag = ListView1.SelectedItems(0).Text
            GewaehlterEintragEEP = ListView1.SelectedItems(0).Text
            GewaehltePfadEEP = EEP_ResourcenPfad & ListView1.SelectedItems(0).SubItems(1).Text
            ListView1.ShowItemToolTips = True

        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first makes the tick one-shot, so the files are not read again every 1500 ms.
        Timer1.Stop()
        Original_Lesen(AxVorschauX1.FileName)
        Achsen_Lesen(AxVorschauX1.FileName)
    End Sub

    Private Sub frm_Haupt_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        grp_Auswahl.Top = 30
        grp_Auswahl.Left = 20
        ' The group box fills a fixed share of the form. A form 800 high and 1000 wide gives a
        ' height of 800*0.92-30 = 706 and a width of 1000*0.97-20 = 950.
        grp_Auswahl.Height = (Me.Height * 0.92) - (grp_Auswahl.Top)
        grp_Auswahl.Width = (Me.Width * 0.97) - (grp_Auswahl.Left)

        SplitContainer1.Left = 10
        SplitContainer1.Top = 15
        SplitContainer1.Width = 250
        SplitContainer1.Height = grp_Auswahl.Bottom - grp_Auswahl.Top - ListView1.Top - 30
        ' The splitter sits at 70% of the container height, which gives the upper panel the larger
        ' part.
        SplitContainer1.SplitterDistance = SplitContainer1.Height * 0.7
        Try
            ' Any exception thrown while placing or styling the ActiveX preview is swallowed, so
            ' the rest of the layout still runs. With a group width of 950 the preview is a
            ' 220x220 square at x = 710.
            AxVorschauX1.SetBounds(grp_Auswahl.Width - 240, (SplitContainer1.Top) + 80, 220, 220)
            AxVorschauX1.BackColor = Color.LightGray
            AxVorschauX1.BorderStyle = 1
        Catch
        End Try

        Pic_Trend.Left = grp_Auswahl.Width - 240
        Pic_Trend.Top = SplitContainer1.Top
        Tab_Eigenschaften.Left = SplitContainer1.Left + SplitContainer1.Width + 10
        Tab_Eigenschaften.Top = SplitContainer1.Top + 60
        ' The tab takes the group width minus 530. A group width of 950 gives 420.
        Tab_Eigenschaften.Width = grp_Auswahl.Width - 530
        Tab_Eigenschaften.Height = grp_Auswahl.Bottom - grp_Auswahl.Top - ListView1.Top - 90

        tcb_Gewicht.Left = 150
        ' Each trackbar starts at x = 150 and leaves 100 pixels on the right for its text box. A
        ' tab width of 420 gives a width of 170 and puts the box at 150+170+10 = 330.
        tcb_Gewicht.Width = Tab_Eigenschaften.Width - tcb_Gewicht.Left - 100
        txt_Gewicht.Left = tcb_Gewicht.Left + tcb_Gewicht.Width + 10


        tcb_Bremskraft.Left = 150
        tcb_Bremskraft.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Bremskraft.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        tcb_MaxBremse.Left = 150
        tcb_MaxBremse.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_MaxBremse.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        tcb_Leistung.Left = 150
        tcb_Leistung.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Leistung.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        tcb_Drehzahl1.Left = 150
        tcb_Drehzahl1.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Drehzahl1.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        tcb_Drehzahl2.Left = 150
        tcb_Drehzahl2.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Drehzahl2.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        tcb_Drehzahl3.Left = 150
        tcb_Drehzahl3.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Drehzahl3.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        btn_speichern_1.Left = 20
        btn_speichern_1.Top = Tab_Eigenschaften.Height - 70
        ' Save and restore buttons split the tab width into two halves, each inset 20 to 30
        ' pixels, both 70 pixels above the tab bottom. The same pair is placed on each of the
        ' three tabs.
        btn_speichern_1.Width = (Tab_Eigenschaften.Width / 2) - btn_speichern_1.Left - 30

        btn_O_1.Left = (Tab_Eigenschaften.Width / 2) + 30
        btn_O_1.Top = Tab_Eigenschaften.Height - 70
        btn_O_1.Width = (Tab_Eigenschaften.Width / 2) - btn_speichern_1.Left - 30

        btn_speichern_2.Left = 20
        btn_speichern_2.Top = Tab_Eigenschaften.Height - 70
        btn_speichern_2.Width = (Tab_Eigenschaften.Width / 2) - btn_speichern_1.Left - 30

        btn_O_2.Left = (Tab_Eigenschaften.Width / 2) + 30
        btn_O_2.Top = Tab_Eigenschaften.Height - 70
        btn_O_2.Width = (Tab_Eigenschaften.Width / 2) - btn_speichern_2.Left - 30


        btn_Speichern_3.Left = 20
        btn_Speichern_3.Top = Tab_Eigenschaften.Height - 70
        btn_Speichern_3.Width = (Tab_Eigenschaften.Width / 2) - btn_speichern_1.Left - 30

        btn_O_3.Left = (Tab_Eigenschaften.Width / 2) + 30
        btn_O_3.Top = Tab_Eigenschaften.Height - 70
        btn_O_3.Width = (Tab_Eigenschaften.Width / 2) - btn_Speichern_3.Left - 30

        t_Stufe1.Left = 150
        t_Stufe1.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe1.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe2.Left = 150
        t_Stufe2.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe2.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe3.Left = 150
        t_Stufe3.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe3.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe4.Left = 150
        t_Stufe4.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe4.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe5.Left = 150
        t_Stufe5.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe5.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe6.Left = 150
        t_Stufe6.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe6.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe7.Left = 150
        t_Stufe7.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe7.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe8.Left = 150
        t_Stufe8.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe8.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe9.Left = 150
        t_Stufe9.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe9.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        t_Stufe10.Left = 150
        t_Stufe10.Width = Tab_Eigenschaften.Width - tcb_Bremskraft.Left - 100
        txt_Stufe10.Left = tcb_Bremskraft.Left + tcb_Bremskraft.Width + 10

        ' The percentage labels are centred over the weight trackbar, minus 10. Left 150 and width
        ' 170 give 150+85-10 = 225. Fractional results are converted to Integer when assigned.
        l_wertG.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_WertBreaks.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_WertMaxBreaks.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_Ps.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_D1.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_D2.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_D3.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g1.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g2.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g3.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g4.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g5.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g6.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g7.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g8.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g9.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10
        l_g10.Left = tcb_Gewicht.Left + (tcb_Gewicht.Width / 2) - 10


    End Sub

    ''' <summary>
    ''' End stops the process at once, without raising the form's closing events.
    ''' </summary>
    Private Sub mnu_Beenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnu_Beenden.Click

        End

    End Sub
    ''' <summary>
    ''' Puts every slider, text box and percentage label back to zero, so values from the previous
    ''' model never show while the new one is loading. The integer 0 assigned to Text becomes the
    ''' string "0".
    ''' </summary>
    Private Sub EigenschaftenZuruecksetzen()
        lbl_Vmax.Text = "0 km/h"

        tcb_Bremskraft.Value = 0
        tcb_Gewicht.Value = 0
        tcb_MaxBremse.Value = 0
        tcb_Leistung.Value = 0
        tcb_Drehzahl1.Value = 0
        tcb_Drehzahl2.Value = 0
        tcb_Drehzahl3.Value = 0

        t_Stufe1.Value = 0
        t_Stufe2.Value = 0
        t_Stufe3.Value = 0
        t_Stufe4.Value = 0
        t_Stufe5.Value = 0
        t_Stufe6.Value = 0
        t_Stufe7.Value = 0
        t_Stufe8.Value = 0
        t_Stufe9.Value = 0
        t_Stufe10.Value = 0


        txt_Bremskraft.Text = 0
        txt_Gewicht.Text = 0
        txt_MaxBremse.Text = 0
        txt_Leistung.Text = 0
        txt_Drehzahl1.Text = 0
        txt_Drehzahl2.Text = 0
        txt_Drehzahl3.Text = 0
        txt_Stufe1.Text = 0
        txt_Stufe2.Text = 0
        txt_Stufe3.Text = 0
        txt_Stufe4.Text = 0
        txt_Stufe5.Text = 0
        txt_Stufe6.Text = 0
        txt_Stufe7.Text = 0
        txt_Stufe8.Text = 0
        txt_Stufe9.Text = 0
        txt_Stufe10.Text = 0

        l_wertG.Text = "0 %"
        l_WertBreaks.Text = "0 %"
        l_WertMaxBreaks.Text = "0 %"
        l_Ps.Text = "0 %"
        l_D1.Text = "0 %"
        l_D2.Text = "0 %"
        l_D3.Text = "0 %"
        l_g1.Text = "0 %"
        l_g2.Text = "0 %"
        l_g3.Text = "0 %"
        l_g4.Text = "0 %"
        l_g5.Text = "0 %"
        l_g6.Text = "0 %"
        l_g7.Text = "0 %"
        l_g8.Text = "0 %"
        l_g9.Text = "0 %"
        l_g10.Text = "0 %"

    End Sub

    ''' <summary>
    ''' Each scroll handler follows the same three steps: WerteSetzen turns the slider percentage
    ''' into a value in the text box, using the matching reference value; the percentage label is
    ''' updated; the top speed is recomputed from the current text box contents.
    ''' </summary>
    Private Sub tcb_Gewicht_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcb_Gewicht.Scroll

        WerteSetzen(tcb_Gewicht.Value, txt_Gewicht, XfWeight)
        l_wertG.Text = tcb_Gewicht.Value & " %"
        ' VmaxBerechnen takes the wheel radius, power, brake and the three ratio fields. Weight is
        ' not among its inputs, so the new weight itself does not enter this result.
        Vmax = VmaxBerechnen(XfWheelRadius, txt_Leistung.Text, txt_Bremskraft.Text, txt_Drehzahl1.Text, txt_Drehzahl2.Text, txt_Drehzahl3.Text)
        lbl_Vmax.Text = Vmax & " km/h"

    End Sub

    ''' <summary>
    ''' Same three steps as for weight, with the brake slider, its text box and reference value
    ''' XfBreaks.
    ''' </summary>
    Private Sub tcb_Bremskraft_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcb_Bremskraft.Scroll
        WerteSetzen(tcb_Bremskraft.Value, txt_Bremskraft, XfBreaks)
        l_WertBreaks.Text = tcb_Bremskraft.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, txt_Leistung.Text, txt_Bremskraft.Text, txt_Drehzahl1.Text, txt_Drehzahl2.Text, txt_Drehzahl3.Text)
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    ''' <summary>
    ''' Same three steps for the maximum brake value, with reference value XfMaxBreaks.
    ''' </summary>
    Private Sub tcb_MaxBremse_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcb_MaxBremse.Scroll
        WerteSetzen(tcb_MaxBremse.Value, txt_MaxBremse, XfMaxBreaks)
        l_WertMaxBreaks.Text = tcb_MaxBremse.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, txt_Leistung.Text, txt_Bremskraft.Text, txt_Drehzahl1.Text, txt_Drehzahl2.Text, txt_Drehzahl3.Text)

        lbl_Vmax.Text = Vmax & " km/h"

    End Sub

    ''' <summary>
    ''' Writes the editor values into DateinameINI and relocates the files first when needed. The
    ''' restore buttons on the other tabs do not call this, so nothing is written until a save
    ''' button is pressed.
    ''' </summary>
    Private Sub btn_speichern_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_speichern_1.Click

        ' When the INI path contains ".UNP", the model was selected from the ".unp" location.
        ' Before writing, the INI and 3DM files are moved to the same path with ".UNP" removed.
        ' That is the path the plain-path branch of the selection handler would build.
        Dim Datum3DM As DateTime = File.GetCreationTime(Dateiname3DM)
        Dim DatumINI As DateTime = File.GetCreationTime(DateinameINI)
        Dim xEndung As Boolean = UCase(DateinameINI.Contains(".UNP"))
        Dim xDateiINI As String
        Dim xDateiDateiname3DM As String
        Dim xDateinameINI As DateTime
        Dim xDateiname3DM As DateTime
        Dim lenPath As Integer
        Dim shortPath As String

        If xEndung = True Then
            'Unbedingt den Punkt incl. sind die Endungen immer Großbuchstaben!
            Dateiname3DM = UCase(Dateiname3DM)
            DateinameINI = UCase(DateinameINI)
            ' Kernel32.Pfad is applied to both upper-cased names. Its results become the move
            ' sources and the base for the target names.
            xDateiINI = Kernel32.Pfad(DateinameINI)
            xDateiDateiname3DM = Kernel32.Pfad(Dateiname3DM)
            xDateinameINI = File.GetCreationTime(xDateiINI)
            xDateiname3DM = File.GetCreationTime(xDateiDateiname3DM)
            ' The comparison ignores case and removes every ".UNP" in the path. "C:\R.UNP\LOK.INI"
            ' becomes "C:\R\LOK.INI".
            DateinameINI = Replace(xDateiINI, ".UNP", "", Compare:=CompareMethod.Text)
            Dateiname3DM = Replace(xDateiDateiname3DM, ".UNP", "", Compare:=CompareMethod.Text)
            ' InStrRev gives the position of the last backslash, and Left keeps the folder
            ' including that backslash. "C:\R\LOK.INI" gives 5 and "C:\R\". When that folder does
            ' not exist, nothing is moved, but the writes below still use the target path.
            lenPath = InStrRev(DateinameINI, "\")
            shortPath = Strings.Left(DateinameINI, lenPath)
            If Directory.Exists(shortPath) Then
                ' The INI file is moved only if no file sits at the target yet and the source
                ' exists. An INI file already at the target is kept and written to.
                If File.Exists(DateinameINI) = False AndAlso File.Exists(xDateiINI) Then
                    System.IO.File.Move(xDateiINI, DateinameINI)
                End If
                'ganzer Dateiname3DM
                If File.Exists(Dateiname3DM) = False Then
                    System.IO.File.Move(xDateiDateiname3DM, Dateiname3DM)
                End If
            End If
        End If

        ' Weight, maximum brake and brake go to the Override_Vehicle section on every save,
        ' whatever kind of vehicle it is.
        INI_Schreiben(DateinameINI, "Override_Vehicle", "Weight", txt_Gewicht.Text)
        INI_Schreiben(DateinameINI, "Override_Vehicle", "MaxBreaks", txt_MaxBremse.Text)

        INI_Schreiben(DateinameINI, "Override_Vehicle", "Breaks", txt_Bremskraft.Text)

        ' Motor values are written only when fPower is positive, so a vehicle without power gets
        ' no Override_Vehicle_Motor entries.
        If fPower > 0 Then
            INI_Schreiben(DateinameINI, "Override_Vehicle_Motor", "Power", txt_Leistung.Text)
            INI_Schreiben(DateinameINI, "Override_Vehicle_Motor", "RatioValue_U1", txt_Drehzahl1.Text)
            INI_Schreiben(DateinameINI, "Override_Vehicle_Motor", "RatioValue_U2", txt_Drehzahl2.Text)
            INI_Schreiben(DateinameINI, "Override_Vehicle_Motor", "RatioValue_U3", txt_Drehzahl3.Text)
        End If
        ' Count is written first, then one GearN key per existing gear, up to ten. With iGearCnt =
        ' 3, Count=3 and Gear1 to Gear3 are written. Above ten, Count keeps the full number but
        ' only Gear1 to Gear10 are written.
        If iGearCnt > 0 Then 'Also wenn das Fahrzeug Gänge hat
            INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Count", iGearCnt)
            If iGearCnt >= 1 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear1", txt_Stufe1.Text)
            End If
            If iGearCnt >= 2 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear2", txt_Stufe2.Text)
            End If
            If iGearCnt >= 3 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear3", txt_Stufe3.Text)
            End If
            If iGearCnt >= 4 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear4", txt_Stufe4.Text)
            End If
            If iGearCnt >= 5 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear5", txt_Stufe5.Text)
            End If
            If iGearCnt >= 6 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear6", txt_Stufe6.Text)
            End If
            If iGearCnt >= 7 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear7", txt_Stufe7.Text)
            End If
            If iGearCnt >= 8 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear8", txt_Stufe8.Text)
            End If
            If iGearCnt >= 9 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear9", txt_Stufe9.Text)
            End If
            If iGearCnt >= 10 Then
                INI_Schreiben(DateinameINI, "Override_Vehicle_Transmission", "Gear10", txt_Stufe10.Text)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the values from the model itself. The editor is cleared, OriginalLesen is set True
    ''' and Achsen_Lesen runs on the current model right away, with no timer. The flag stays True
    ''' until the next selection clears it.
    ''' </summary>
    Private Sub btn_O_1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_O_1.Click
        Tab_Eigenschaften.Enabled = False
        EigenschaftenZuruecksetzen()
        OriginalLesen = True
        Achsen_Lesen(Dateiname3DM)

    End Sub

    Private Sub btn_O_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_O_2.Click
        ' The second and third tabs reuse the first tab's handler. Nothing is passed for sender
        ' and e, and the handler does not use them.
        btn_O_1_Click(Nothing, Nothing)
    End Sub

    Private Sub btn_O_3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_O_3.Click
        btn_O_1_Click(Nothing, Nothing)
    End Sub

    Private Sub btn_speichern_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_speichern_2.Click
        ' All three save buttons go through the same handler, so every tab writes the complete set
        ' of values, not just its own fields.
        btn_speichern_1_Click(Nothing, Nothing)
    End Sub

    Private Sub btn_Speichern_3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Speichern_3.Click
        btn_speichern_1_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Same three steps for power, with reference value XfPower. The new power is one of the inputs
    ''' to VmaxBerechnen, so the top speed changes directly.
    ''' </summary>
    Private Sub tcb_Leistung_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcb_Leistung.Scroll
        WerteSetzen(tcb_Leistung.Value, txt_Leistung, XfPower)
        l_Ps.Text = tcb_Leistung.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, txt_Leistung.Text, txt_Bremskraft.Text, txt_Drehzahl1.Text, txt_Drehzahl2.Text, txt_Drehzahl3.Text)

        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    ''' <summary>
    ''' Same three steps for the first ratio value, with reference value XfRatioU1. The result is an
    ''' input to VmaxBerechnen.
    ''' </summary>
    Private Sub tcb_Drehzahl1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcb_Drehzahl1.Scroll
        WerteSetzen(tcb_Drehzahl1.Value, txt_Drehzahl1, XfRatioU1)
        l_D1.Text = tcb_Drehzahl1.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, txt_Leistung.Text, txt_Bremskraft.Text, txt_Drehzahl1.Text, txt_Drehzahl2.Text, txt_Drehzahl3.Text)

        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    ''' <summary>
    ''' Same three steps for the second ratio value, with reference value XfRatioU2.
    ''' </summary>
    Private Sub tcb_Drehzahl2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcb_Drehzahl2.Scroll
        WerteSetzen(tcb_Drehzahl2.Value, txt_Drehzahl2, XfRatioU2)
        l_D2.Text = tcb_Drehzahl2.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, txt_Leistung.Text, txt_Bremskraft.Text, txt_Drehzahl1.Text, txt_Drehzahl2.Text, txt_Drehzahl3.Text)
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

End Class
