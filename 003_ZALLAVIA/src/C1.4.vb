' Computes where a track piece ends and which way it then points. The inputs are its start point,
' its start angle in degrees and a two-letter code Lage, plus either a length Laenge for a
' straight (Kruemm 0) or an arc angle Kruemm and a Radius for a curve. For a curve, P07 gets the
' chord between start and end, turns it by half the arc angle, and splits it into X and Y steps
' with Dreieck, picking signs per quadrant case; a straight's length is split the same way. P08
' maps a resulting angle to a Lage code and sets the shared NormWinkel, which P07's straight part
' reads right after calling it. A failed Dreieck call is reported through KzErr and ends P07 at
' once; P09 finds the table slot of a track id in EEP_GleisId.
Partial Public Class C1

'*****   Ermittlung der Gleisendeadressen von Kurven / Gleisbögen /
'****    Gleisfahrstrassen und Gleiswechsel
'***
'Private Modul zum Projekt TELLAVEL.Gleisbau
'Max. Anzahl Gleise

Public Shared Sub P07_GleisEndeAdressenErmitteln(ByVal AdrAlt_X As Single, _
ByVal AdrAlt_Y As Single, ByVal Winkel As Single, ByVal Lage As String, _
ByVal Laenge As Single, ByVal Kruemm As Single, ByVal Radius As Single, _
ByRef AdrNeu_X As Single, ByRef AdrNeu_Y As Single, ByRef WinkelNeu As Single, _
ByRef LageNeu As String, ByRef KzErr As Boolean)
                                                   
'Ermittlung der Endadresse und des Winkels und der Lage neues Gleisteil

    Dim x, Alpha, Beta, Gamma, C, B As Single
    ' x receives the result of every Dreieck call and is overwritten by the next one, so each
    ' result is copied to C, AdrNeu_X, AdrNeu_Y, L2 or B1 before the next call; C holds the chord
    ' from the start point to the end point of an arc.
    Dim B1 As Single, L2 As Single

    ' With zero curvature this branch is empty and control goes on to the straight calculation
    ' after End If. A curve also gets there if Lage matches none of the four Case strings exactly,
    ' because only the matched cases end with Exit Sub.
    If Kruemm = 0 Then                              'Kruemmung = 0 => Gerade

