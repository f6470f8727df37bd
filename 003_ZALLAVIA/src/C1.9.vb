' Shared helpers for C1: one grows a set of parallel TELLAVEL_ arrays, one clears the Fehl_ error
' fields and another shows them in a modal Form9, one solves a triangle side with the law of
' sines, and one brings windows of named processes to the front. The error pair works in order:
' P98 resets the fields, the caller fills them, and then P99 opens Form9.
Partial Public Class C1

    ''' <summary>
    ''' Advances TELLAVEL_Index to the next slot and keeps all seven TELLAVEL_ arrays long enough to hold it.
    ''' </summary>
    Public Shared Sub P97_Naechster_TELLAVEL_Index()

        TELLAVEL_Index = TELLAVEL_Index + 1S

        ' The arrays grow in steps of 10. For example, index 9 and dimension 10 become index 10,
        ' which is not below the dimension, so the dimension becomes 20. Because ReDim takes an
        ' upper bound, the index always stays within bounds.
        If (TELLAVEL_Index >= TELLAVEL_Dimension) Then
            TELLAVEL_Dimension = TELLAVEL_Dimension + 10S
        End If

        ' ReDim Preserve keeps existing entries and runs on every call, even when the dimension
        ' did not change. All seven arrays get the same upper bound, so one index addresses one
        ' entry across all of them.
        ReDim Preserve TELLAVEL_GleisNr(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_PosInGleis(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_Name(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_Typ(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_SigNr(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_KoZiNr(TELLAVEL_Dimension)
        ReDim Preserve TELLAVEL_KeyIdNr(TELLAVEL_Dimension)
    End Sub

    Public Shared Sub P98_FehlerBehandlungGrundstellen()

        Fehl_Detail = False
        ' Fehl_Inserts must already be allocated. All its elements are cleared, so Form9 shows no
        ' insert of an earlier message.
        Array.Clear(Fehl_Inserts, 0, Fehl_Inserts.Length)
        ' Each of the three options has a flag and a text, and both are reset together.
        Fehl_KzOpt1 = False
        Fehl_TextOpt1 = Nothing
        Fehl_KzOpt2 = False
        Fehl_TextOpt2 = Nothing
        Fehl_KzOpt3 = False
        Fehl_TextOpt3 = Nothing
    End Sub

    Public Shared Sub P99_FehlerBehandlung()

        ' ShowDialog blocks, so the caller continues only after Form9 is closed.
        Dim Form9 = New Form9
        Form9.ShowDialog()

    End Sub

    ''' <summary>
    ''' Angles are in degrees. Each side is found as the known side times the sine of the wanted
    ''' side's opposite angle, divided by the sine of the known side's opposite angle. For example,
    ''' a=10, Alpha=30 and Beta=90 give b=10*1/0.5=20. Any other character pair, including IchHabe
    ''' equal to IchSuche, leaves Wert unchanged and KzErr False.
    ''' </summary>
    Public Shared Sub Dreieck(ByVal IchHabe As Char, ByVal IchSuche As Char, ByVal Alpha As Single, ByVal Beta As Single, ByVal Gamma As Single, ByVal a As Single, ByVal b As Single, ByVal c As Single, ByRef Wert As Single, ByRef KzErr As Boolean)
        Dim AlphaRad As Single
        Dim BetaRad As Single
        Dim GammaRad As Single

        ' KzErr is cleared first, so only a failed positivity check sets it.
        KzErr = False

        ' Winkel in Bogenmaß umrechen
        AlphaRad = CSng(Alpha * Math.PI / 180)
        BetaRad = CSng(Beta * Math.PI / 180)
        GammaRad = CSng(Gamma * Math.PI / 180)

        ' entsprechenden Winkel/Seite berechnen
        Select Case IchHabe
            Case "a"c
                Select Case IchSuche
                    Case "b"c
                        ' The known side and both angles used must be positive. And evaluates
                        ' every operand.
                        If a > 0 And Alpha > 0 And Beta > 0 Then
                            Wert = CSng(a * Math.Sin(BetaRad) / Math.Sin(AlphaRad))
                        Else
                            KzErr = True
                        End If
                    Case "c"c
                        If a > 0 And Alpha > 0 And Gamma > 0 Then
                            Wert = CSng(a * Math.Sin(GammaRad) / Math.Sin(AlphaRad))
                        Else
                            KzErr = True
                        End If
                End Select

            Case "b"c
                Select Case IchSuche
                    Case "a"c
                        If b > 0 And Alpha > 0 And Beta > 0 Then
                            Wert = CSng(b * Math.Sin(AlphaRad) / Math.Sin(BetaRad))
                        Else
                            KzErr = True
                        End If
                    Case "c"c
                        If b > 0 And Beta > 0 And Gamma > 0 Then
                            Wert = CSng(b * Math.Sin(GammaRad) / Math.Sin(BetaRad))
                        Else
                            KzErr = True
                        End If
                End Select

            Case "c"c
                Select Case IchSuche
                    Case "a"c
                        If c > 0 And Alpha > 0 And Gamma > 0 Then
                            Wert = CSng(c * Math.Sin(AlphaRad) / Math.Sin(GammaRad))
                        Else
                            KzErr = True
                        End If
                    Case "b"c
                        If c > 0 And Beta > 0 And Gamma > 0 Then
                            Wert = CSng(c * Math.Sin(BetaRad) / Math.Sin(GammaRad))
                        Else
                            KzErr = True
                        End If
                End Select
        End Select

    End Sub

    Public Shared Sub SetWindowToForeground(ByVal ProcessName As String)

        Dim RefreshProcessesList() As Diagnostics.Process
        Dim RefreshProcess As Diagnostics.Process
        Dim RefreshProcessHandle As IntPtr

        ' Fenster des Prozesses (hoffentlich) in den Vordergrund stellen
        RefreshProcessesList = Diagnostics.Process.GetProcesses

        For Each RefreshProcess In RefreshProcessesList
            ' The match is a prefix test, so every process whose name starts with ProcessName is
            ' affected, and a process without a main window has a zero handle and is skipped.
            If RefreshProcess.ProcessName.StartsWith(ProcessName) Then
                ' The handle is taken from the process itself, so only a main window that this
                ' process owns is used.
                RefreshProcessHandle = RefreshProcess.MainWindowHandle
                If Not RefreshProcessHandle.Equals(IntPtr.Zero) Then
                    Diagnostics.Debug.WriteLine(RefreshProcessHandle.ToString)
                    Win32Api.SetForegroundWindow(RefreshProcessHandle)
                End If
            End If
            ' Every Process object returned by GetProcesses is disposed, matching or not.
            RefreshProcess.Dispose()
        Next

    End Sub

End Class
