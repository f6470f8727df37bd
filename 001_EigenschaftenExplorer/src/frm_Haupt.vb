' Declares the main form's controls as designer-managed fields and frees the form's component
' container when the form is disposed. The fields are Friend WithEvents, so event handlers
' elsewhere in the partial class can bind to them with Handles clauses. Assigning a new control to
' such a field moves those bindings to the new control. Disposal frees the container first and
' then the base form.
Imports System.ComponentModel
Imports System.Data.SQLite
Imports MyFunc


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Haupt
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base form's disposal run even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not from a
            ' finalizer. It may also be Nothing if no component was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on every path, so the form's own window and resources are released
            ' whatever happened above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The Stufe controls numbered 5, 9 and 10 each have a label, text box and track bar, while 6
    ''' has only its label.
    ''' </summary>
    Friend WithEvents l_Stufe6 As System.Windows.Forms.Label
    Friend WithEvents txt_Stufe5 As System.Windows.Forms.TextBox
    Friend WithEvents t_Stufe5 As System.Windows.Forms.TrackBar
    Friend WithEvents l_Stufe5 As System.Windows.Forms.Label
    Friend WithEvents txt_Stufe10 As System.Windows.Forms.TextBox
    Friend WithEvents t_Stufe10 As System.Windows.Forms.TrackBar
    Friend WithEvents l_Stufe10 As System.Windows.Forms.Label
    Friend WithEvents t_Stufe9 As System.Windows.Forms.TrackBar
    Friend WithEvents txt_Stufe9 As System.Windows.Forms.TextBox
    Friend WithEvents l_Stufe9 As System.Windows.Forms.Label
    Friend WithEvents l_wertG As System.Windows.Forms.Label
    Friend WithEvents l_WertMaxBreaks As System.Windows.Forms.Label
    Friend WithEvents l_WertBreaks As System.Windows.Forms.Label
    Friend WithEvents btn_O_2 As System.Windows.Forms.Button
    Friend WithEvents btn_O_1 As System.Windows.Forms.Button
    Friend WithEvents btn_O_3 As System.Windows.Forms.Button
    Friend WithEvents l_D3 As System.Windows.Forms.Label
    Friend WithEvents l_Ps As System.Windows.Forms.Label
    Friend WithEvents l_D1 As System.Windows.Forms.Label
    Friend WithEvents l_D2 As System.Windows.Forms.Label
    Friend WithEvents l_g1 As System.Windows.Forms.Label
    Friend WithEvents l_g4 As System.Windows.Forms.Label
    Friend WithEvents l_g2 As System.Windows.Forms.Label
    Friend WithEvents l_g6 As System.Windows.Forms.Label
    Friend WithEvents l_g8 As System.Windows.Forms.Label
    Friend WithEvents l_g10 As System.Windows.Forms.Label
    Friend WithEvents l_g9 As System.Windows.Forms.Label
    Friend WithEvents l_g7 As System.Windows.Forms.Label
    Friend WithEvents l_g5 As System.Windows.Forms.Label
    Friend WithEvents l_g3 As System.Windows.Forms.Label
    Friend WithEvents AxVorschauX1 As AxVorschauXLib.AxVorschauX
    Friend WithEvents UpdateController1 As updateSystemDotNet.updateController
    Friend WithEvents lbl_Vmax As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Pic_Trend As System.Windows.Forms.PictureBox
    Friend WithEvents mnu_Doku As System.Windows.Forms.ToolStripMenuItem

End Class