'Windung allgemein eingefügt 25.02.02

   Else                                             'Kruemmung <> 0 => Kurve
        ' Alpha is the unsigned arc angle and feeds only the chord length, so a left and a right
        ' curve with the same radius and angle get the same C.
        If Kruemm < 0 Then                          'Kruemmung negativ,
            Alpha = Kruemm * (-1)                   'aus Symmmetriegründen
        Else                                        'umkehren
            Alpha = Kruemm
        End If
    
        'Aus Symmmetriegründen, Fälle OS und WN umkehren
        If Mid(Lage, 1, 1) = "O" Then
            ' For a Lage starting with O, an angle of 270 or more is shifted into the negative
            ' range, e.g. 300 becomes -60, so the Gamma tests below compare against 0 and 90 on
            ' one continuous scale; Winkel is ByVal, so the caller's value is untouched.
            If Winkel >= 270 Then
                Winkel = Winkel - 360
            End If
        End If
    
        '********************
        'Ermittlung Endwinkel
        '********************
        Beta = 90 - Alpha / 2
        ' Beta is the base angle of the isosceles triangle formed by the two radii and the chord,
        ' with apex Alpha, and the Dreieck result is taken as chord C. At Alpha 180 that triangle
        ' collapses (Beta 0) and the chord is the diameter, e.g. Radius 10 gives C 20; at Alpha 60
        ' Beta is also 60, so C equals Radius.
        If Beta = 0 Then
            C = Radius * 2
        Else
            Dreieck("b", "a", Alpha, Beta, 0, 0, Radius, 0, x, _
            KzErr)
            ' On failure the sub returns at once and leaves the ByRef outputs as the caller passed
            ' them; every later Dreieck call in this sub has the same check.
            If KzErr = True Then Exit Sub
                    'Verzweigung nach Lage
            C = x
        End If
        
        '**********************
        'Winkel und Lage prüfen
        '**********************
        Select Case Lage
            ' The chord leaves the start point at Winkel plus half the arc angle (Gamma). Each
            ' case reduces Gamma to an angle B against an axis and splits C, as the hypotenuse of
            ' a right triangle (the 90 passed to Dreieck), into a Y leg and an X leg whose signs
            ' follow the quadrant the chord points into.
            Case "ON"
                If Kruemm >= 0 Then
                    ' Example: Winkel 10, Kruemm 20 gives Gamma 20 and B 70, so Y grows by the leg
                    ' for 20, X by the leg for 70, and WinkelNeu becomes 30, which P08 codes as
                    ' ON.
                    Gamma = Winkel + Kruemm / 2
                    If Gamma <= 90 Then
                        'Fall 1 ON/ON
                        B = 90 - Gamma
                        ' B 0 means the chord lies on the +Y axis; the right triangle would be
                        ' degenerate, so C is added to Y directly.
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X
                            AdrNeu_Y = AdrAlt_Y + C
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            ' A zero angle would give a degenerate triangle; with Gamma 0 the
                            ' chord lies on +X and Y stays as it was.
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, _
                                C, x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y + x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If

                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X + x
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    Else
                        'Fall 1A ON/ON
                        B = Gamma - 90
                        ' Gamma above 90 means the chord has turned past +Y, so X decreases. With
                        ' B 90 (Gamma 180) the chord lies on -X and the angle is brought back down
                        ' by 360.
                        If B = 90 Then
                            AdrNeu_X = AdrAlt_X - C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm - 360
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            ' Example: Winkel 80, Kruemm 40 gives Gamma 100 and B 10, so Y grows
                            ' by the leg for 80, X shrinks by the leg for 10, and WinkelNeu is
                            ' 120.
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, _
                                C, x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y + x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If
                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X - x
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    End If
                Else
                    ' A negative Kruemm turns the other way, so Gamma can drop below 0 and the
                    ' chord then points into the +X/-Y quadrant.
                    Gamma = Winkel + Kruemm / 2

                    'Fall 1B inverser ON/ON
                    If Gamma < 0 Then
                        ' Example: Winkel 10, Kruemm -40 gives Gamma -10 and B 10, so Y shrinks by
                        ' the leg for 10, X grows by the leg for 80, and WinkelNeu -30 is coded OS
                        ' with NormWinkel 30.
                        B = Gamma * (-1)
                        ' B 90 (Gamma -90) puts the chord on -Y, so C is taken off Y directly and
                        ' the angle is lifted by 360.
                        If B = 90 Then
                            AdrNeu_X = AdrAlt_X
                            AdrNeu_Y = AdrAlt_Y - C
                            WinkelNeu = Winkel + Kruemm + 360
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_Y = AdrAlt_Y - x
                            If (90 - B) <> 0 Then
                                Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_X = AdrAlt_X + x
                            Else
                                AdrNeu_X = AdrAlt_X
                            End If
                            WinkelNeu = Winkel + Kruemm
                            ' Angles below -90 are wrapped up by 360 before they are coded, e.g.
                            ' -100 becomes 260, which P08 codes as WS with NormWinkel 80.
                            If WinkelNeu < -90 Then
                                WinkelNeu = WinkelNeu + 360
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            End If
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    Else
                        'Fall 2B OS/ON kein Winkelüberschlag
                        B = Gamma
                        ' Gamma is 0 or more here, so the chord stays in the +X/+Y quadrant; at
                        ' Gamma 0 it lies on +X and C goes to X alone.
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X + C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_Y = AdrAlt_Y + x
                            If (90 - B) <> 0 Then
                                Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_X = AdrAlt_X + x
                            Else
                                AdrNeu_X = AdrAlt_X
                            End If
                            WinkelNeu = Winkel + Kruemm
                            If WinkelNeu < -90 Then
                                WinkelNeu = WinkelNeu + 360
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            End If
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    End If
                End If

            ' In OS, Winkel is 0 or below after the shift at the top; Gamma 0 or less keeps the
            ' chord in the +X/-Y quadrant, e.g. Winkel -30, Kruemm 20 gives Gamma -20 and B 20, so
            ' Y shrinks by the leg for 20 and X grows by the leg for 70.
            Case "OS"
                If Kruemm >= 0 Then
                    Gamma = Winkel + Kruemm / 2
                    If Gamma <= 0 Then
                        'Fall 2 OS/OS
                        B = Gamma * (-1)
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X + C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_Y = AdrAlt_Y - x
                            If (90 - B) <> 0 Then
                                Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_X = AdrAlt_X + x
                            Else
                                AdrNeu_X = AdrAlt_X
                            End If
                            WinkelNeu = Winkel + Kruemm
                            If WinkelNeu < -90 Then
                                WinkelNeu = WinkelNeu + 360
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            End If
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    Else
                        'Fall 2B OS/ON kein Winkelüberschlag
                        B = Gamma
                        ' Gamma is above 0 in this branch, so B is never 0 and the Y call always
                        ' gets a positive angle; the chord has turned back into the +X/+Y
                        ' quadrant.
                        Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                        If KzErr = True Then Exit Sub
                        AdrNeu_Y = AdrAlt_Y + x
                        If (90 - B) <> 0 Then
                            Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, x, _
                            KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X + x
                        Else
                            AdrNeu_X = AdrAlt_X
                        End If
                        WinkelNeu = Winkel + Kruemm
                        P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                        Exit Sub
                    End If
                Else
                    ' For a negative Kruemm the chord angle is measured clockwise from +X, so a
                    ' positive Gamma points toward -Y. Example: Winkel -60, Kruemm -80 gives Gamma
                    ' 100, B 10 and WinkelNeu -140, which is wrapped to 220 and coded WS with
                    ' NormWinkel 40.
                    Gamma = Winkel * (-1) + Kruemm * (-1) / 2

                    If Gamma > 90 Then
                        'Fall 2A OS/OS
                        B = Gamma - 90
                        ' B 90 (Gamma 180) puts the chord on -X, so C is taken off X directly.
                        If B = 90 Then
                            AdrNeu_X = AdrAlt_X - C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm + 360
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y - x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If
                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X - x
                            WinkelNeu = Winkel + Kruemm
                            If WinkelNeu < -90 Then
                                WinkelNeu = WinkelNeu + 360
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            End If
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    Else
                        'Fall 2B OS/ON kein Winkelüberschlag
                        B = 90 - Gamma
                        ' B 0 (Gamma 90) puts the chord on -Y. Example: Winkel -45, Kruemm -90
                        ' gives WinkelNeu -135, lifted by 360 to 225.
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X
                            AdrNeu_Y = AdrAlt_Y - C
                            WinkelNeu = Winkel + Kruemm + 360
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y - x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If
                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X + x

                            WinkelNeu = Winkel + Kruemm
                            If WinkelNeu < -90 Then
                                WinkelNeu = WinkelNeu + 360
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            End If
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    End If
                End If

            ' In WS a positive Kruemm turns toward 270 and B is measured from -Y. Example: Winkel
            ' 200, Kruemm 20 gives Gamma 210 and B 60, so Y shrinks by the leg for 30, X by the
            ' leg for 60, and WinkelNeu is 220.
            Case "WS"
                If Kruemm >= 0 Then
                Gamma = Winkel + Kruemm / 2
                    If Gamma <= 270 Then
                        'Fall 3 WS/WS
                        B = 270 - Gamma
                        ' B 0 (Gamma 270) puts the chord on -Y, e.g. Winkel 240, Kruemm 60 gives
                        ' WinkelNeu 300 - 360 = -60, coded OS with NormWinkel 60.
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X
                            AdrNeu_Y = AdrAlt_Y - C
                            WinkelNeu = Winkel + Kruemm - 360
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y - x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If

                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X - x

                            WinkelNeu = Winkel + Kruemm
                            ' Angles of 270 or more go to the negative range before coding, e.g.
                            ' 280 becomes -80, which P08 codes as OS with NormWinkel 80.
                            If WinkelNeu < 270 Then
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Else
                                WinkelNeu = WinkelNeu - 360
                                P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            End If
                            Exit Sub
                        End If
                    Else
                        'Fall 3A WS/WS
                        B = Gamma - 270
                        ' Gamma above 270 puts the chord into the +X/-Y quadrant, so X grows.
                        ' Example: Winkel 260, Kruemm 40 gives Gamma 280 and B 10, so Y shrinks by
                        ' the leg for 80, X grows by the leg for 10, and WinkelNeu is -60.
                        Dreieck("c", "a", 90 - B, 0, 90, 0, 0, C, x, _
                        KzErr)
                        If KzErr = True Then Exit Sub
                        AdrNeu_Y = AdrAlt_Y - x

                        Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                        If KzErr = True Then Exit Sub
                        AdrNeu_X = AdrAlt_X + x
                        WinkelNeu = Winkel + Kruemm - 360
                        P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                        Exit Sub
                    End If
                Else
                    'Fall 3B
                    Gamma = Winkel + Kruemm / 2
                    ' A negative Kruemm in WS turns toward 180; while Gamma stays at 180 or more,
                    ' B is measured from -X. Example: Winkel 220, Kruemm -20 gives Gamma 210 and B
                    ' 30, so Y shrinks by the leg for 30, X by the leg for 60, and WinkelNeu is
                    ' 200.
                    If Gamma >= 180 Then
                            'Fall 3B WS/WS
                        B = Gamma - 180
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X - C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                        Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                        If KzErr = True Then Exit Sub

                        AdrNeu_Y = AdrAlt_Y - x
                        If (90 - B) <> 0 Then
                            Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, x, _
                            KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X - x
                        Else
                            AdrNeu_X = AdrAlt_X
                        End If
                        WinkelNeu = Winkel + Kruemm
                        P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                        Exit Sub
                    Else
                        'Fall 3C WS/WS
                        B = 180 - Gamma
                        ' Gamma below 180 puts the chord into the -X/+Y quadrant. Example: Winkel
                        ' 190, Kruemm -40 gives Gamma 170 and B 10, and WinkelNeu 150 is coded WN
                        ' with NormWinkel 30; B 90 (Gamma 90) puts the chord on +Y.
                        If B = 90 Then
                            AdrNeu_X = AdrAlt_X
                            AdrNeu_Y = AdrAlt_Y + C
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_Y = AdrAlt_Y + x

                            If (90 - B) <> 0 Then
                                Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_X = AdrAlt_X - x
                            Else
                                AdrNeu_X = AdrAlt_X
                            End If
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    End If
                End If

            ' In WN a positive Kruemm turns toward 180 and B is measured from -X. Example: Winkel
            ' 120, Kruemm 20 gives Gamma 130 and B 50, so Y grows by the leg for 50, X shrinks by
            ' the leg for 40, and WinkelNeu is 140.
            Case "WN"
                If Kruemm >= 0 Then
                    Gamma = Winkel + Kruemm / 2
                    If Gamma <= 180 Then
                        'Fall 4 WN/WN
                        B = 180 - Gamma
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X - C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_Y = AdrAlt_Y + x
                            If (90 - B) <> 0 Then
                                Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_X = AdrAlt_X - x
                            Else
                                AdrNeu_X = AdrAlt_X
                            End If
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    Else
                        'Fall 4A WN/WN
                        B = Gamma - 180

                        ' Gamma is above 180 here, so B is positive and the chord points into the
                        ' -X/-Y quadrant; both coordinates decrease.
                        Dreieck("c", "a", B, 0, 90, 0, 0, C, x, KzErr)
                        If KzErr = True Then Exit Sub
                        AdrNeu_Y = AdrAlt_Y - x

                        If (90 - B) <> 0 Then
                            Dreieck("c", "b", 0, 90 - B, 90, 0, 0, C, x, _
                            KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X - x
                        Else
                            AdrNeu_X = AdrAlt_X
                        End If

                        WinkelNeu = Winkel + Kruemm
                        If WinkelNeu < 270 Then
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                        Else
                            WinkelNeu = WinkelNeu - 360
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                        End If
                        Exit Sub
                    End If
                Else
                    'Fall 4B
                    Gamma = Winkel + Kruemm / 2
                    ' A negative Kruemm in WN turns toward 90; while Gamma is 90 or more, B is
                    ' measured from +Y. Example: Winkel 150, Kruemm -40 gives Gamma 130 and B 40,
                    ' so Y grows by the leg for 50, X shrinks by the leg for 40, and WinkelNeu is
                    ' 110.
                    If Gamma >= 90 Then
                        'Fall 4B WN/WN
                        B = Gamma - 90
                        If B = 0 Then
                            AdrNeu_X = AdrAlt_X
                            AdrNeu_Y = AdrAlt_Y + C
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, C, _
                                x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y + x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If
                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X - x

                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    Else
                        'Fall 4C WN/WN
                        B = 90 - Gamma
                        ' Gamma below 90 puts the chord into the +X/+Y quadrant; B 90 (Gamma 0)
                        ' puts it on +X. Example: Winkel 100, Kruemm -40 gives Gamma 80 and B 10,
                        ' and WinkelNeu 60 is coded ON.
                        If B = 90 Then
                            AdrNeu_X = AdrAlt_X + C
                            AdrNeu_Y = AdrAlt_Y
                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        Else
                            If (90 - B) <> 0 Then
                                Dreieck("c", "a", 90 - B, 0, 90, 0, 0, C, _
                                    x, KzErr)
                                If KzErr = True Then Exit Sub
                                AdrNeu_Y = AdrAlt_Y + x
                            Else
                                AdrNeu_Y = AdrAlt_Y
                            End If

                            Dreieck("c", "b", 0, B, 90, 0, 0, C, x, KzErr)
                            If KzErr = True Then Exit Sub
                            AdrNeu_X = AdrAlt_X + x

                            WinkelNeu = Winkel + Kruemm
                            P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
                            Exit Sub
                        End If
                    End If
                End If
        End Select
    End If

    '*************************************
    ' X-, Y- und Winkeländerung ermitteln
    '*************************************
    WinkelNeu = Winkel
    ' A straight keeps its angle. This call sets LageNeu and the shared NormWinkel from it, and
    ' the split below reads NormWinkel, so the call has to come first.
    P08_WinkelKzErmitteln(WinkelNeu, LageNeu)
    ' L2 is the X extent and B1 is the Y extent of a straight of length Laenge at NormWinkel. At 0
    ' and 90 the right triangle is degenerate, so Dreieck is not called and the full length goes
    ' to the one axis the direction lies on.
    If NormWinkel <> 0 And NormWinkel <> 90 Then
        Dreieck("c", "b", 0, 90 - NormWinkel, 90, 0, 0, Laenge, x, KzErr)
            If KzErr = True Then Exit Sub
        L2 = x
    Else
        If NormWinkel = 0 Then L2 = Laenge Else L2 = 0
    End If
    If NormWinkel <> 0 And NormWinkel <> 90 Then
        Dreieck("c", "a", NormWinkel, 0, 90, 0, 0, Laenge, x, KzErr)
        If KzErr = True Then Exit Sub
        B1 = x
    Else
        If NormWinkel = 90 Then B1 = Laenge Else B1 = 0
    End If
    
    ' Signs come from the incoming Lage, not from LageNeu. Example: Lage WS, NormWinkel 30, Laenge
    ' 10 decreases X by the leg for 60 and Y by the leg for 30 of a right triangle with hypotenuse
    ' 10. If the first character is neither O nor W, or the second neither N nor S, that
    ' coordinate keeps the value the caller passed in.
    Select Case Mid(Lage, 1, 1)
        Case "O"
                AdrNeu_X = AdrAlt_X + L2
        Case "W"
                AdrNeu_X = AdrAlt_X - L2
    End Select
    Select Case Mid(Lage, 2, 1)
        Case "N"
                AdrNeu_Y = AdrAlt_Y + B1
        Case "S"
                AdrNeu_Y = AdrAlt_Y - B1
    End Select
End Sub 'GleisEndeAdressenErmitteln(ByVal AdrAlt_X As Single, _...

''' <summary>
''' Maps an angle in degrees to a two-letter Lage and sets the shared NormWinkel to the angle
''' between the direction and the X axis, which P07 uses to split a length into X and Y parts;
''' Winkel is ByVal, so the snapping below stays local.
''' </summary>
Public Shared Sub P08_WinkelKzErmitteln(ByVal Winkel As Single, _
ByRef Lage As String)
'Ermittlung Lage für Norm-Winkel 0 - 89.9999
'erforderliche Winkeloperation vorher durchführen

'Norm-Winkel
    If Winkel < 0 And Winkel > -0.01 Or Winkel > 0 And Winkel < 0.01 Then
            Winkel = 0
    End If
    
    ' Exact 0, 180, 90 and -90 are caught first because the range tests below exclude their
    ' bounds. Examples: 120 gives WN with NormWinkel 60, 200 gives WS with 20, and -30 gives OS
    ' with 30.
    If Winkel = 0 Then
        Lage = "OS"
        NormWinkel = 0
    ElseIf Winkel = 180 Then
        Lage = "WS"
        NormWinkel = 0
    ElseIf Winkel = 90 Then
        Lage = "WN"
        NormWinkel = 90
    ElseIf Winkel = -90 Then
        Lage = "OS"
        NormWinkel = 90
    ElseIf Winkel > 0 And Winkel < 90 Then
        Lage = "ON"
        NormWinkel = Winkel
    ElseIf Winkel > 90 And Winkel < 180 Then
        Lage = "WN"
        NormWinkel = 180 - Winkel
    ElseIf Winkel > 180 And Winkel < 270 Then
        Lage = "WS"
        NormWinkel = Winkel - 180
    ElseIf Winkel < 0 Or Winkel > 269.9999999 Then
        Lage = "OS"
        NormWinkel = Winkel * (-1)
    End If
End Sub 'WinkelKzErmitteln(ByVal Winkel As Single, Byref Lage As String)

''' <summary>
''' Finds the slot of track id i in EEP_GleisId; on success x is that slot and KzF is False,
''' otherwise KzF is True.
''' </summary>
Public Shared Sub P09_TabellenplatzSuchen(ByVal i As Integer, ByRef x As Integer, ByRef KzF As Boolean)
' Suchen der Tabellenplatz Kurzgleisid
' Rückgabeparameter:
    ' x       : belegeter Tabellenplatz
    ' KzF     : Kz Index nicht gefunden
'
    KzF = False
    ' Linear scan of the first EEP_Ind entries; with duplicates the first match wins, and Exit Sub
    ' leaves x at that slot.
    For x = 0 To EEP_Ind - 1
        If i = EEP_GleisId(x) Then Exit Sub
    Next
    ' Reached only when nothing matched, including when EEP_Ind is 0 or less. x is reset to 0,
    ' which is also a valid slot, so callers must test KzF rather than x.
    KzF = True
    x = 0
End Sub

End Class
