' Handles the main form's sliders and help menu. Each slider handler passes its new position, its
' paired text box and a shared field to WerteSetzen. It then shows the position as a percentage
' and recomputes the shared Vmax from the wheel radius and the power, brake-force and three speed
' text boxes. The menu handlers start the interactive update and open the bundled PDF manual.
Imports updateSystemDotNet

Partial Public Class frm_Haupt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Order matters here: txt_Drehzahl3 goes to WerteSetzen first and is then read for Vmax, so
    ''' the figure reflects whatever text WerteSetzen left in it. Each CSng on a text box raises
    ''' InvalidCastException if that box holds non-numeric text. It parses with the current culture,
    ''' so "1,5" becomes 1.5 under German settings.
    ''' </summary>
    Private Sub tcb_Drehzahl3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcb_Drehzahl3.Scroll
        WerteSetzen(tcb_Drehzahl3.Value, txt_Drehzahl3, XfRatioU3)
        ' The raw slider position gets a percent sign, e.g. 75 becomes "75 %".
        l_D3.Text = tcb_Drehzahl3.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        ' Vmax is a form-level value shared by all slider handlers; the label shows it with its
        ' unit, e.g. 120 gives "120 km/h".
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    ''' <summary>
    ''' The gear sliders repeat the steps of tcb_Drehzahl3_Scroll with XfGear1 to XfGear10. No gear
    ''' text box is among the arguments of VmaxBerechnen, so the recomputed Vmax depends only on
    ''' radius, power, brake force and the three speed boxes.
    ''' </summary>
    Private Sub t_Stufe1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe1.Scroll
        WerteSetzen(t_Stufe1.Value, txt_Stufe1, XfGear1)
        l_g1.Text = t_Stufe1.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe2.Scroll
        WerteSetzen(t_Stufe2.Value, txt_Stufe2, XfGear2)
        l_g2.Text = t_Stufe2.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe3_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe3.Scroll
        WerteSetzen(t_Stufe3.Value, txt_Stufe3, XfGear3)
        l_g3.Text = t_Stufe3.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe4_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe4.Scroll
        WerteSetzen(t_Stufe4.Value, txt_Stufe4, XfGear4)
        l_g4.Text = t_Stufe4.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe5_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe5.Scroll
        WerteSetzen(t_Stufe5.Value, txt_Stufe5, XfGear5)
        l_g5.Text = t_Stufe5.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe6_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe6.Scroll
        WerteSetzen(t_Stufe6.Value, txt_Stufe6, XfGear6)
        l_g6.Text = t_Stufe6.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe7_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe7.Scroll
        WerteSetzen(t_Stufe7.Value, txt_Stufe7, XfGear7)
        l_g7.Text = t_Stufe7.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe8_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe8.Scroll
        WerteSetzen(t_Stufe8.Value, txt_Stufe8, XfGear8)
        l_g8.Text = t_Stufe8.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe9_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe9.Scroll
        WerteSetzen(t_Stufe9.Value, txt_Stufe9, XfGear9)
        l_g9.Text = t_Stufe9.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub t_Stufe10_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t_Stufe10.Scroll
        WerteSetzen(t_Stufe10.Value, txt_Stufe10, XfGear10)
        l_g10.Text = t_Stufe10.Value & " %"
        Vmax = VmaxBerechnen(XfWheelRadius, CSng(txt_Leistung.Text), CSng(txt_Bremskraft.Text), CSng(txt_Drehzahl1.Text), CSng(txt_Drehzahl2.Text), CSng(txt_Drehzahl3.Text))
        lbl_Vmax.Text = Vmax & " km/h"
    End Sub

    Private Sub mnu_Upgrade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Upgrade.Click
        ' Hands the whole update flow to the updateSystemDotNet controller placed on the form;
        ' this handler does nothing before or after it.
        UpdateController1.updateInteractive()
    End Sub

    Private Sub mnu_Doku_Click(sender As System.Object, e As System.EventArgs) Handles mnu_Doku.Click
        Try
            ' StartupPath has no trailing separator, hence the leading backslash. Process.Start
            ' opens the file with whatever program Windows associates with .pdf.
            System.Diagnostics.Process.Start(System.Windows.Forms.Application.StartupPath & "\Doku_und_Hinweise.pdf")
        Catch ex As System.Exception
            ' One catch covers both a missing PDF association and a missing file, so the German
            ' message names both causes; the click then simply ends.
            MsgBox("Sie haben wahrscheinlich keinen PDF-Reader auf Ihrem Rechner installiert. Versuchen Sie später erneut, nachdem Sie einen PDF-Reader installiert haben. Eventuell liegt das zu öffnende Dokument auch nicht vor.", MsgBoxStyle.Critical, "Fehler")
        End Try
    End Sub

End Class
