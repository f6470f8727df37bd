Partial Class frm_Haupt
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Haupt))
        Me.grp_Auswahl = New System.Windows.Forms.GroupBox()
        Me.Pic_Trend = New System.Windows.Forms.PictureBox()
        Me.lbl_Vmax = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.AxVorschauX1 = New AxVorschauXLib.AxVorschauX()
        Me.Tab_Eigenschaften = New System.Windows.Forms.TabControl()
        Me.fhz_Tab = New System.Windows.Forms.TabPage()
        Me.btn_O_1 = New System.Windows.Forms.Button()
        Me.l_WertMaxBreaks = New System.Windows.Forms.Label()
        Me.l_WertBreaks = New System.Windows.Forms.Label()
        Me.l_wertG = New System.Windows.Forms.Label()
        Me.btn_speichern_1 = New System.Windows.Forms.Button()
        Me.txt_MaxBremse = New System.Windows.Forms.TextBox()
        Me.tcb_MaxBremse = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt_Bremskraft = New System.Windows.Forms.TextBox()
        Me.tcb_Bremskraft = New System.Windows.Forms.TrackBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_Gewicht = New System.Windows.Forms.TextBox()
        Me.tcb_Gewicht = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.motor_Tab = New System.Windows.Forms.TabPage()
        Me.l_D3 = New System.Windows.Forms.Label()
        Me.l_Ps = New System.Windows.Forms.Label()
        Me.l_D1 = New System.Windows.Forms.Label()
        Me.l_D2 = New System.Windows.Forms.Label()
        Me.btn_O_2 = New System.Windows.Forms.Button()
        Me.txt_Drehzahl3 = New System.Windows.Forms.TextBox()
        Me.tcb_Drehzahl3 = New System.Windows.Forms.TrackBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txt_Drehzahl2 = New System.Windows.Forms.TextBox()
        Me.tcb_Drehzahl2 = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_Drehzahl1 = New System.Windows.Forms.TextBox()
        Me.tcb_Drehzahl1 = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txt_Leistung = New System.Windows.Forms.TextBox()
        Me.tcb_Leistung = New System.Windows.Forms.TrackBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btn_speichern_2 = New System.Windows.Forms.Button()
        Me.Getriebe_Tab = New System.Windows.Forms.TabPage()
        Me.l_g1 = New System.Windows.Forms.Label()
        Me.l_g4 = New System.Windows.Forms.Label()
        Me.l_g2 = New System.Windows.Forms.Label()
        Me.l_g6 = New System.Windows.Forms.Label()
        Me.l_g8 = New System.Windows.Forms.Label()
        Me.l_g10 = New System.Windows.Forms.Label()
        Me.l_g9 = New System.Windows.Forms.Label()
        Me.l_g7 = New System.Windows.Forms.Label()
        Me.l_g5 = New System.Windows.Forms.Label()
        Me.l_g3 = New System.Windows.Forms.Label()
        Me.btn_O_3 = New System.Windows.Forms.Button()
        Me.txt_Stufe10 = New System.Windows.Forms.TextBox()
        Me.t_Stufe10 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe10 = New System.Windows.Forms.Label()
        Me.t_Stufe9 = New System.Windows.Forms.TrackBar()
        Me.txt_Stufe9 = New System.Windows.Forms.TextBox()
        Me.l_Stufe9 = New System.Windows.Forms.Label()
        Me.txt_Stufe8 = New System.Windows.Forms.TextBox()
        Me.t_Stufe8 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe8 = New System.Windows.Forms.Label()
        Me.t_Stufe7 = New System.Windows.Forms.TrackBar()
        Me.txt_Stufe7 = New System.Windows.Forms.TextBox()
        Me.l_Stufe7 = New System.Windows.Forms.Label()
        Me.txt_Stufe6 = New System.Windows.Forms.TextBox()
        Me.t_Stufe6 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe6 = New System.Windows.Forms.Label()
        Me.txt_Stufe5 = New System.Windows.Forms.TextBox()
        Me.t_Stufe5 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe5 = New System.Windows.Forms.Label()
        Me.txt_Stufe4 = New System.Windows.Forms.TextBox()
        Me.t_Stufe4 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe4 = New System.Windows.Forms.Label()
        Me.t_Stufe3 = New System.Windows.Forms.TrackBar()
        Me.txt_Stufe3 = New System.Windows.Forms.TextBox()
        Me.l_Stufe3 = New System.Windows.Forms.Label()
        Me.txt_Stufe2 = New System.Windows.Forms.TextBox()
        Me.t_Stufe2 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe2 = New System.Windows.Forms.Label()
        Me.txt_Stufe1 = New System.Windows.Forms.TextBox()
        Me.t_Stufe1 = New System.Windows.Forms.TrackBar()
        Me.l_Stufe1 = New System.Windows.Forms.Label()
        Me.btn_Speichern_3 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.lbl_Pfad = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnu_Datei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Beenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Upgrade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Doku = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UpdateController1 = New updateSystemDotNet.updateController()
        Me.grp_Auswahl.SuspendLayout()
        CType(Me.Pic_Trend, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxVorschauX1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_Eigenschaften.SuspendLayout()
        Me.fhz_Tab.SuspendLayout()
        CType(Me.tcb_MaxBremse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcb_Bremskraft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcb_Gewicht, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.motor_Tab.SuspendLayout()
        CType(Me.tcb_Drehzahl3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcb_Drehzahl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcb_Drehzahl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcb_Leistung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Getriebe_Tab.SuspendLayout()
        CType(Me.t_Stufe10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.t_Stufe1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_Auswahl
        '
        Me.grp_Auswahl.Controls.Add(Me.Pic_Trend)
        Me.grp_Auswahl.Controls.Add(Me.lbl_Vmax)
        Me.grp_Auswahl.Controls.Add(Me.Label8)
        Me.grp_Auswahl.Controls.Add(Me.AxVorschauX1)
        Me.grp_Auswahl.Controls.Add(Me.Tab_Eigenschaften)
        Me.grp_Auswahl.Controls.Add(Me.Label1)
        Me.grp_Auswahl.Controls.Add(Me.SplitContainer1)
        Me.grp_Auswahl.Controls.Add(Me.lbl_Pfad)
        Me.grp_Auswahl.Location = New System.Drawing.Point(10, 30)
        Me.grp_Auswahl.Name = "grp_Auswahl"
        Me.grp_Auswahl.Size = New System.Drawing.Size(833, 611)
        Me.grp_Auswahl.TabIndex = 10
        Me.grp_Auswahl.TabStop = False
        '
        'Pic_Trend
        '
        Me.Pic_Trend.Image = My.Resources.Resources.trend_Logo
        Me.Pic_Trend.Location = New System.Drawing.Point(672, 36)
        Me.Pic_Trend.Name = "Pic_Trend"
        Me.Pic_Trend.Size = New System.Drawing.Size(216, 74)
        Me.Pic_Trend.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_Trend.TabIndex = 45
        Me.Pic_Trend.TabStop = False
        '
        'lbl_Vmax
        '
        Me.lbl_Vmax.AutoSize = True
        Me.lbl_Vmax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Vmax.Location = New System.Drawing.Point(385, 49)
        Me.lbl_Vmax.Name = "lbl_Vmax"
        Me.lbl_Vmax.Size = New System.Drawing.Size(47, 13)
        Me.lbl_Vmax.TabIndex = 43
        Me.lbl_Vmax.Text = "0 km/h"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(267, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "max. Geschwindigkeit:"
        '
        'AxVorschauX1
        '
        Me.AxVorschauX1.Enabled = True
        Me.AxVorschauX1.Location = New System.Drawing.Point(601, 17)
        Me.AxVorschauX1.Name = "AxVorschauX1"
        Me.AxVorschauX1.OcxState = CType(resources.GetObject("AxVorschauX1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxVorschauX1.Size = New System.Drawing.Size(47, 45)
        Me.AxVorschauX1.TabIndex = 41
        '
        'Tab_Eigenschaften
        '
        Me.Tab_Eigenschaften.Controls.Add(Me.fhz_Tab)
        Me.Tab_Eigenschaften.Controls.Add(Me.motor_Tab)
        Me.Tab_Eigenschaften.Controls.Add(Me.Getriebe_Tab)
        Me.Tab_Eigenschaften.ImageList = Me.ImageList1
        Me.Tab_Eigenschaften.Location = New System.Drawing.Point(270, 86)
        Me.Tab_Eigenschaften.Name = "Tab_Eigenschaften"
        Me.Tab_Eigenschaften.SelectedIndex = 0
        Me.Tab_Eigenschaften.Size = New System.Drawing.Size(521, 481)
        Me.Tab_Eigenschaften.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.Tab_Eigenschaften, "Alle Werte speichern")
        '
        'fhz_Tab
        '
        Me.fhz_Tab.BackColor = System.Drawing.Color.White
        Me.fhz_Tab.Controls.Add(Me.btn_O_1)
        Me.fhz_Tab.Controls.Add(Me.l_WertMaxBreaks)
        Me.fhz_Tab.Controls.Add(Me.l_WertBreaks)
        Me.fhz_Tab.Controls.Add(Me.l_wertG)
        Me.fhz_Tab.Controls.Add(Me.btn_speichern_1)
        Me.fhz_Tab.Controls.Add(Me.txt_MaxBremse)
        Me.fhz_Tab.Controls.Add(Me.tcb_MaxBremse)
        Me.fhz_Tab.Controls.Add(Me.Label4)
        Me.fhz_Tab.Controls.Add(Me.txt_Bremskraft)
        Me.fhz_Tab.Controls.Add(Me.tcb_Bremskraft)
        Me.fhz_Tab.Controls.Add(Me.Label3)
        Me.fhz_Tab.Controls.Add(Me.txt_Gewicht)
        Me.fhz_Tab.Controls.Add(Me.tcb_Gewicht)
        Me.fhz_Tab.Controls.Add(Me.Label2)
        Me.fhz_Tab.ImageKey = "010.gif"
        Me.fhz_Tab.Location = New System.Drawing.Point(4, 23)
        Me.fhz_Tab.Name = "fhz_Tab"
        Me.fhz_Tab.Padding = New System.Windows.Forms.Padding(3)
        Me.fhz_Tab.Size = New System.Drawing.Size(513, 454)
        Me.fhz_Tab.TabIndex = 0
        Me.fhz_Tab.Text = "Fahrzeug-Eigenschaften"
        '
        'btn_O_1
        '
        Me.btn_O_1.Location = New System.Drawing.Point(45, 222)
        Me.btn_O_1.Name = "btn_O_1"
        Me.btn_O_1.Size = New System.Drawing.Size(308, 34)
        Me.btn_O_1.TabIndex = 27
        Me.btn_O_1.Text = "Original Werte einlesen"
        Me.ToolTip1.SetToolTip(Me.btn_O_1, "Die Original-Werte des geladenen Modell wiederherstellen")
        Me.btn_O_1.UseVisualStyleBackColor = True
        '
        'l_WertMaxBreaks
        '
        Me.l_WertMaxBreaks.AutoSize = True
        Me.l_WertMaxBreaks.Location = New System.Drawing.Point(187, 139)
        Me.l_WertMaxBreaks.Name = "l_WertMaxBreaks"
        Me.l_WertMaxBreaks.Size = New System.Drawing.Size(24, 13)
        Me.l_WertMaxBreaks.TabIndex = 15
        Me.l_WertMaxBreaks.Text = "0 %"
        '
        'l_WertBreaks
        '
        Me.l_WertBreaks.AutoSize = True
        Me.l_WertBreaks.Location = New System.Drawing.Point(187, 69)
        Me.l_WertBreaks.Name = "l_WertBreaks"
        Me.l_WertBreaks.Size = New System.Drawing.Size(24, 13)
        Me.l_WertBreaks.TabIndex = 14
        Me.l_WertBreaks.Text = "0 %"
        '
        'l_wertG
        '
        Me.l_wertG.AutoSize = True
        Me.l_wertG.Location = New System.Drawing.Point(187, 4)
        Me.l_wertG.Name = "l_wertG"
        Me.l_wertG.Size = New System.Drawing.Size(24, 13)
        Me.l_wertG.TabIndex = 13
        Me.l_wertG.Text = "0 %"
        '
        'btn_speichern_1
        '
        Me.btn_speichern_1.Location = New System.Drawing.Point(32, 262)
        Me.btn_speichern_1.Name = "btn_speichern_1"
        Me.btn_speichern_1.Size = New System.Drawing.Size(308, 34)
        Me.btn_speichern_1.TabIndex = 12
        Me.btn_speichern_1.Text = "Werte speichern"
        Me.ToolTip1.SetToolTip(Me.btn_speichern_1, "Alle Werte speichern")
        Me.btn_speichern_1.UseVisualStyleBackColor = True
        '
        'txt_MaxBremse
        '
        Me.txt_MaxBremse.BackColor = System.Drawing.Color.White
        Me.txt_MaxBremse.Location = New System.Drawing.Point(294, 157)
        Me.txt_MaxBremse.Name = "txt_MaxBremse"
        Me.txt_MaxBremse.ReadOnly = True
        Me.txt_MaxBremse.Size = New System.Drawing.Size(80, 20)
        Me.txt_MaxBremse.TabIndex = 11
        Me.txt_MaxBremse.Text = "0"
        Me.txt_MaxBremse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_MaxBremse
        '
        Me.tcb_MaxBremse.BackColor = System.Drawing.Color.White
        Me.tcb_MaxBremse.Location = New System.Drawing.Point(100, 155)
        Me.tcb_MaxBremse.Maximum = 20
        Me.tcb_MaxBremse.Minimum = -20
        Me.tcb_MaxBremse.Name = "tcb_MaxBremse"
        Me.tcb_MaxBremse.Size = New System.Drawing.Size(188, 45)
        Me.tcb_MaxBremse.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.tcb_MaxBremse, resources.GetString("tcb_MaxBremse.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(20, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Maximale Bremskraft (kn)"
        '
        'txt_Bremskraft
        '
        Me.txt_Bremskraft.BackColor = System.Drawing.Color.White
        Me.txt_Bremskraft.Location = New System.Drawing.Point(294, 87)
        Me.txt_Bremskraft.Name = "txt_Bremskraft"
        Me.txt_Bremskraft.ReadOnly = True
        Me.txt_Bremskraft.Size = New System.Drawing.Size(80, 20)
        Me.txt_Bremskraft.TabIndex = 8
        Me.txt_Bremskraft.Text = "0"
        Me.txt_Bremskraft.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_Bremskraft
        '
        Me.tcb_Bremskraft.BackColor = System.Drawing.Color.White
        Me.tcb_Bremskraft.Location = New System.Drawing.Point(100, 85)
        Me.tcb_Bremskraft.Maximum = 100
        Me.tcb_Bremskraft.Minimum = -99
        Me.tcb_Bremskraft.Name = "tcb_Bremskraft"
        Me.tcb_Bremskraft.Size = New System.Drawing.Size(188, 45)
        Me.tcb_Bremskraft.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.tcb_Bremskraft, resources.GetString("tcb_Bremskraft.ToolTip"))
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(20, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Bremskraft (kn)"
        '
        'txt_Gewicht
        '
        Me.txt_Gewicht.BackColor = System.Drawing.Color.White
        Me.txt_Gewicht.Location = New System.Drawing.Point(294, 22)
        Me.txt_Gewicht.Name = "txt_Gewicht"
        Me.txt_Gewicht.ReadOnly = True
        Me.txt_Gewicht.Size = New System.Drawing.Size(80, 20)
        Me.txt_Gewicht.TabIndex = 5
        Me.txt_Gewicht.Text = "0"
        Me.txt_Gewicht.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_Gewicht
        '
        Me.tcb_Gewicht.BackColor = System.Drawing.Color.White
        Me.tcb_Gewicht.Location = New System.Drawing.Point(100, 20)
        Me.tcb_Gewicht.Maximum = 20
        Me.tcb_Gewicht.Minimum = -20
        Me.tcb_Gewicht.Name = "tcb_Gewicht"
        Me.tcb_Gewicht.Size = New System.Drawing.Size(188, 45)
        Me.tcb_Gewicht.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.tcb_Gewicht, resources.GetString("tcb_Gewicht.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(20, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Gewicht (Kg)"
        '
        'motor_Tab
        '
        Me.motor_Tab.BackColor = System.Drawing.Color.White
        Me.motor_Tab.Controls.Add(Me.l_D3)
        Me.motor_Tab.Controls.Add(Me.l_Ps)
        Me.motor_Tab.Controls.Add(Me.l_D1)
        Me.motor_Tab.Controls.Add(Me.l_D2)
        Me.motor_Tab.Controls.Add(Me.btn_O_2)
        Me.motor_Tab.Controls.Add(Me.txt_Drehzahl3)
        Me.motor_Tab.Controls.Add(Me.tcb_Drehzahl3)
        Me.motor_Tab.Controls.Add(Me.Label9)
        Me.motor_Tab.Controls.Add(Me.txt_Drehzahl2)
        Me.motor_Tab.Controls.Add(Me.tcb_Drehzahl2)
        Me.motor_Tab.Controls.Add(Me.Label5)
        Me.motor_Tab.Controls.Add(Me.txt_Drehzahl1)
        Me.motor_Tab.Controls.Add(Me.tcb_Drehzahl1)
        Me.motor_Tab.Controls.Add(Me.Label6)
        Me.motor_Tab.Controls.Add(Me.txt_Leistung)
        Me.motor_Tab.Controls.Add(Me.tcb_Leistung)
        Me.motor_Tab.Controls.Add(Me.Label7)
        Me.motor_Tab.Controls.Add(Me.btn_speichern_2)
        Me.motor_Tab.ImageKey = "Motor.gif"
        Me.motor_Tab.Location = New System.Drawing.Point(4, 23)
        Me.motor_Tab.Name = "motor_Tab"
        Me.motor_Tab.Padding = New System.Windows.Forms.Padding(3)
        Me.motor_Tab.Size = New System.Drawing.Size(513, 454)
        Me.motor_Tab.TabIndex = 1
        Me.motor_Tab.Text = "Motor-Eigenschaften"
        '
        'l_D3
        '
        Me.l_D3.AutoSize = True
        Me.l_D3.Location = New System.Drawing.Point(181, 203)
        Me.l_D3.Name = "l_D3"
        Me.l_D3.Size = New System.Drawing.Size(24, 13)
        Me.l_D3.TabIndex = 30
        Me.l_D3.Text = "0 %"
        '
        'l_Ps
        '
        Me.l_Ps.AutoSize = True
        Me.l_Ps.Location = New System.Drawing.Point(181, 4)
        Me.l_Ps.Name = "l_Ps"
        Me.l_Ps.Size = New System.Drawing.Size(24, 13)
        Me.l_Ps.TabIndex = 29
        Me.l_Ps.Text = "0 %"
        '
        'l_D1
        '
        Me.l_D1.AutoSize = True
        Me.l_D1.Location = New System.Drawing.Point(181, 69)
        Me.l_D1.Name = "l_D1"
        Me.l_D1.Size = New System.Drawing.Size(24, 13)
        Me.l_D1.TabIndex = 28
        Me.l_D1.Text = "0 %"
        '
        'l_D2
        '
        Me.l_D2.AutoSize = True
        Me.l_D2.Location = New System.Drawing.Point(181, 139)
        Me.l_D2.Name = "l_D2"
        Me.l_D2.Size = New System.Drawing.Size(24, 13)
        Me.l_D2.TabIndex = 27
        Me.l_D2.Text = "0 %"
        '
        'btn_O_2
        '
        Me.btn_O_2.Location = New System.Drawing.Point(23, 290)
        Me.btn_O_2.Name = "btn_O_2"
        Me.HelpProvider1.SetShowHelp(Me.btn_O_2, False)
        Me.btn_O_2.Size = New System.Drawing.Size(308, 34)
        Me.btn_O_2.TabIndex = 26
        Me.btn_O_2.Text = "Original Werte einlesen"
        Me.ToolTip1.SetToolTip(Me.btn_O_2, "Die Original-Werte des geladenen Modell wiederherstellen")
        Me.btn_O_2.UseVisualStyleBackColor = True
        '
        'txt_Drehzahl3
        '
        Me.txt_Drehzahl3.BackColor = System.Drawing.Color.White
        Me.txt_Drehzahl3.Location = New System.Drawing.Point(293, 221)
        Me.txt_Drehzahl3.Name = "txt_Drehzahl3"
        Me.txt_Drehzahl3.ReadOnly = True
        Me.txt_Drehzahl3.Size = New System.Drawing.Size(80, 20)
        Me.txt_Drehzahl3.TabIndex = 25
        Me.txt_Drehzahl3.Text = "0"
        Me.txt_Drehzahl3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_Drehzahl3
        '
        Me.tcb_Drehzahl3.BackColor = System.Drawing.Color.White
        Me.tcb_Drehzahl3.Location = New System.Drawing.Point(99, 219)
        Me.tcb_Drehzahl3.Maximum = 20
        Me.tcb_Drehzahl3.Minimum = -20
        Me.tcb_Drehzahl3.Name = "tcb_Drehzahl3"
        Me.tcb_Drehzahl3.Size = New System.Drawing.Size(188, 45)
        Me.tcb_Drehzahl3.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.tcb_Drehzahl3, resources.GetString("tcb_Drehzahl3.ToolTip"))
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(20, 219)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Drehzahl 3"
        '
        'txt_Drehzahl2
        '
        Me.txt_Drehzahl2.BackColor = System.Drawing.Color.White
        Me.txt_Drehzahl2.Location = New System.Drawing.Point(293, 157)
        Me.txt_Drehzahl2.Name = "txt_Drehzahl2"
        Me.txt_Drehzahl2.ReadOnly = True
        Me.txt_Drehzahl2.Size = New System.Drawing.Size(80, 20)
        Me.txt_Drehzahl2.TabIndex = 22
        Me.txt_Drehzahl2.Text = "0"
        Me.txt_Drehzahl2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_Drehzahl2
        '
        Me.tcb_Drehzahl2.BackColor = System.Drawing.Color.White
        Me.tcb_Drehzahl2.Location = New System.Drawing.Point(99, 155)
        Me.tcb_Drehzahl2.Maximum = 20
        Me.tcb_Drehzahl2.Minimum = -20
        Me.tcb_Drehzahl2.Name = "tcb_Drehzahl2"
        Me.tcb_Drehzahl2.Size = New System.Drawing.Size(188, 45)
        Me.tcb_Drehzahl2.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.tcb_Drehzahl2, resources.GetString("tcb_Drehzahl2.ToolTip"))
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(20, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Drehzahl 2"
        '
        'txt_Drehzahl1
        '
        Me.txt_Drehzahl1.BackColor = System.Drawing.Color.White
        Me.txt_Drehzahl1.Location = New System.Drawing.Point(293, 87)
        Me.txt_Drehzahl1.Name = "txt_Drehzahl1"
        Me.txt_Drehzahl1.ReadOnly = True
        Me.txt_Drehzahl1.Size = New System.Drawing.Size(80, 20)
        Me.txt_Drehzahl1.TabIndex = 19
        Me.txt_Drehzahl1.Text = "0"
        Me.txt_Drehzahl1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_Drehzahl1
        '
        Me.tcb_Drehzahl1.BackColor = System.Drawing.Color.White
        Me.tcb_Drehzahl1.Location = New System.Drawing.Point(99, 85)
        Me.tcb_Drehzahl1.Maximum = 20
        Me.tcb_Drehzahl1.Minimum = -20
        Me.tcb_Drehzahl1.Name = "tcb_Drehzahl1"
        Me.tcb_Drehzahl1.Size = New System.Drawing.Size(188, 45)
        Me.tcb_Drehzahl1.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.tcb_Drehzahl1, resources.GetString("tcb_Drehzahl1.ToolTip"))
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(20, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Drehzahl 1"
        '
        'txt_Leistung
        '
        Me.txt_Leistung.BackColor = System.Drawing.Color.White
        Me.txt_Leistung.Location = New System.Drawing.Point(293, 22)
        Me.txt_Leistung.Name = "txt_Leistung"
        Me.txt_Leistung.ReadOnly = True
        Me.txt_Leistung.Size = New System.Drawing.Size(80, 20)
        Me.txt_Leistung.TabIndex = 16
        Me.txt_Leistung.Text = "0"
        Me.txt_Leistung.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tcb_Leistung
        '
        Me.tcb_Leistung.BackColor = System.Drawing.Color.White
        Me.tcb_Leistung.Location = New System.Drawing.Point(99, 20)
        Me.tcb_Leistung.Maximum = 20
        Me.tcb_Leistung.Minimum = -20
        Me.tcb_Leistung.Name = "tcb_Leistung"
        Me.tcb_Leistung.Size = New System.Drawing.Size(188, 45)
        Me.tcb_Leistung.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.tcb_Leistung, resources.GetString("tcb_Leistung.ToolTip"))
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(20, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Leistung (kw)"
        '
        'btn_speichern_2
        '
        Me.btn_speichern_2.Location = New System.Drawing.Point(23, 354)
        Me.btn_speichern_2.Name = "btn_speichern_2"
        Me.btn_speichern_2.Size = New System.Drawing.Size(308, 34)
        Me.btn_speichern_2.TabIndex = 13
        Me.btn_speichern_2.Text = "Werte speichern"
        Me.ToolTip1.SetToolTip(Me.btn_speichern_2, "Alle Werte speichern")
        Me.btn_speichern_2.UseVisualStyleBackColor = True
        '
        'Getriebe_Tab
        '
        Me.Getriebe_Tab.BackColor = System.Drawing.Color.White
        Me.Getriebe_Tab.Controls.Add(Me.l_g1)
        Me.Getriebe_Tab.Controls.Add(Me.l_g4)
        Me.Getriebe_Tab.Controls.Add(Me.l_g2)
        Me.Getriebe_Tab.Controls.Add(Me.l_g6)
        Me.Getriebe_Tab.Controls.Add(Me.l_g8)
        Me.Getriebe_Tab.Controls.Add(Me.l_g10)
        Me.Getriebe_Tab.Controls.Add(Me.l_g9)
        Me.Getriebe_Tab.Controls.Add(Me.l_g7)
        Me.Getriebe_Tab.Controls.Add(Me.l_g5)
        Me.Getriebe_Tab.Controls.Add(Me.l_g3)
        Me.Getriebe_Tab.Controls.Add(Me.btn_O_3)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe10)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe10)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe10)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe9)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe9)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe9)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe8)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe8)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe8)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe7)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe7)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe7)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe6)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe6)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe6)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe5)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe5)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe5)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe4)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe4)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe4)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe3)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe3)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe3)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe2)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe2)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe2)
        Me.Getriebe_Tab.Controls.Add(Me.txt_Stufe1)
        Me.Getriebe_Tab.Controls.Add(Me.t_Stufe1)
        Me.Getriebe_Tab.Controls.Add(Me.l_Stufe1)
        Me.Getriebe_Tab.Controls.Add(Me.btn_Speichern_3)
        Me.Getriebe_Tab.ImageKey = "Gear-icon.ico"
        Me.Getriebe_Tab.Location = New System.Drawing.Point(4, 23)
        Me.Getriebe_Tab.Name = "Getriebe_Tab"
        Me.Getriebe_Tab.Padding = New System.Windows.Forms.Padding(3)
        Me.Getriebe_Tab.AutoScroll = True
        Me.Getriebe_Tab.Size = New System.Drawing.Size(513, 454)
        Me.Getriebe_Tab.TabIndex = 2
        Me.Getriebe_Tab.Text = "Getriebe-Eigenschaften"
        '
        'l_g1
        '
        Me.l_g1.AutoSize = True
        Me.l_g1.Location = New System.Drawing.Point(183, 4)
        Me.l_g1.Name = "l_g1"
        Me.l_g1.Size = New System.Drawing.Size(24, 13)
        Me.l_g1.TabIndex = 66
        Me.l_g1.Text = "0 %"
        '
        'l_g4
        '
        Me.l_g4.AutoSize = True
        Me.l_g4.Location = New System.Drawing.Point(183, 151)
        Me.l_g4.Name = "l_g4"
        Me.l_g4.Size = New System.Drawing.Size(24, 13)
        Me.l_g4.TabIndex = 65
        Me.l_g4.Text = "0 %"
        '
        'l_g2
        '
        Me.l_g2.AutoSize = True
        Me.l_g2.Location = New System.Drawing.Point(183, 52)
        Me.l_g2.Name = "l_g2"
        Me.l_g2.Size = New System.Drawing.Size(24, 13)
        Me.l_g2.TabIndex = 64
        Me.l_g2.Text = "0 %"
        '
        'l_g6
        '
        Me.l_g6.AutoSize = True
        Me.l_g6.Location = New System.Drawing.Point(183, 255)
        Me.l_g6.Name = "l_g6"
        Me.l_g6.Size = New System.Drawing.Size(24, 13)
        Me.l_g6.TabIndex = 63
        Me.l_g6.Text = "0 %"
        '
        'l_g8
        '
        Me.l_g8.AutoSize = True
        Me.l_g8.Location = New System.Drawing.Point(183, 347)
        Me.l_g8.Name = "l_g8"
        Me.l_g8.Size = New System.Drawing.Size(24, 13)
        Me.l_g8.TabIndex = 62
        Me.l_g8.Text = "0 %"
        '
        'l_g10
        '
        Me.l_g10.AutoSize = True
        Me.l_g10.Location = New System.Drawing.Point(183, 449)
        Me.l_g10.Name = "l_g10"
        Me.l_g10.Size = New System.Drawing.Size(24, 13)
        Me.l_g10.TabIndex = 61
        Me.l_g10.Text = "0 %"
        '
        'l_g9
        '
        Me.l_g9.AutoSize = True
        Me.l_g9.Location = New System.Drawing.Point(183, 398)
        Me.l_g9.Name = "l_g9"
        Me.l_g9.Size = New System.Drawing.Size(24, 13)
        Me.l_g9.TabIndex = 60
        Me.l_g9.Text = "0 %"
        '
        'l_g7
        '
        Me.l_g7.AutoSize = True
        Me.l_g7.Location = New System.Drawing.Point(183, 301)
        Me.l_g7.Name = "l_g7"
        Me.l_g7.Size = New System.Drawing.Size(24, 13)
        Me.l_g7.TabIndex = 59
        Me.l_g7.Text = "0 %"
        '
        'l_g5
        '
        Me.l_g5.AutoSize = True
        Me.l_g5.Location = New System.Drawing.Point(183, 202)
        Me.l_g5.Name = "l_g5"
        Me.l_g5.Size = New System.Drawing.Size(24, 13)
        Me.l_g5.TabIndex = 58
        Me.l_g5.Text = "0 %"
        '
        'l_g3
        '
        Me.l_g3.AutoSize = True
        Me.l_g3.Location = New System.Drawing.Point(183, 103)
        Me.l_g3.Name = "l_g3"
        Me.l_g3.Size = New System.Drawing.Size(24, 13)
        Me.l_g3.TabIndex = 57
        Me.l_g3.Text = "0 %"
        '
        'btn_O_3
        '
        Me.btn_O_3.Location = New System.Drawing.Point(325, 336)
        Me.btn_O_3.Name = "btn_O_3"
        Me.btn_O_3.Size = New System.Drawing.Size(308, 34)
        Me.btn_O_3.TabIndex = 56
        Me.btn_O_3.Text = "Original Werte einlesen"
        Me.ToolTip1.SetToolTip(Me.btn_O_3, "Die Original-Werte des geladenen Modell wiederherstellen")
        Me.btn_O_3.UseVisualStyleBackColor = True
        '
        'txt_Stufe10
        '
        Me.txt_Stufe10.BackColor = System.Drawing.Color.White
        Me.txt_Stufe10.Location = New System.Drawing.Point(294, 465)
        Me.txt_Stufe10.Name = "txt_Stufe10"
        Me.txt_Stufe10.ReadOnly = True
        Me.txt_Stufe10.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe10.TabIndex = 55
        Me.txt_Stufe10.Text = "0"
        Me.txt_Stufe10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe10
        '
        Me.t_Stufe10.BackColor = System.Drawing.Color.White
        Me.t_Stufe10.Location = New System.Drawing.Point(105, 465)
        Me.t_Stufe10.Maximum = 20
        Me.t_Stufe10.Minimum = -20
        Me.t_Stufe10.Name = "t_Stufe10"
        Me.t_Stufe10.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe10.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.t_Stufe10, resources.GetString("t_Stufe10.ToolTip"))
        '
        'l_Stufe10
        '
        Me.l_Stufe10.AutoSize = True
        Me.l_Stufe10.BackColor = System.Drawing.Color.White
        Me.l_Stufe10.Location = New System.Drawing.Point(20, 465)
        Me.l_Stufe10.Name = "l_Stufe10"
        Me.l_Stufe10.Size = New System.Drawing.Size(85, 13)
        Me.l_Stufe10.TabIndex = 53
        Me.l_Stufe10.Text = "Getriebestufe 10"
        '
        't_Stufe9
        '
        Me.t_Stufe9.BackColor = System.Drawing.Color.White
        Me.t_Stufe9.Location = New System.Drawing.Point(102, 414)
        Me.t_Stufe9.Maximum = 20
        Me.t_Stufe9.Minimum = -20
        Me.t_Stufe9.Name = "t_Stufe9"
        Me.t_Stufe9.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe9.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.t_Stufe9, resources.GetString("t_Stufe9.ToolTip"))
        '
        'txt_Stufe9
        '
        Me.txt_Stufe9.BackColor = System.Drawing.Color.White
        Me.txt_Stufe9.Location = New System.Drawing.Point(296, 420)
        Me.txt_Stufe9.Name = "txt_Stufe9"
        Me.txt_Stufe9.ReadOnly = True
        Me.txt_Stufe9.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe9.TabIndex = 51
        Me.txt_Stufe9.Text = "0"
        Me.txt_Stufe9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'l_Stufe9
        '
        Me.l_Stufe9.AutoSize = True
        Me.l_Stufe9.BackColor = System.Drawing.Color.White
        Me.l_Stufe9.Location = New System.Drawing.Point(22, 420)
        Me.l_Stufe9.Name = "l_Stufe9"
        Me.l_Stufe9.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe9.TabIndex = 49
        Me.l_Stufe9.Text = "Getriebestufe 9"
        '
        'txt_Stufe8
        '
        Me.txt_Stufe8.BackColor = System.Drawing.Color.White
        Me.txt_Stufe8.Location = New System.Drawing.Point(292, 365)
        Me.txt_Stufe8.Name = "txt_Stufe8"
        Me.txt_Stufe8.ReadOnly = True
        Me.txt_Stufe8.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe8.TabIndex = 48
        Me.txt_Stufe8.Text = "0"
        Me.txt_Stufe8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe8
        '
        Me.t_Stufe8.BackColor = System.Drawing.Color.White
        Me.t_Stufe8.Location = New System.Drawing.Point(100, 363)
        Me.t_Stufe8.Maximum = 20
        Me.t_Stufe8.Minimum = -20
        Me.t_Stufe8.Name = "t_Stufe8"
        Me.t_Stufe8.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe8.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.t_Stufe8, resources.GetString("t_Stufe8.ToolTip"))
        '
        'l_Stufe8
        '
        Me.l_Stufe8.AutoSize = True
        Me.l_Stufe8.BackColor = System.Drawing.Color.White
        Me.l_Stufe8.Location = New System.Drawing.Point(18, 365)
        Me.l_Stufe8.Name = "l_Stufe8"
        Me.l_Stufe8.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe8.TabIndex = 46
        Me.l_Stufe8.Text = "Getriebestufe 8"
        '
        't_Stufe7
        '
        Me.t_Stufe7.BackColor = System.Drawing.Color.White
        Me.t_Stufe7.Location = New System.Drawing.Point(105, 314)
        Me.t_Stufe7.Maximum = 20
        Me.t_Stufe7.Minimum = -20
        Me.t_Stufe7.Name = "t_Stufe7"
        Me.t_Stufe7.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe7.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.t_Stufe7, resources.GetString("t_Stufe7.ToolTip"))
        '
        'txt_Stufe7
        '
        Me.txt_Stufe7.BackColor = System.Drawing.Color.White
        Me.txt_Stufe7.Location = New System.Drawing.Point(294, 320)
        Me.txt_Stufe7.Name = "txt_Stufe7"
        Me.txt_Stufe7.ReadOnly = True
        Me.txt_Stufe7.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe7.TabIndex = 44
        Me.txt_Stufe7.Text = "0"
        Me.txt_Stufe7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'l_Stufe7
        '
        Me.l_Stufe7.AutoSize = True
        Me.l_Stufe7.BackColor = System.Drawing.Color.White
        Me.l_Stufe7.Location = New System.Drawing.Point(20, 320)
        Me.l_Stufe7.Name = "l_Stufe7"
        Me.l_Stufe7.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe7.TabIndex = 42
        Me.l_Stufe7.Text = "Getriebestufe 7"
        '
        'txt_Stufe6
        '
        Me.txt_Stufe6.BackColor = System.Drawing.Color.White
        Me.txt_Stufe6.Location = New System.Drawing.Point(294, 269)
        Me.txt_Stufe6.Name = "txt_Stufe6"
        Me.txt_Stufe6.ReadOnly = True
        Me.txt_Stufe6.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe6.TabIndex = 41
        Me.txt_Stufe6.Text = "0"
        Me.txt_Stufe6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe6
        '
        Me.t_Stufe6.BackColor = System.Drawing.Color.White
        Me.t_Stufe6.Location = New System.Drawing.Point(100, 269)
        Me.t_Stufe6.Maximum = 20
        Me.t_Stufe6.Minimum = -20
        Me.t_Stufe6.Name = "t_Stufe6"
        Me.t_Stufe6.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe6.TabIndex = 40
        Me.ToolTip1.SetToolTip(Me.t_Stufe6, resources.GetString("t_Stufe6.ToolTip"))
        '
        'l_Stufe6
        '
        Me.l_Stufe6.AutoSize = True
        Me.l_Stufe6.BackColor = System.Drawing.Color.White
        Me.l_Stufe6.Location = New System.Drawing.Point(20, 269)
        Me.l_Stufe6.Name = "l_Stufe6"
        Me.l_Stufe6.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe6.TabIndex = 39
        Me.l_Stufe6.Text = "Getriebestufe 6"
        '
        'txt_Stufe5
        '
        Me.txt_Stufe5.BackColor = System.Drawing.Color.White
        Me.txt_Stufe5.Location = New System.Drawing.Point(294, 218)
        Me.txt_Stufe5.Name = "txt_Stufe5"
        Me.txt_Stufe5.ReadOnly = True
        Me.txt_Stufe5.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe5.TabIndex = 38
        Me.txt_Stufe5.Text = "0"
        Me.txt_Stufe5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe5
        '
        Me.t_Stufe5.BackColor = System.Drawing.Color.White
        Me.t_Stufe5.Location = New System.Drawing.Point(100, 218)
        Me.t_Stufe5.Maximum = 20
        Me.t_Stufe5.Minimum = -20
        Me.t_Stufe5.Name = "t_Stufe5"
        Me.t_Stufe5.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe5.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.t_Stufe5, resources.GetString("t_Stufe5.ToolTip"))
        '
        'l_Stufe5
        '
        Me.l_Stufe5.AutoSize = True
        Me.l_Stufe5.BackColor = System.Drawing.Color.White
        Me.l_Stufe5.Location = New System.Drawing.Point(20, 218)
        Me.l_Stufe5.Name = "l_Stufe5"
        Me.l_Stufe5.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe5.TabIndex = 36
        Me.l_Stufe5.Text = "Getriebestufe 5"
        '
        'txt_Stufe4
        '
        Me.txt_Stufe4.BackColor = System.Drawing.Color.White
        Me.txt_Stufe4.Location = New System.Drawing.Point(292, 167)
        Me.txt_Stufe4.Name = "txt_Stufe4"
        Me.txt_Stufe4.ReadOnly = True
        Me.txt_Stufe4.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe4.TabIndex = 35
        Me.txt_Stufe4.Text = "0"
        Me.txt_Stufe4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe4
        '
        Me.t_Stufe4.BackColor = System.Drawing.Color.White
        Me.t_Stufe4.Location = New System.Drawing.Point(98, 167)
        Me.t_Stufe4.Maximum = 20
        Me.t_Stufe4.Minimum = -20
        Me.t_Stufe4.Name = "t_Stufe4"
        Me.t_Stufe4.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe4.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.t_Stufe4, resources.GetString("t_Stufe4.ToolTip"))
        '
        'l_Stufe4
        '
        Me.l_Stufe4.AutoSize = True
        Me.l_Stufe4.BackColor = System.Drawing.Color.White
        Me.l_Stufe4.Location = New System.Drawing.Point(18, 167)
        Me.l_Stufe4.Name = "l_Stufe4"
        Me.l_Stufe4.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe4.TabIndex = 33
        Me.l_Stufe4.Text = "Getriebestufe 4"
        '
        't_Stufe3
        '
        Me.t_Stufe3.BackColor = System.Drawing.Color.White
        Me.t_Stufe3.Location = New System.Drawing.Point(100, 116)
        Me.t_Stufe3.Maximum = 20
        Me.t_Stufe3.Minimum = -20
        Me.t_Stufe3.Name = "t_Stufe3"
        Me.t_Stufe3.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe3.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.t_Stufe3, resources.GetString("t_Stufe3.ToolTip"))
        '
        'txt_Stufe3
        '
        Me.txt_Stufe3.BackColor = System.Drawing.Color.White
        Me.txt_Stufe3.Location = New System.Drawing.Point(294, 122)
        Me.txt_Stufe3.Name = "txt_Stufe3"
        Me.txt_Stufe3.ReadOnly = True
        Me.txt_Stufe3.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe3.TabIndex = 31
        Me.txt_Stufe3.Text = "0"
        Me.txt_Stufe3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'l_Stufe3
        '
        Me.l_Stufe3.AutoSize = True
        Me.l_Stufe3.BackColor = System.Drawing.Color.White
        Me.l_Stufe3.Location = New System.Drawing.Point(20, 122)
        Me.l_Stufe3.Name = "l_Stufe3"
        Me.l_Stufe3.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe3.TabIndex = 29
        Me.l_Stufe3.Text = "Getriebestufe 3"
        '
        'txt_Stufe2
        '
        Me.txt_Stufe2.BackColor = System.Drawing.Color.White
        Me.txt_Stufe2.Location = New System.Drawing.Point(294, 71)
        Me.txt_Stufe2.Name = "txt_Stufe2"
        Me.txt_Stufe2.ReadOnly = True
        Me.txt_Stufe2.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe2.TabIndex = 28
        Me.txt_Stufe2.Text = "0"
        Me.txt_Stufe2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe2
        '
        Me.t_Stufe2.BackColor = System.Drawing.Color.White
        Me.t_Stufe2.Location = New System.Drawing.Point(100, 71)
        Me.t_Stufe2.Maximum = 20
        Me.t_Stufe2.Minimum = -20
        Me.t_Stufe2.Name = "t_Stufe2"
        Me.t_Stufe2.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe2.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.t_Stufe2, resources.GetString("t_Stufe2.ToolTip"))
        '
        'l_Stufe2
        '
        Me.l_Stufe2.AutoSize = True
        Me.l_Stufe2.BackColor = System.Drawing.Color.White
        Me.l_Stufe2.Location = New System.Drawing.Point(20, 71)
        Me.l_Stufe2.Name = "l_Stufe2"
        Me.l_Stufe2.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe2.TabIndex = 26
        Me.l_Stufe2.Text = "Getriebestufe 2"
        '
        'txt_Stufe1
        '
        Me.txt_Stufe1.BackColor = System.Drawing.Color.White
        Me.txt_Stufe1.Location = New System.Drawing.Point(294, 20)
        Me.txt_Stufe1.Name = "txt_Stufe1"
        Me.txt_Stufe1.ReadOnly = True
        Me.txt_Stufe1.Size = New System.Drawing.Size(80, 20)
        Me.txt_Stufe1.TabIndex = 25
        Me.txt_Stufe1.Text = "0"
        Me.txt_Stufe1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        't_Stufe1
        '
        Me.t_Stufe1.BackColor = System.Drawing.Color.White
        Me.t_Stufe1.Location = New System.Drawing.Point(100, 20)
        Me.t_Stufe1.Maximum = 20
        Me.t_Stufe1.Minimum = -20
        Me.t_Stufe1.Name = "t_Stufe1"
        Me.t_Stufe1.Size = New System.Drawing.Size(188, 45)
        Me.t_Stufe1.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.t_Stufe1, resources.GetString("t_Stufe1.ToolTip"))
        '
        'l_Stufe1
        '
        Me.l_Stufe1.AutoSize = True
        Me.l_Stufe1.BackColor = System.Drawing.Color.White
        Me.l_Stufe1.Location = New System.Drawing.Point(20, 20)
        Me.l_Stufe1.Name = "l_Stufe1"
        Me.l_Stufe1.Size = New System.Drawing.Size(79, 13)
        Me.l_Stufe1.TabIndex = 23
        Me.l_Stufe1.Text = "Getriebestufe 1"
        '
        'btn_Speichern_3
        '
        Me.btn_Speichern_3.Location = New System.Drawing.Point(310, 244)
        Me.btn_Speichern_3.Name = "btn_Speichern_3"
        Me.btn_Speichern_3.Size = New System.Drawing.Size(308, 34)
        Me.btn_Speichern_3.TabIndex = 13
        Me.btn_Speichern_3.Text = "Werte speichern"
        Me.ToolTip1.SetToolTip(Me.btn_Speichern_3, "Alle Werte speichern")
        Me.btn_Speichern_3.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "001.gif")
        Me.ImageList1.Images.SetKeyName(1, "001.gif")
        Me.ImageList1.Images.SetKeyName(2, "002.gif")
        Me.ImageList1.Images.SetKeyName(3, "003.gif")
        Me.ImageList1.Images.SetKeyName(4, "004.gif")
        Me.ImageList1.Images.SetKeyName(5, "005.gif")
        Me.ImageList1.Images.SetKeyName(6, "006.gif")
        Me.ImageList1.Images.SetKeyName(7, "007.gif")
        Me.ImageList1.Images.SetKeyName(8, "008.gif")
        Me.ImageList1.Images.SetKeyName(9, "009.gif")
        Me.ImageList1.Images.SetKeyName(10, "010.gif")
        Me.ImageList1.Images.SetKeyName(11, "011.gif")
        Me.ImageList1.Images.SetKeyName(12, "012.gif")
        Me.ImageList1.Images.SetKeyName(13, "013.gif")
        Me.ImageList1.Images.SetKeyName(14, "014.gif")
        Me.ImageList1.Images.SetKeyName(15, "015.gif")
        Me.ImageList1.Images.SetKeyName(16, "016.gif")
        Me.ImageList1.Images.SetKeyName(17, "017.gif")
        Me.ImageList1.Images.SetKeyName(18, "018.gif")
        Me.ImageList1.Images.SetKeyName(19, "019.gif")
        Me.ImageList1.Images.SetKeyName(20, "020.gif")
        Me.ImageList1.Images.SetKeyName(21, "021.gif")
        Me.ImageList1.Images.SetKeyName(22, "022.gif")
        Me.ImageList1.Images.SetKeyName(23, "023.gif")
        Me.ImageList1.Images.SetKeyName(24, "024.gif")
        Me.ImageList1.Images.SetKeyName(25, "025.gif")
        Me.ImageList1.Images.SetKeyName(26, "026.gif")
        Me.ImageList1.Images.SetKeyName(27, "027.gif")
        Me.ImageList1.Images.SetKeyName(28, "028.gif")
        Me.ImageList1.Images.SetKeyName(29, "029.gif")
        Me.ImageList1.Images.SetKeyName(30, "030.gif")
        Me.ImageList1.Images.SetKeyName(31, "031.gif")
        Me.ImageList1.Images.SetKeyName(32, "032.gif")
        Me.ImageList1.Images.SetKeyName(33, "033.gif")
        Me.ImageList1.Images.SetKeyName(34, "034.gif")
        Me.ImageList1.Images.SetKeyName(35, "035.gif")
        Me.ImageList1.Images.SetKeyName(36, "036.gif")
        Me.ImageList1.Images.SetKeyName(37, "037.gif")
        Me.ImageList1.Images.SetKeyName(38, "038.gif")
        Me.ImageList1.Images.SetKeyName(39, "039.gif")
        Me.ImageList1.Images.SetKeyName(40, "040.gif")
        Me.ImageList1.Images.SetKeyName(41, "041.gif")
        Me.ImageList1.Images.SetKeyName(42, "042.gif")
        Me.ImageList1.Images.SetKeyName(43, "043.gif")
        Me.ImageList1.Images.SetKeyName(44, "044.gif")
        Me.ImageList1.Images.SetKeyName(45, "045.gif")
        Me.ImageList1.Images.SetKeyName(46, "046.gif")
        Me.ImageList1.Images.SetKeyName(47, "047.gif")
        Me.ImageList1.Images.SetKeyName(48, "048.gif")
        Me.ImageList1.Images.SetKeyName(49, "049.gif")
        Me.ImageList1.Images.SetKeyName(50, "050.gif")
        Me.ImageList1.Images.SetKeyName(51, "051.gif")
        Me.ImageList1.Images.SetKeyName(52, "052.gif")
        Me.ImageList1.Images.SetKeyName(53, "053.gif")
        Me.ImageList1.Images.SetKeyName(54, "054.gif")
        Me.ImageList1.Images.SetKeyName(55, "055.gif")
        Me.ImageList1.Images.SetKeyName(56, "056.gif")
        Me.ImageList1.Images.SetKeyName(57, "057.gif")
        Me.ImageList1.Images.SetKeyName(58, "058.gif")
        Me.ImageList1.Images.SetKeyName(59, "059.gif")
        Me.ImageList1.Images.SetKeyName(60, "060.gif")
        Me.ImageList1.Images.SetKeyName(61, "061.gif")
        Me.ImageList1.Images.SetKeyName(62, "062.gif")
        Me.ImageList1.Images.SetKeyName(63, "063.gif")
        Me.ImageList1.Images.SetKeyName(64, "064.gif")
        Me.ImageList1.Images.SetKeyName(65, "065.gif")
        Me.ImageList1.Images.SetKeyName(66, "066.gif")
        Me.ImageList1.Images.SetKeyName(67, "067.gif")
        Me.ImageList1.Images.SetKeyName(68, "068.gif")
        Me.ImageList1.Images.SetKeyName(69, "069.gif")
        Me.ImageList1.Images.SetKeyName(70, "070.gif")
        Me.ImageList1.Images.SetKeyName(71, "071.gif")
        Me.ImageList1.Images.SetKeyName(72, "072.gif")
        Me.ImageList1.Images.SetKeyName(73, "073.gif")
        Me.ImageList1.Images.SetKeyName(74, "074.gif")
        Me.ImageList1.Images.SetKeyName(75, "075.gif")
        Me.ImageList1.Images.SetKeyName(76, "076.gif")
        Me.ImageList1.Images.SetKeyName(77, "077.gif")
        Me.ImageList1.Images.SetKeyName(78, "078.gif")
        Me.ImageList1.Images.SetKeyName(79, "079.gif")
        Me.ImageList1.Images.SetKeyName(80, "080.gif")
        Me.ImageList1.Images.SetKeyName(81, "081.gif")
        Me.ImageList1.Images.SetKeyName(82, "082.gif")
        Me.ImageList1.Images.SetKeyName(83, "083.gif")
        Me.ImageList1.Images.SetKeyName(84, "084.gif")
        Me.ImageList1.Images.SetKeyName(85, "085.gif")
        Me.ImageList1.Images.SetKeyName(86, "086.gif")
        Me.ImageList1.Images.SetKeyName(87, "087.gif")
        Me.ImageList1.Images.SetKeyName(88, "088.gif")
        Me.ImageList1.Images.SetKeyName(89, "089.gif")
        Me.ImageList1.Images.SetKeyName(90, "090.gif")
        Me.ImageList1.Images.SetKeyName(91, "091.gif")
        Me.ImageList1.Images.SetKeyName(92, "092.gif")
        Me.ImageList1.Images.SetKeyName(93, "093.gif")
        Me.ImageList1.Images.SetKeyName(94, "094.gif")
        Me.ImageList1.Images.SetKeyName(95, "095.gif")
        Me.ImageList1.Images.SetKeyName(96, "096.gif")
        Me.ImageList1.Images.SetKeyName(97, "097.gif")
        Me.ImageList1.Images.SetKeyName(98, "098.gif")
        Me.ImageList1.Images.SetKeyName(99, "099.gif")
        Me.ImageList1.Images.SetKeyName(100, "100.gif")
        Me.ImageList1.Images.SetKeyName(101, "101.gif")
        Me.ImageList1.Images.SetKeyName(102, "102.gif")
        Me.ImageList1.Images.SetKeyName(103, "103.gif")
        Me.ImageList1.Images.SetKeyName(104, "104.gif")
        Me.ImageList1.Images.SetKeyName(105, "105.gif")
        Me.ImageList1.Images.SetKeyName(106, "106.gif")
        Me.ImageList1.Images.SetKeyName(107, "107.gif")
        Me.ImageList1.Images.SetKeyName(108, "108.gif")
        Me.ImageList1.Images.SetKeyName(109, "109.gif")
        Me.ImageList1.Images.SetKeyName(110, "110.gif")
        Me.ImageList1.Images.SetKeyName(111, "111.gif")
        Me.ImageList1.Images.SetKeyName(112, "112.gif")
        Me.ImageList1.Images.SetKeyName(113, "113.gif")
        Me.ImageList1.Images.SetKeyName(114, "114.gif")
        Me.ImageList1.Images.SetKeyName(115, "115.gif")
        Me.ImageList1.Images.SetKeyName(116, "116.gif")
        Me.ImageList1.Images.SetKeyName(117, "117.gif")
        Me.ImageList1.Images.SetKeyName(118, "118.gif")
        Me.ImageList1.Images.SetKeyName(119, "119.gif")
        Me.ImageList1.Images.SetKeyName(120, "120.gif")
        Me.ImageList1.Images.SetKeyName(121, "121.gif")
        Me.ImageList1.Images.SetKeyName(122, "122.gif")
        Me.ImageList1.Images.SetKeyName(123, "123.gif")
        Me.ImageList1.Images.SetKeyName(124, "124.gif")
        Me.ImageList1.Images.SetKeyName(125, "125.gif")
        Me.ImageList1.Images.SetKeyName(126, "126.gif")
        Me.ImageList1.Images.SetKeyName(127, "127.gif")
        Me.ImageList1.Images.SetKeyName(128, "128.gif")
        Me.ImageList1.Images.SetKeyName(129, "129.gif")
        Me.ImageList1.Images.SetKeyName(130, "130.gif")
        Me.ImageList1.Images.SetKeyName(131, "131.gif")
        Me.ImageList1.Images.SetKeyName(132, "132.gif")
        Me.ImageList1.Images.SetKeyName(133, "133.gif")
        Me.ImageList1.Images.SetKeyName(134, "134.gif")
        Me.ImageList1.Images.SetKeyName(135, "135.gif")
        Me.ImageList1.Images.SetKeyName(136, "136.gif")
        Me.ImageList1.Images.SetKeyName(137, "137.gif")
        Me.ImageList1.Images.SetKeyName(138, "138.gif")
        Me.ImageList1.Images.SetKeyName(139, "139.gif")
        Me.ImageList1.Images.SetKeyName(140, "140.gif")
        Me.ImageList1.Images.SetKeyName(141, "141.gif")
        Me.ImageList1.Images.SetKeyName(142, "142.gif")
        Me.ImageList1.Images.SetKeyName(143, "143.gif")
        Me.ImageList1.Images.SetKeyName(144, "144.gif")
        Me.ImageList1.Images.SetKeyName(145, "145.gif")
        Me.ImageList1.Images.SetKeyName(146, "146.gif")
        Me.ImageList1.Images.SetKeyName(147, "147.gif")
        Me.ImageList1.Images.SetKeyName(148, "148.gif")
        Me.ImageList1.Images.SetKeyName(149, "149.gif")
        Me.ImageList1.Images.SetKeyName(150, "150.gif")
        Me.ImageList1.Images.SetKeyName(151, "151.gif")
        Me.ImageList1.Images.SetKeyName(152, "152.gif")
        Me.ImageList1.Images.SetKeyName(153, "153.gif")
        Me.ImageList1.Images.SetKeyName(154, "154.gif")
        Me.ImageList1.Images.SetKeyName(155, "Gear-icon.ico")
        Me.ImageList1.Images.SetKeyName(156, "Getriebe.jpg")
        Me.ImageList1.Images.SetKeyName(157, "Motor.gif")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(267, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Gewählter Pfad:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(15, 20)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(246, 385)
        Me.SplitContainer1.SplitterDistance = 176
        Me.SplitContainer1.TabIndex = 36
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.FullRowSelect = True
        Me.TreeView1.HideSelection = False
        Me.TreeView1.HotTracking = True
        Me.TreeView1.ImageIndex = 3
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.PathSeparator = "-#-"
        Me.TreeView1.SelectedImageIndex = 4
        Me.TreeView1.Size = New System.Drawing.Size(246, 176)
        Me.TreeView1.TabIndex = 0
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(246, 205)
        Me.ListView1.SmallImageList = Me.ImageList1
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'lbl_Pfad
        '
        Me.lbl_Pfad.AutoSize = True
        Me.lbl_Pfad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Pfad.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl_Pfad.Location = New System.Drawing.Point(385, 20)
        Me.lbl_Pfad.Name = "lbl_Pfad"
        Me.lbl_Pfad.Size = New System.Drawing.Size(37, 13)
        Me.lbl_Pfad.TabIndex = 34
        Me.lbl_Pfad.Text = "Pfad:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Datei, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(902, 24)
        Me.MenuStrip1.TabIndex = 11
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnu_Datei
        '
        Me.mnu_Datei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Beenden})
        Me.mnu_Datei.Name = "mnu_Datei"
        Me.mnu_Datei.Size = New System.Drawing.Size(46, 20)
        Me.mnu_Datei.Text = "&Datei"
        '
        'mnu_Beenden
        '
        Me.mnu_Beenden.Name = "mnu_Beenden"
        Me.mnu_Beenden.Size = New System.Drawing.Size(120, 22)
        Me.mnu_Beenden.Text = "&Beenden"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Upgrade, Me.mnu_Doku})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.HilfeToolStripMenuItem.Text = "&Extras"
        '
        'mnu_Upgrade
        '
        Me.mnu_Upgrade.Name = "mnu_Upgrade"
        Me.mnu_Upgrade.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Upgrade.Text = "&Upgrade suchen"
        '
        'mnu_Doku
        '
        Me.mnu_Doku.Name = "mnu_Doku"
        Me.mnu_Doku.Size = New System.Drawing.Size(273, 22)
        Me.mnu_Doku.Text = "Dokumentation zu diesem Programm"
        '
        'UpdateController1
        '
        Me.UpdateController1.applicationLocation = ""
        Me.UpdateController1.projectId = "00000000-0000-0000-0000-000000000000"
        Me.UpdateController1.proxyPassword = Nothing
        Me.UpdateController1.proxyUrl = Nothing
        Me.UpdateController1.proxyUsername = Nothing
        Me.UpdateController1.publicKey = resources.GetString("UpdateController1.publicKey")
        Me.UpdateController1.releaseFilter.checkForAlpha = False
        Me.UpdateController1.releaseFilter.checkForBeta = False
        Me.UpdateController1.releaseFilter.checkForFinal = True
        Me.UpdateController1.releaseInfo.Version = ""
        Me.UpdateController1.requestElevation = True
        Me.UpdateController1.restartApplication = True
        Me.UpdateController1.updateUrl = "http://updates.example/updates/Eigenschaften_Explorer"
        '
        'frm_Haupt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(902, 628)
        Me.Controls.Add(Me.grp_Auswahl)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frm_Haupt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.grp_Auswahl.ResumeLayout(False)
        Me.grp_Auswahl.PerformLayout()
        CType(Me.Pic_Trend, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxVorschauX1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_Eigenschaften.ResumeLayout(False)
        Me.fhz_Tab.ResumeLayout(False)
        Me.fhz_Tab.PerformLayout()
        CType(Me.tcb_MaxBremse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcb_Bremskraft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcb_Gewicht, System.ComponentModel.ISupportInitialize).EndInit()
        Me.motor_Tab.ResumeLayout(False)
        Me.motor_Tab.PerformLayout()
        CType(Me.tcb_Drehzahl3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcb_Drehzahl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcb_Drehzahl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcb_Leistung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Getriebe_Tab.ResumeLayout(False)
        Me.Getriebe_Tab.PerformLayout()
        CType(Me.t_Stufe10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.t_Stufe1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
