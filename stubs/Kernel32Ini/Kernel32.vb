' Stand-in for the INI functions of the Windows library kernel32 (GetPrivateProfileStringA and
' WritePrivateProfileStringA), which is not to be had here; Module2's two functions of these names
' call it. It behaves as Windows does for the program's calls: section and key names match without
' regard to case; the file is found as Windows finds it, with "\" or "/" between the parts and in
' any letter case; a missing key or file gives the default ("" for Nothing) and its length; a write
' creates the file, the section and the key as needed and returns 0 when it fails. The files are
' ANSI text (code page 1252) with Windows line ends.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Kernel32

    Private Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)

    ''' <summary>
    ''' Puts the value of the key, or lpDefault, into lpReturnedString (at most nSize - 1 characters
    ''' and a closing null) and returns its length.
    ''' </summary>
    Public Shared Function GetPrivateProfileString(lpApplicationName As String, lpKeyName As String, lpDefault As String, ByRef lpReturnedString As String, nSize As Integer, lpFileName As String) As Integer
        Dim Wert As String = If(lpDefault, "")
        Dim Zeilen As List(Of String) = Lesen(lpFileName)
        Dim Kopf, Zeile, Ende As Integer
        Suchen(Zeilen, lpApplicationName, lpKeyName, Kopf, Zeile, Ende)
        If Zeile >= 0 Then Wert = Zeilen(Zeile).Substring(Zeilen(Zeile).IndexOf("="c) + 1).Trim
        Wert = Left(Wert, nSize - 1)
        lpReturnedString = Wert & vbNullChar
        Return Wert.Length
    End Function

    ''' <summary>
    ''' Sets the key in the section to lpString; non-zero when the file was written.
    ''' </summary>
    Public Shared Function WritePrivateProfileString(lpApplicationName As String, lpKeyName As String, lpString As String, lpFileName As String) As Integer
        Dim Zeilen As List(Of String) = Lesen(lpFileName)
        Dim Kopf, Zeile, Ende As Integer
        Suchen(Zeilen, lpApplicationName, lpKeyName, Kopf, Zeile, Ende)
        If Zeile >= 0 Then
            Zeilen(Zeile) = lpKeyName & "=" & lpString
        ElseIf Kopf >= 0 Then
            Zeilen.Insert(Ende, lpKeyName & "=" & lpString)
        Else
            Zeilen.AddRange({"[" & lpApplicationName & "]", lpKeyName & "=" & lpString})
        End If
        Try
            File.WriteAllText(Pfad(lpFileName).Replace("\", "/"), String.Join(vbCrLf, Zeilen) & vbCrLf, Ansi)
            Return 1
        Catch ex As IOException
            Return 0
        Catch ex As UnauthorizedAccessException
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The path as Windows finds it: each existing folder or file in it is found in whatever letter
    ''' case it has, "\" and "/" both separating the parts; the separators are kept as written, and
    ''' a part that does not exist stays as written. The save handler's move uses it too.
    ''' </summary>
    Public Shared Function Pfad(Datei As String) As String
        Dim Ergebnis As String = ""
        For Each Teil As String In Regex.Split(Datei, "([\\/]+)")
            Dim Ordner As String = Ergebnis.Replace("\", "/")
            If Teil = "" OrElse "\/".Contains(Teil(0)) OrElse Not Directory.Exists(If(Ordner = "", ".", Ordner)) OrElse File.Exists(Ordner & Teil) OrElse Directory.Exists(Ordner & Teil) Then
                Ergebnis &= Teil
            Else
                Ergebnis &= If(Directory.GetFileSystemEntries(If(Ordner = "", ".", Ordner)).Select(AddressOf Path.GetFileName).FirstOrDefault(Function(n) Gleich(n, Teil)), Teil)
            End If
        Next
        Return Ergebnis
    End Function

    Private Shared Function Lesen(Datei As String) As List(Of String)
        Dim Gefunden As String = Pfad(Datei).Replace("\", "/")
        Return If(File.Exists(Gefunden), File.ReadAllLines(Gefunden, Ansi).ToList, New List(Of String))
    End Function

    ' Kopf: line of the section's header, Zeile: line of the key, each -1 when missing; Ende: the
    ' line after the section's last entry, where a new key goes.
    Private Shared Sub Suchen(Zeilen As List(Of String), Abschnitt As String, Schluessel As String, ByRef Kopf As Integer, ByRef Zeile As Integer, ByRef Ende As Integer)
        Kopf = -1 : Zeile = -1 : Ende = Zeilen.Count
        For i As Integer = 0 To Zeilen.Count - 1
            Dim z As String = Zeilen(i).Trim
            If z.StartsWith("[") AndAlso z.EndsWith("]") Then
                If Kopf >= 0 Then Exit For
                If Gleich(z.Substring(1, z.Length - 2).Trim, Abschnitt) Then Kopf = i : Ende = i + 1
            ElseIf Kopf >= 0 AndAlso z <> "" Then
                Ende = i + 1
                If Zeile < 0 AndAlso z.Contains("=") AndAlso Gleich(z.Substring(0, z.IndexOf("="c)).Trim, Schluessel) Then Zeile = i
            End If
        Next
    End Sub

    Private Shared Function Gleich(a As String, b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
