''' <summary>
''' Loads a vehicle's weight, brake forces, engine power, three engine speeds, gear count and up to
''' ten gear ratios into shared fields and the main form, and converts between those values and
''' percentage sliders. Original_Lesen fills the X-prefixed fields with the preview control's values
''' as a baseline. Achsen_Lesen then fills the plain fields, either from the preview control or from
''' override sections of the INI file named by DateinameINI. It writes them to the form, shows only
''' the gears that have a ratio, and sets each slider to the percent deviation from the baseline.
''' Original_Lesen has to run first: otherwise every baseline field is 0, no slider is set and the
''' top-speed estimate uses a wheel radius of 0. WerteSetzen turns a slider percent back into an
''' absolute value, and INI_Schreiben writes values in a form that IniLesenVehicle reads back.
''' </summary>
Module Module2
    ''' <summary>
    ''' Plain f-prefixed fields hold the values currently shown and edited. Achsen_Lesen loads them
    ''' from the preview control or from the INI override sections and copies them into the form's
    ''' textboxes.
    ''' </summary>
    Public fPower As Single
    Public fRatioU1 As Single
    Public fRatioU2 As Single
    Public fRatioU3 As Single
    ''' <summary>
    ''' X-prefixed fields hold the baseline reported by the preview control and are filled by
    ''' Original_Lesen. Each slider shows its plain field as a percent deviation from the X field of
    ''' the same name.
    ''' </summary>
    Public XfPower As Single
    Public XfRatioU1 As Single
    Public XfRatioU2 As Single
    Public XfRatioU3 As Single
    Public fWeight As Single
    Public fMaxBreaks As Single
    Public fBreaks As Single
    ''' <summary>
    ''' The bumper values are filled only by the GetVehicleInfo calls; no INI key, textbox or slider
    ''' in this module uses them.
    ''' </summary>
    Public fFrontBumper As Single
    Public fBackBumper As Single

    Public XfWeight As Single
    Public XfMaxBreaks As Single
    Public XfBreaks As Single
    Public XfFrontBumper As Single
    Public XfBackBumper As Single

    ''' <summary>
    ''' Receives CBool of each preview-control call's return value, so each call overwrites the
    ''' previous one.
    ''' </summary>
    Public iRet As Boolean
    ''' <summary>
    ''' Number of gears. VmaxBerechnen uses it to pick the highest gear's textbox, and only the
    ''' values 1 to 10 select one.
    ''' </summary>
    Public iGearCnt As Integer
    Public XiGearCnt As Integer
    ''' <summary>
    ''' Only the preview-control calls set the wheel radius. The INI path leaves it at 0, and the
    ''' top-speed estimate takes XfWheelRadius instead.
    ''' </summary>
    Public fWheelRadius As Single
    ''' <summary>
    ''' Ten fixed gear slots. A ratio of 0 marks an unused gear, whose slider, textbox and labels
    ''' Achsen_Lesen hides.
    ''' </summary>
    Public fGear1 As Single
    Public fGear2 As Single
    Public fGear3 As Single
    Public fGear4 As Single
    Public fGear5 As Single
    Public fGear6 As Single
    Public fGear7 As Single
    Public fGear8 As Single
    Public fGear9 As Single
    Public fGear10 As Single

    Public XfWheelRadius As Single
    Public XfGear1 As Single
    Public XfGear2 As Single
    Public XfGear3 As Single
    Public XfGear4 As Single
    Public XfGear5 As Single
    Public XfGear6 As Single
    Public XfGear7 As Single
    Public XfGear8 As Single
    Public XfGear9 As Single
    Public XfGear10 As Single

    Public PfadWert As String = ""
    Public Dateiname3DM As String = ""
    ''' <summary>
    ''' Path of the INI file that Achsen_Lesen reads its override sections from. It has to be set
    ''' before Achsen_Lesen runs, because a file without the keys yields 0 for every value.
    ''' </summary>
    Public DateinameINI As String = ""

    ''' <summary>
    ''' When True, Achsen_Lesen takes every value from the preview control, even after reading the
    ''' INI overrides.
    ''' </summary>
    Public OriginalLesen As Boolean = False

    ''' <summary>
    ''' Last top speed from VmaxBerechnen, in km/h rounded to a whole number, as set by
    ''' Achsen_Lesen.
    ''' </summary>
    Public Vmax As Single = 0
    ''' <summary>
    ''' Estimates top speed from the highest gear's ratio, the wheel radius Rt and the values L, Fb,
    ''' u2 and u3. Achsen_Lesen passes the power text as L and the brake-force text as Fb.
    ''' </summary>
    Public Function VmaxBerechnen(Rt As Single, L As Single, Fb As Single, u1 As Single, u2 As Single, u3 As Single) As Single
        Dim vmax_n1, pm, fm As Single
        vmax_n1 = 0
        ' Only the highest gear counts: iGearCnt selects which textbox is read, and its text is
        ' converted to Single under the current culture, so non-numeric text throws. A count
        ' outside 1 to 10 leaves the ratio at 0.
        If iGearCnt = 1 Then
            vmax_n1 = frm_Haupt.txt_Stufe1.Text
        End If

        If iGearCnt = 2 Then
            vmax_n1 = frm_Haupt.txt_Stufe2.Text
        End If

        If iGearCnt = 3 Then
            vmax_n1 = frm_Haupt.txt_Stufe3.Text
        End If

        If iGearCnt = 4 Then
            vmax_n1 = frm_Haupt.txt_Stufe4.Text
        End If

        If iGearCnt = 5 Then
            vmax_n1 = frm_Haupt.txt_Stufe5.Text
        End If

        If iGearCnt = 6 Then
            vmax_n1 = frm_Haupt.txt_Stufe6.Text
        End If

        If iGearCnt = 7 Then
            vmax_n1 = frm_Haupt.txt_Stufe7.Text
        End If

        If iGearCnt = 8 Then
            vmax_n1 = frm_Haupt.txt_Stufe8.Text
        End If

        If iGearCnt = 9 Then
            vmax_n1 = frm_Haupt.txt_Stufe9.Text
        End If

        If iGearCnt = 10 Then
            vmax_n1 = frm_Haupt.txt_Stufe10.Text
        End If


        fm = 0

        ' Divides the ratio by the wheel circumference and scales by 100. For example, Rt = 0.5
        ' and a ratio of about 3.1416 give 3.1416 / 3.1416 * 100 = 100.
        pm = vmax_n1 / (2 * Math.PI * Rt) * 100

        ' With pm = 100, u3 = 6000, u2 = 3000 and Fb = L, this is (6000 - 3000 * 3000 / 6000) /
        ' 6000 = 4500 / 6000 = 0.75. With Fb = 0 it is 6000 / 6000 = 1.
        fm = (u3 - (u3 - u2) * u2 * Fb / (60 * pm * L)) / (60 * pm)

        ' 3.6 is the factor from m/s to km/h, matching the km/h label the caller writes. In the
        ' example, 0.75 becomes 2.7.
        fm = fm * 3.6

        ' Math.Round with 0 digits rounds halves to the even neighbour, so 2.7 gives 3 and 2.5
        ' gives 2.
        VmaxBerechnen = Math.Round(fm, 0)

    End Function

    ''' <summary>
    ''' Reads the preview control's current vehicle values into the X-prefixed baseline fields and
    ''' touches nothing on the form.
    ''' </summary>
    Public Sub Original_Lesen(Dateiname As String)
        ' Each baseline is reset to 0 first, so any value the control calls leave unset reads as
        ' 0. Achsen_Lesen then skips that slider, because it only updates a slider whose baseline
        ' is not 0.
        XfPower = 0
        XfRatioU1 = 0
        XfRatioU2 = 0
        XfRatioU3 = 0
        XfWeight = 0
        XfMaxBreaks = 0
        XfBreaks = 0
        XiGearCnt = 0

        XfGear1 = 0
        XfGear2 = 0
        XfGear3 = 0
        XfGear4 = 0
        XfGear5 = 0
        XfGear6 = 0
        XfGear7 = 0
        XfGear8 = 0
        XfGear9 = 0
        XfGear10 = 0

        XfWeight = 0
        XfWheelRadius = 0

        ' The three calls fill weight and brakes, engine power and speeds, then gear count, wheel
        ' radius and the ten gear ratios.
        iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleInfo(XfWeight, XfMaxBreaks, XfBreaks, XfFrontBumper, XfBackBumper))
        Dim XaudioPowId As Integer
        iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleEngineInfo(XfPower, XfRatioU1, XfRatioU2, XfRatioU3, XaudioPowId))

        iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleTransmissionInfo(XiGearCnt,
                                                  XfWheelRadius,
                                                  XfGear1,
                                                  XfGear2,
                                                  XfGear3,
                                                  XfGear4,
                                                  XfGear5,
                                                  XfGear6,
                                                  XfGear7,
                                                  XfGear8,
                                                  XfGear9,
                                                  XfGear10))
    End Sub

    ''' <summary>
    ''' Loads the editable values, from the preview control or from the INI file, writes them to the
    ''' form and adjusts which gears, tab pages and sliders are active. The slider step depends on
    ''' the baseline from Original_Lesen.
    ''' </summary>
    Public Sub Achsen_Lesen(Dateiname As String)

        fPower = 0
        fRatioU1 = 0
        fRatioU2 = 0
        fRatioU3 = 0
        fWeight = 0
        fMaxBreaks = 0
        fBreaks = 0
        iGearCnt = 0

        fGear1 = 0
        fGear2 = 0
        fGear3 = 0
        fGear4 = 0
        fGear5 = 0
        fGear6 = 0
        fGear7 = 0
        fGear8 = 0
        fGear9 = 0
        fGear10 = 0

        ' The INI weight decides the source: a missing key or unreadable value gives 0 through
        ' IniLesenVehicle, which selects the preview control as the source.
        fWeight = IniLesenVehicle(DateinameINI, "Override_Vehicle", "Weight")
        fWheelRadius = 0

        Dim iCarCamId As Integer = 0
        ' Fixes the preview camera: auto-rotation off, a custom transform on, and rotations of 0,
        ' 20 and -30 about Y, X and Z.
        frm_Haupt.AxVorschauX1.EnableAutoRotate(0)
        frm_Haupt.AxVorschauX1.EnableCustomTransform(1)
        frm_Haupt.AxVorschauX1.SetRotateY(0)
        frm_Haupt.AxVorschauX1.SetRotateX(20)
        frm_Haupt.AxVorschauX1.SetRotateZ(-30)

        ' Without an INI weight override and outside original mode, every value comes from the
        ' preview control, including the wheel radius.
        If fWeight = 0 And OriginalLesen = False Then

            iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleInfo(fWeight, fMaxBreaks, fBreaks, fFrontBumper, fBackBumper))
            frm_Haupt.txt_Gewicht.Text = fWeight
            frm_Haupt.txt_Bremskraft.Text = fBreaks
            frm_Haupt.txt_MaxBremse.Text = fMaxBreaks

            Dim audioPowId As Integer
            iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleEngineInfo(fPower, fRatioU1, fRatioU2, fRatioU3, audioPowId))
            frm_Haupt.txt_Leistung.Text = fPower
            frm_Haupt.txt_Drehzahl1.Text = fRatioU1
            frm_Haupt.txt_Drehzahl2.Text = fRatioU2
            frm_Haupt.txt_Drehzahl3.Text = fRatioU3


            iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleTransmissionInfo(iGearCnt,
                                                      fWheelRadius,
                                                      fGear1,
                                                      fGear2,
                                                      fGear3,
                                                      fGear4,
                                                      fGear5,
                                                      fGear6,
                                                      fGear7,
                                                      fGear8,
                                                      fGear9,
                                                      fGear10))
        Else
            ' Any key missing from the override sections reads as 0. The wheel radius stays at 0
            ' and the bumper fields keep their previous values in this branch.
            fWeight = IniLesenVehicle(DateinameINI, "Override_Vehicle", "Weight")
            fMaxBreaks = IniLesenVehicle(DateinameINI, "Override_Vehicle", "MaxBreaks")
            fBreaks = IniLesenVehicle(DateinameINI, "Override_Vehicle", "Breaks")
            frm_Haupt.txt_Gewicht.Text = fWeight
            frm_Haupt.txt_Bremskraft.Text = fBreaks
            frm_Haupt.txt_MaxBremse.Text = fMaxBreaks

            fPower = IniLesenVehicle(DateinameINI, "Override_Vehicle_Motor", "Power")
            fRatioU1 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Motor", "RatioValue_U1")
            fRatioU2 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Motor", "RatioValue_U2")
            fRatioU3 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Motor", "RatioValue_U3")
            frm_Haupt.txt_Leistung.Text = fPower
            frm_Haupt.txt_Drehzahl1.Text = fRatioU1
            frm_Haupt.txt_Drehzahl2.Text = fRatioU2
            frm_Haupt.txt_Drehzahl3.Text = fRatioU3

            ' The count arrives as text and is converted to Integer. INI_Schreiben writes Count
            ' without forced decimals, so a stored 6 reads back as 6.
            iGearCnt = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Count")
            fGear1 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear1")
            fGear2 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear2")
            fGear3 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear3")
            fGear4 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear4")
            fGear5 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear5")
            fGear6 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear6")
            fGear7 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear7")
            fGear8 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear8")
            fGear9 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear9")
            fGear10 = IniLesenVehicle(DateinameINI, "Override_Vehicle_Transmission", "Gear10")

        End If
        ' Runs after either branch, so in original mode the control's values replace anything just
        ' read from the INI file.
        If OriginalLesen Then

            iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleInfo(fWeight, fMaxBreaks, fBreaks, fFrontBumper, fBackBumper))
            frm_Haupt.txt_Gewicht.Text = fWeight
            frm_Haupt.txt_Bremskraft.Text = fBreaks
            frm_Haupt.txt_MaxBremse.Text = fMaxBreaks

            Dim audioPowId As Integer
            iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleEngineInfo(fPower, fRatioU1, fRatioU2, fRatioU3, audioPowId))
            frm_Haupt.txt_Leistung.Text = fPower
            frm_Haupt.txt_Drehzahl1.Text = fRatioU1
            frm_Haupt.txt_Drehzahl2.Text = fRatioU2
            frm_Haupt.txt_Drehzahl3.Text = fRatioU3

            iRet = CBool(frm_Haupt.AxVorschauX1.GetVehicleTransmissionInfo(iGearCnt,
                                                        fWheelRadius,
                                                        fGear1,
                                                        fGear2,
                                                        fGear3,
                                                        fGear4,
                                                        fGear5,
                                                        fGear6,
                                                        fGear7,
                                                        fGear8,
                                                        fGear9,
                                                        fGear10))

        End If

        ' Each gear's controls are shown when its ratio is not 0 and hidden otherwise.
        If fGear1 <> 0 Then

            frm_Haupt.t_Stufe1.Visible = True
            frm_Haupt.txt_Stufe1.Visible = True
            frm_Haupt.l_Stufe1.Visible = True
            frm_Haupt.l_g1.Visible = True

        Else
            frm_Haupt.t_Stufe1.Visible = False
            frm_Haupt.txt_Stufe1.Visible = False
            frm_Haupt.l_Stufe1.Visible = False
            frm_Haupt.l_g1.Visible = False
        End If
        'Gang2
        If fGear2 <> 0 Then

            frm_Haupt.t_Stufe2.Visible = True
            frm_Haupt.txt_Stufe2.Visible = True
            frm_Haupt.l_Stufe2.Visible = True
            frm_Haupt.l_g2.Visible = True

        Else
            frm_Haupt.t_Stufe2.Visible = False
            frm_Haupt.txt_Stufe2.Visible = False
            frm_Haupt.l_Stufe2.Visible = False
            frm_Haupt.l_g2.Visible = False

        End If
        'Gang3
        If fGear3 <> 0 Then
            frm_Haupt.t_Stufe3.Visible = True
            frm_Haupt.txt_Stufe3.Visible = True
            frm_Haupt.l_Stufe3.Visible = True
            frm_Haupt.l_g3.Visible = True
        Else
            frm_Haupt.t_Stufe3.Visible = False
            frm_Haupt.txt_Stufe3.Visible = False
            frm_Haupt.l_Stufe3.Visible = False
            frm_Haupt.l_g3.Visible = False
        End If
        'Gang4
        If fGear4 <> 0 Then
            frm_Haupt.t_Stufe4.Visible = True
            frm_Haupt.txt_Stufe4.Visible = True
            frm_Haupt.l_Stufe4.Visible = True
            frm_Haupt.l_g4.Visible = True
        Else
            frm_Haupt.t_Stufe4.Visible = False
            frm_Haupt.txt_Stufe4.Visible = False
            frm_Haupt.l_Stufe4.Visible = False
            frm_Haupt.l_g4.Visible = False
        End If
        'Gang5
        If fGear5 <> 0 Then
            frm_Haupt.t_Stufe5.Visible = True
            frm_Haupt.txt_Stufe5.Visible = True
            frm_Haupt.l_Stufe5.Visible = True
            frm_Haupt.l_g5.Visible = True
        Else
            frm_Haupt.t_Stufe5.Visible = False
            frm_Haupt.txt_Stufe5.Visible = False
            frm_Haupt.l_Stufe5.Visible = False
            frm_Haupt.l_g5.Visible = False
        End If
        'Gang6
        If fGear6 <> 0 Then
            frm_Haupt.t_Stufe6.Visible = True
            frm_Haupt.txt_Stufe6.Visible = True
            frm_Haupt.l_Stufe6.Visible = True
            frm_Haupt.l_g6.Visible = True
        Else
            frm_Haupt.t_Stufe6.Visible = False
            frm_Haupt.txt_Stufe6.Visible = False
            frm_Haupt.l_Stufe6.Visible = False
            frm_Haupt.l_g6.Visible = False
        End If
        'Gang7
        If fGear7 <> 0 Then
            frm_Haupt.t_Stufe7.Visible = True
            frm_Haupt.txt_Stufe7.Visible = True
            frm_Haupt.l_Stufe7.Visible = True
            frm_Haupt.l_g7.Visible = True
        Else
            frm_Haupt.t_Stufe7.Visible = False
            frm_Haupt.txt_Stufe7.Visible = False
            frm_Haupt.l_Stufe7.Visible = False
            frm_Haupt.l_g7.Visible = False
        End If
        'Gang8
        If fGear8 <> 0 Then
            frm_Haupt.t_Stufe8.Visible = True
            frm_Haupt.txt_Stufe8.Visible = True
            frm_Haupt.l_Stufe8.Visible = True
            frm_Haupt.l_g8.Visible = True
        Else
            frm_Haupt.t_Stufe8.Visible = False
            frm_Haupt.txt_Stufe8.Visible = False
            frm_Haupt.l_Stufe8.Visible = False
            frm_Haupt.l_g8.Visible = False
        End If
        'Gang9
        If fGear9 <> 0 Then
            frm_Haupt.t_Stufe9.Visible = True
            frm_Haupt.txt_Stufe9.Visible = True
            frm_Haupt.l_Stufe9.Visible = True
            frm_Haupt.l_g9.Visible = True
        Else
            frm_Haupt.t_Stufe9.Visible = False
            frm_Haupt.txt_Stufe9.Visible = False
            frm_Haupt.l_Stufe9.Visible = False
            frm_Haupt.l_g9.Visible = False
        End If
        'Gang10
        If fGear10 <> 0 Then
            frm_Haupt.t_Stufe10.Visible = True
            frm_Haupt.txt_Stufe10.Visible = True
            frm_Haupt.l_Stufe10.Visible = True
            frm_Haupt.l_g10.Visible = True
        Else
            frm_Haupt.t_Stufe10.Visible = False
            frm_Haupt.txt_Stufe10.Visible = False
            frm_Haupt.l_Stufe10.Visible = False
            frm_Haupt.l_g10.Visible = False
        End If

        'gang eintragen

        frm_Haupt.txt_Stufe1.Text = fGear1
        frm_Haupt.txt_Stufe2.Text = fGear2
        frm_Haupt.txt_Stufe3.Text = fGear3
        frm_Haupt.txt_Stufe4.Text = fGear4
        frm_Haupt.txt_Stufe5.Text = fGear5
        frm_Haupt.txt_Stufe6.Text = fGear6
        frm_Haupt.txt_Stufe7.Text = fGear7
        frm_Haupt.txt_Stufe8.Text = fGear8
        frm_Haupt.txt_Stufe9.Text = fGear9
        frm_Haupt.txt_Stufe10.Text = fGear10


        ' Page 1 is enabled only when power is not 0, and page 2 only when at least one of the
        ' first three gears has a ratio. An index the tab control lacks throws into the Catch
        ' below.
        frm_Haupt.Tab_Eigenschaften.Enabled = True
        Try
            If fPower = 0 Then
                frm_Haupt.Tab_Eigenschaften.TabPages.Item(1).Enabled = False
            Else
                frm_Haupt.Tab_Eigenschaften.TabPages.Item(1).Enabled = True
            End If

            If fGear1 = 0 And fGear2 = 0 And fGear3 = 0 Then
                frm_Haupt.Tab_Eigenschaften.TabPages.Item(2).Enabled = False
            Else
                frm_Haupt.Tab_Eigenschaften.TabPages.Item(2).Enabled = True
            End If

            ' The top speed is computed from the textboxes just filled rather than from the
            ' fields, so the text goes through culture-dependent conversion again. The wheel
            ' radius comes from the baseline.
            Vmax = VmaxBerechnen(XfWheelRadius, frm_Haupt.txt_Leistung.Text, frm_Haupt.txt_Bremskraft.Text, frm_Haupt.txt_Drehzahl1.Text, frm_Haupt.txt_Drehzahl2.Text, frm_Haupt.txt_Drehzahl3.Text)
            frm_Haupt.lbl_Vmax.Text = CStr(Vmax) & " km/h"
            ' Each slider is set only when its baseline is not 0, so SliderSetzen never divides by
            ' 0. Its label shows the same deviation rounded to a whole percent.
            If XfWeight <> 0 Then
                frm_Haupt.tcb_Gewicht.Value = SliderSetzen(XfWeight, fWeight)
                frm_Haupt.l_wertG.Text = Math.Round(SliderSetzen(XfWeight, fWeight), 0) & " %"
            End If

            If XfBreaks <> 0 Then
                frm_Haupt.tcb_Bremskraft.Value = SliderSetzen(XfBreaks, fBreaks)
                frm_Haupt.l_WertBreaks.Text = Math.Round(SliderSetzen(XfBreaks, fBreaks), 0) & " %"
            End If

            If XfMaxBreaks <> 0 Then
                frm_Haupt.tcb_MaxBremse.Value = SliderSetzen(XfMaxBreaks, fMaxBreaks)
                frm_Haupt.l_WertMaxBreaks.Text = Math.Round(SliderSetzen(XfMaxBreaks, fMaxBreaks), 0) & " %"
            End If

            If XfPower <> 0 Then
                frm_Haupt.tcb_Leistung.Value = SliderSetzen(XfPower, fPower)
                frm_Haupt.l_Ps.Text = Math.Round(SliderSetzen(XfPower, fPower), 0) & " %"
            End If

            If XfRatioU1 <> 0 Then
                frm_Haupt.tcb_Drehzahl1.Value = SliderSetzen(XfRatioU1, fRatioU1)
                frm_Haupt.l_D1.Text = Math.Round(SliderSetzen(XfRatioU1, fRatioU1), 0) & " %"
            End If

            If XfRatioU2 <> 0 Then
                frm_Haupt.tcb_Drehzahl2.Value = SliderSetzen(XfRatioU2, fRatioU2)
                frm_Haupt.l_D2.Text = Math.Round(SliderSetzen(XfRatioU2, fRatioU2), 0) & " %"
            End If

            If XfRatioU3 <> 0 Then
                frm_Haupt.tcb_Drehzahl3.Value = SliderSetzen(XfRatioU3, fRatioU3)
                frm_Haupt.l_D3.Text = Math.Round(SliderSetzen(XfRatioU3, fRatioU3), 0) & " %"
            End If


            ' Gear sliders reuse the gear's t_Stufe control as the slider and its l_g label for
            ' the percent text.
            If XfGear1 <> 0 Then
                frm_Haupt.t_Stufe1.Value = SliderSetzen(XfGear1, fGear1)
                frm_Haupt.l_g1.Text = Math.Round(SliderSetzen(XfGear1, fGear1), 0) & " %"
            End If

            If XfGear2 <> 0 Then
                frm_Haupt.t_Stufe2.Value = SliderSetzen(XfGear2, fGear2)
                frm_Haupt.l_g2.Text = Math.Round(SliderSetzen(XfGear2, fGear2), 0) & " %"
            End If

            If XfGear3 <> 0 Then
                frm_Haupt.t_Stufe3.Value = SliderSetzen(XfGear3, fGear3)
                frm_Haupt.l_g3.Text = Math.Round(SliderSetzen(XfGear3, fGear3), 0) & " %"
            End If

            If XfGear4 <> 0 Then
                frm_Haupt.t_Stufe4.Value = SliderSetzen(XfGear4, fGear4)
                frm_Haupt.l_g4.Text = Math.Round(SliderSetzen(XfGear4, fGear4), 0) & " %"
            End If

            If XfGear5 <> 0 Then
                frm_Haupt.t_Stufe5.Value = SliderSetzen(XfGear5, fGear5)
                frm_Haupt.l_g5.Text = Math.Round(SliderSetzen(XfGear5, fGear5), 0) & " %"
            End If

            If XfGear6 <> 0 Then
                frm_Haupt.t_Stufe6.Value = SliderSetzen(XfGear6, fGear6)
                frm_Haupt.l_g6.Text = Math.Round(SliderSetzen(XfGear6, fGear6), 0) & " %"
            End If

            If XfGear7 <> 0 Then
                frm_Haupt.t_Stufe7.Value = SliderSetzen(XfGear7, fGear7)
                frm_Haupt.l_g7.Text = Math.Round(SliderSetzen(XfGear7, fGear7), 0) & " %"
            End If

            If XfGear8 <> 0 Then
                frm_Haupt.t_Stufe8.Value = SliderSetzen(XfGear8, fGear8)
                frm_Haupt.l_g8.Text = Math.Round(SliderSetzen(XfGear8, fGear8), 0) & " %"
            End If

            If XfGear9 <> 0 Then
                frm_Haupt.t_Stufe9.Value = SliderSetzen(XfGear9, fGear9)
                frm_Haupt.l_g9.Text = Math.Round(SliderSetzen(XfGear9, fGear9), 0) & " %"
            End If

            If XfGear10 <> 0 Then
                frm_Haupt.t_Stufe10.Value = SliderSetzen(XfGear10, fGear10)
                frm_Haupt.l_g10.Text = Math.Round(SliderSetzen(XfGear10, fGear10), 0) & " %"
            End If

        Catch
            ' Any exception in the block, such as non-numeric textbox text or a slider value the
            ' control rejects, stops the remaining updates and shows this single message. Controls
            ' already set keep their new values.
            MsgBox("Es trat ein Fehler auf. Wahrscheinlich wurden die Werte nachträglich verändert.", MsgBoxStyle.Critical, "Fehler")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the edited value's deviation from the baseline in percent. For example, Original =
    ''' 200 and INIWert = 250 give 250 * 100 / 200 = 125, so the result is 25. A baseline of 0 has
    ''' to be excluded by the caller.
    ''' </summary>
    Public Function SliderSetzen(Original As Single, INIWert As Single) As Single
        Dim prozent, ergebnis As Single
        prozent = INIWert * 100 / Original
        ergebnis = prozent - 100
        Return ergebnis
    End Function

    ''' <summary>
    ''' Inverse of SliderSetzen: it applies a percent deviation to a baseline and writes the result
    ''' into the target's text. For example, Wert = 25 and Grundwert = 200 give 200 * 0.25 = 50, so
    ''' the target gets 250.
    ''' </summary>
    Public Sub WerteSetzen(Wert As Single, Ziel As Object, Grundwert As Single)

        Dim prozent, ergebnis As Single
        prozent = Wert / 100
        ergebnis = Grundwert * prozent
        Dim Wert2 As Single
        Wert2 = Grundwert + ergebnis

        ' Ziel is late-bound, so any object with a settable text property works. Other objects
        ' fail only at run time.
        Ziel.text = Wert2

    End Sub
    ''' <summary>
    ''' Private pass-through to Kernel32.GetPrivateProfileString, which the readers in this module
    ''' use. The Win32 function returns the number of characters copied into the buffer.
    ''' </summary>
    Private Function GetPrivateProfileString(
        ByVal lpApplicationName As String,
        ByVal lpSchlüsselName As String,
        ByVal lpDefault As String,
        ByRef lpReturnedString As String,
        ByVal nSize As Int32,
        ByVal lpFileName As String) As Int32
        Return Kernel32.GetPrivateProfileString(lpApplicationName, lpSchlüsselName, lpDefault, lpReturnedString, nSize, lpFileName)
    End Function
    ''' <summary>
    ''' Pass-through to Kernel32.WritePrivateProfileString, which writes the key as text into the
    ''' given section and file.
    ''' </summary>
    Public Function WritePrivateProfileString(
         ByVal lpApplicationName As String,
         ByVal lpKeyName As String,
         ByVal lpString As String,
         ByVal lpFileName As String) As Int32
        Return Kernel32.WritePrivateProfileString(lpApplicationName, lpKeyName, lpString, lpFileName)
    End Function
    ''' <summary>
    ''' Reads one key as a number and returns it as text, so callers can assign it to a numeric
    ''' field. A missing key, an empty value or text that cannot be converted returns "0".
    ''' </summary>
    Public Function IniLesenVehicle(ByVal DateiName As String, ByVal TreeName As String, ByVal TreeEintrag As String) As String
        Dim Buffer As String = New String(" ", 1024)
        Dim Len As Integer = 0
        Dim Wert As Single
        ' Nothing as the default makes a missing key copy 0 characters. Left then yields no text,
        ' and the conversion below fails into the Catch.
        Len = GetPrivateProfileString(TreeName, TreeEintrag, Nothing, Buffer, Buffer.Length, DateiName)
        Wert = 0
        Try
            ' The dot is swapped for the current culture's decimal separator before the implicit
            ' conversion to Single, which follows that culture. The text "1.5" reads as 1.5 under
            ' both a comma- and a dot-decimal culture.
            Wert = Replace(Microsoft.VisualBasic.Left(Buffer, Len), ".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        Catch ex As Exception

        End Try

        ' CStr uses the current culture, the same one the callers' implicit conversion back to a
        ' number uses, so the value survives the round trip.
        Return CStr(Wert)
    End Function

    ''' <summary>
    ''' Reads one key as raw text with every dot turned into a comma, independent of the current
    ''' culture. A missing key gives an empty result.
    ''' </summary>
    Public Function IniLesen(ByVal DateiName As String, ByVal TreeName As String, ByVal TreeEintrag As String) As String
        Dim Buffer As String = New String(" ", 1024)
        Dim Len As Integer = 0
        Dim Wert As String
        Len = GetPrivateProfileString(TreeName, TreeEintrag, Nothing, Buffer, Buffer.Length, DateiName)
        Wert = ""
        Try
            Wert = Replace(Microsoft.VisualBasic.Left(Buffer, Len), ".", ",")
        Catch ex As Exception

        End Try

        Return Wert
    End Function

    ''' <summary>
    ''' Writes one numeric value under the given section and key.
    ''' </summary>
    Public Sub INI_Schreiben(ByVal Dateiname As String, ByVal TreeName As String, ByVal TreeEintrag As String, ByVal Treewert As Double)
        Dim IniString As String = ""

        ' Every key except Count is written with two fractional digits, so 1.5 is stored as 1.50
        ' in the en-EN culture's number format. Count is written with CStr, so a whole count keeps
        ' no decimals.
        If TreeEintrag <> "Count" Then
            IniString = Treewert.ToString("F2", System.Globalization.CultureInfo.CreateSpecificCulture("en-EN"))
        Else
            IniString = CStr(Treewert)
        End If

        WritePrivateProfileString(TreeName, TreeEintrag, IniString, Dateiname)

    End Sub

End Module
