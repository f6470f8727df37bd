' Win32Api declares two user32.dll entry points for platform invoke and a string constant.
' C1.SetWindowToForeground calls SetForegroundWindow.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices

Public Class Win32Api
    Public Const Word As String = "ZALLAVIA"

    Declare Auto Function FindWindow Lib "user32.dll" ( _
               ByVal lpClassName As String, _
               ByVal lpWindowName As String) As IntPtr

    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")> _
    Public Shared Sub SetForegroundWindow( _
           ByVal hWnd As IntPtr)
    End Sub

End Class
