''' <summary>
''' FormSpeichenUnter: asks with Form0's SaveFileDialog1 for the name under which the loaded plan is
''' saved. OK sets TELLAVEL_Anlage to that name, without folder and extension, and clears
''' KzAbbruch; cancel sets KzAbbruch and leaves TELLAVEL_Anlage as it was.
''' </summary>
Partial Public Class Form11
    Inherits System.Windows.Forms.Form

    ' Load comes on every ShowDialog (under Mono Shown only on the first); closing here returns
    ' before the form itself appears, so it shows only the file dialog.
    Private Sub Form11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        KzAbbruch = True
        ' Form0's OnLoad sets the dialog up before the paths are known, so name and folder are
        ' set here.
        With Form0.SaveFileDialog1
            .FileName = TELLAVEL_Anlage
            .InitialDirectory = Pfad_PlanEx & "Anlagen_ZALLAVIA\"
            If .ShowDialog() = DialogResult.OK Then
                ' The folder that Pfad_PlanEx gives is joined with backslashes, which Mono's dialog
                ' keeps in the name it returns.
                TELLAVEL_Anlage = IO.Path.GetFileNameWithoutExtension(.FileName.Replace("\", "/"))
                KzAbbruch = False
            End If
        End With
        Close()
    End Sub

End Class
