' Stand-in for updateSystemDotNet.updateController, a third-party update component that no
' package registry serves: the members the designer sets, and updateInteractive(), which reads
' the update feed, compares the newest version offered there with the program's own and tells
' the user the result.
' The feed is read from the address in the environment variable UPDATE_URL when it is set (a
' file:// or http:// address on this machine), else from updateUrl. It is plain text of this
' stand-in's own: one release a line, "version kind", kind being final, beta or alpha, of which
' releaseFilter decides which count; lines starting with ";" are comments.
Imports System.Net

Namespace Global.updateSystemDotNet

    Public Class updateController
        Inherits System.ComponentModel.Component

        Public Property applicationLocation As String
        Public Property projectId As String
        Public Property proxyPassword As String
        Public Property proxyUrl As String
        Public Property proxyUsername As String
        Public Property publicKey As String
        Public Property requestElevation As Boolean
        Public Property restartApplication As Boolean
        Public Property updateUrl As String
        Public ReadOnly Property releaseFilter As New Controller.releaseFilter
        Public ReadOnly Property releaseInfo As New Controller.releaseInfo

        ''' <summary>
        ''' Tells the user whether the feed offers a newer version than the program's own; True
        ''' when it does.
        ''' </summary>
        Public Function updateInteractive() As Boolean
            Dim Eigene As Version = GetType(updateController).Assembly.GetName().Version
            Dim Angebot As Version = Eigene
            Try
                Using Web As New WebClient
                    For Each Zeile As String In Web.DownloadString(If(Environment.GetEnvironmentVariable("UPDATE_URL"), updateUrl)).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Teile As String() = Zeile.Split({" "c, CChar(vbTab)}, StringSplitOptions.RemoveEmptyEntries)
                        If Teile.Length = 2 AndAlso Not Zeile.StartsWith(";") AndAlso Erlaubt(Teile(1)) AndAlso New Version(Teile(0)) > Angebot Then Angebot = New Version(Teile(0))
                    Next
                End Using
            Catch ex As Exception
                MsgBox("Die Update-Informationen konnten nicht gelesen werden: " & ex.Message, MsgBoxStyle.Exclamation, "Upgrade suchen")
                Return False
            End Try
            If Angebot > Eigene Then
                MsgBox("Eine neuere Version ist verfügbar: " & Angebot.ToString & " (installiert: " & Eigene.ToString & ").", MsgBoxStyle.Information, "Upgrade suchen")
                Return True
            End If
            MsgBox("Sie verwenden die aktuelle Version " & Eigene.ToString & ".", MsgBoxStyle.Information, "Upgrade suchen")
            Return False
        End Function

        Private Function Erlaubt(Art As String) As Boolean
            Select Case Art.ToLowerInvariant
                Case "final" : Return releaseFilter.checkForFinal
                Case "beta" : Return releaseFilter.checkForBeta
                Case "alpha" : Return releaseFilter.checkForAlpha
            End Select
            Return False
        End Function
    End Class
End Namespace

Namespace Global.updateSystemDotNet.Controller

    Public Class releaseFilter
        Public Property checkForAlpha As Boolean
        Public Property checkForBeta As Boolean
        Public Property checkForFinal As Boolean
    End Class

    Public Class releaseInfo
        Public Property Version As String
    End Class
End Namespace
