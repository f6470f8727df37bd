' Shows a greeting form whose label, on loading, names the EEP version and revision this program
' targets.
Imports System.Security.Permissions
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class frm_Begruessung

    Private Sub frm_Begruessung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label3.Text = "für EEP " & EEPVersion & "." & VersionsStand
    End Sub


End Class
