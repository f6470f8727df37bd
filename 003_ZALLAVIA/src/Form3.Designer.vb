<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PictureBox1 (Gleisplan)
        '
        Me.PictureBox1.BackgroundImage = My.Resources.EditGrund
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(40, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(735, 560)
        '
        'PictureBox2 .. PictureBox5 (Pfeile links, rechts, oben, unten)
        '
        Me.PictureBox2.Location = New System.Drawing.Point(8, 308)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox3.Location = New System.Drawing.Point(783, 308)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox4.Location = New System.Drawing.Point(395, 8)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox5.Location = New System.Drawing.Point(395, 608)
        Me.PictureBox5.Name = "PictureBox5"
        '
        'PictureBox6, PictureBox7 (Zoom), PictureBox8 (Löschen)
        '
        Me.PictureBox6.Image = My.Resources.Sym_Zoom_Plus_Aktiv
        Me.PictureBox6.Location = New System.Drawing.Point(820, 8)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox7.Image = My.Resources.Sym_Zoom_Minus_Aktiv
        Me.PictureBox7.Location = New System.Drawing.Point(856, 8)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox8.Location = New System.Drawing.Point(892, 8)
        Me.PictureBox8.Name = "PictureBox8"
        For Each p As System.Windows.Forms.PictureBox In New System.Windows.Forms.PictureBox() _
                {Me.PictureBox2, Me.PictureBox3, Me.PictureBox4, Me.PictureBox5, Me.PictureBox6, Me.PictureBox7, Me.PictureBox8}
            p.Cursor = System.Windows.Forms.Cursors.Hand
            p.Size = New System.Drawing.Size(28, 28)
            p.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Next
        '
        'Label3, ListBox1 (Symbolauswahl), Button1 (Setzen), Button2 (Drehen), PictureBox9 (Vorschau)
        '
        Me.Label3.Location = New System.Drawing.Point(820, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 16)
        Me.Label3.Text = "TELLAVEL-Symbol"
        Me.ListBox1.Location = New System.Drawing.Point(820, 62)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(170, 160)
        Me.ListBox1.TabIndex = 0
        Me.Button1.Location = New System.Drawing.Point(820, 228)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 25)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Setzen"
        Me.Button2.Location = New System.Drawing.Point(884, 228)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(60, 25)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Drehen"
        Me.PictureBox9.Location = New System.Drawing.Point(952, 224)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(35, 35)
        '
        'Label4, ListBox2 (EEP-Gleise), Button3 (Zuweisen), Button4 (Signalrichtung)
        '
        Me.Label4.Location = New System.Drawing.Point(820, 266)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 16)
        Me.Label4.Text = "EEP-Gleise (bis zu 4 je Feld)"
        Me.ListBox2.Location = New System.Drawing.Point(820, 284)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox2.Size = New System.Drawing.Size(170, 160)
        Me.ListBox2.TabIndex = 3
        Me.Button3.Location = New System.Drawing.Point(820, 450)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(80, 25)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "Zuweisen"
        Me.Button4.Location = New System.Drawing.Point(906, 450)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(84, 25)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Signal O/W"
        '
        'Label1 (markiertes Feld), Label2 (Symbole ohne Gleis)
        '
        Me.Label1.Location = New System.Drawing.Point(820, 484)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(170, 60)
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Image = My.Resources.sym_TELLAVEL_Fragezeichen
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(820, 548)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 32)
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button5 (O K), Button6 (Abbrechen)
        '
        Me.Button5.BackColor = System.Drawing.Color.Lime
        Me.Button5.Location = New System.Drawing.Point(820, 596)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(80, 30)
        Me.Button5.TabIndex = 6
        Me.Button5.Text = "O K"
        Me.Button5.UseVisualStyleBackColor = False
        Me.Button6.Image = My.Resources.PRX_Stopp
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button6.Location = New System.Drawing.Point(906, 596)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(84, 30)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "Abbrechen"
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox1, Me.PictureBox2, Me.PictureBox3, _
            Me.PictureBox4, Me.PictureBox5, Me.PictureBox6, Me.PictureBox7, Me.PictureBox8, Me.PictureBox9, Me.Label1, _
            Me.Label2, Me.Label3, Me.Label4, Me.ListBox1, Me.ListBox2, Me.Button1, Me.Button2, Me.Button3, Me.Button4, _
            Me.Button5, Me.Button6})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TELLAVEL-Plan bearbeiten"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
