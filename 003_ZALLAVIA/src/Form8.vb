' Runs one automation step of the converter. Button3 arms the run and Button1 starts it.
' P01_AutomatisierungDurchfuehren then calls a fixed chain of P-routines that read the layout file
' named by C1.EEPAnl_PfadUndName, assign contact targets, rebuild the layout and insert
' Schaltautos, moving ProgressBar1 from 0 to 10 as it goes. Form8_Load resets the run's counters
' and fills parallel name/value tables for each object kind. P10_ReferenzTabellenAufbauen streams
' the XML once, gathering highest ids, collector ids and track positions into form fields that the
' later steps share. Outcome and aborts reach the caller through C1.RC, C1.KzFehler and
' C1.KzAbbruch.
Option Strict Off
Option Explicit On

Imports System.Xml
Partial Public Class Form8
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button1 starts the run and stays disabled until Button3 has been clicked.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    ''' <summary>
    ''' Its range is 0 to 10, and P01_AutomatisierungDurchfuehren sets fixed values along that range
    ''' as steps finish.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    'Form Events
    '-----------
    Private KzEnde As Boolean

    'XML-Anlagendatei
    '----------------
    Dim EEP_XMLObjektName, EEP_GleisSystemId, EEP_GleisId, EEP_KeyId, EEP_Stil, EEP_Vektor, EEP_KontaktZiel, _
        EEP_X, EEP_Y, EEP_Z As String
    ''' <summary>
    ''' P10 sets this to the highest KontaktZiel read from the file and then adds 1, so afterwards
    ''' it holds the next free contact target number.
    ''' </summary>
    Dim EEP_KoZiel_High As Short
    ''' <summary>
    ''' This works like EEP_KoZiel_High, but over the Key_Id attributes of both Gleis and Meldung
    ''' elements: it takes the highest value found, plus 1.
    ''' </summary>
    Dim EEP_KeyId_High As Short
    Dim Plx_GleisId As String
    Dim Plx_Pos_X As Single
    Dim Plx_Pos_Y As Single
    Dim Plx_Dir_X As Double
    Dim Plx_Dir_Y As Double
    ''' <summary>
    ''' Holds the EEP attribute of the file's Version element. It is Shared, so other code can read
    ''' it without this form instance.
    ''' </summary>
    Public Shared EEP_Anl3Vers As String

    'Anlagengrenzen
    '--------------
    Dim WeltLeft As String
    ''' <summary>
    ''' The Welt bounds hold the C1 corner coordinates times 100, as strings. Top always takes the
    ''' smaller Y and Bottom the larger one; Left and Right are not reordered.
    ''' </summary>
    Dim WeltTop As String
    Dim WeltRight As String
    Dim WeltBottom As String
    ''' <summary>
    ''' The midpoint is the average of the two scaled corners, rounded by CInt. For example, LOX 10
    ''' and RUX 50 give (1000 + 5000) / 2 = 3000.
    ''' </summary>
    Dim WeltMitteX As Integer
    Dim WeltMitteY As Integer

    'Kennzeichen
    Dim DreibeinBer As Boolean
    ''' <summary>
    ''' P10 raises this past every Kollektor id of 6 or more. After reading, it holds one more than
    ''' the highest such id, or stays 0 when none exists.
    ''' </summary>
    Dim NextKollId As Byte

    'Kennzeichen bzw. Kenngrößen
    Dim KzZuege As Boolean
    Dim HoechsteZugID As Short
    Dim AnzReads As Long
    ''' <summary>
    ''' P01 computes this at the start of each run from C1.TELLAVEL_AnzZeilen and C1.TELLAVEL_Hoehe.
    ''' </summary>
    Dim TELLAVEL_HoeheOben As Single
    Dim TELLAVEL_NeueZeile As Boolean
    Dim KzFehlerSchaltauto As Boolean
    'Eigenschaften
    Dim KonParmName(28) As String
    ''' <summary>
    ''' Each Name/Value pair below is a pair of parallel arrays: entry i of the Name array belongs
    ''' to entry i of the Value array. The upper bound in each Dim must match the highest index that
    ''' Form8_Load assigns.
    ''' </summary>
    Dim KonParmValue(28) As String
    Dim MelParmName(6) As String
    Dim MelParmValue(6) As String
    Dim SigParmName(1) As String
    Dim SigParmValue(1) As String
    Dim UmkParmName(26) As String
    Dim UmkParmValue(26) As String
    Dim FuhParmName(1) As String
    Dim FuhParmValue(1) As String
    Dim ZvbParmName(11) As String
    Dim ZvbParmValue(11) As String
    Dim OrtParmName(3) As String
    Dim OrtParmValue(3) As String
    Dim RolParmName(15) As String
    Dim RolParmValue(15) As String
    Dim ZgmParmName(1) As String
    Dim ZgmParmValue(1) As String
    Dim MotParmName(3) As String
    Dim MotParmValue(3) As String
    Dim GtrParmName As String
    Dim GtrParmValue As String
    Dim GngParmName As String
    Dim GngParmValue As String
    Dim AchParmName(1) As String
    Dim AchParmValue(1) As String
    '---------------------------
    'Feldnamen  Feldwert
    '---------- --------
    '(00) Position n
    '(01) ParaOderAnti 1
    '(02) fireOnPara n
    '(03) fireOnAnti n
    '(04) Teiler 1
    '(05) ActTeiler 0
    '(06) TrainSide n
    '(07) Route ""
    '(08) SetType 0
    '(09) SetValue 0
    '(10) Delay n
    '(11) ActDelay 0
    '(12) TrainID 0
    '(13) Light 2
    '(14) LastTrainID 0
    '(15) LastOfs 0
    '(16) ConnectF 2
    '(17) ConnectR 2
    '(18) VolDist 20
    '(19) zuStellung n
    '(20) Wartender 0
    '(21) AxisPos 0
    '(22) AxisFilter ""
    '(23) NameFilter ""
    '(24) TrainNewName ""
    '(25) SignalData 0
    '(26) KontaktZiel n
    '(27) Wechseln 0
    '(28) clsid 5E9A3049-D465-4602-A285-6A9774DCF1BF
    '-------------------------------------------------
    '------------------
    'Parameter Melder
    '------------------
    'Feldnamen  Feldwert
    '---------- --------
    '(00) Position n
    '(01) ParaOderAnti n
    '(02) fireOnPara n
    '(03) fireOnAnti n
    '(04) clsid D180F669-DCCC-42E9-960C-B5305B29F69D
    '(05) name xxxxxxx
    '(06) Key_Id n
    '------------------
    '------------------
    'Parameter Signale
    '------------------
    'Feldnamen  Feldwert
    '---------- --------
    '(00) stellung n
    '(01) wirkungsdistanz n
    '------------------
    '-------------------------------------------------------
    'Parameter Automatisierungsumkehrer, Strecken- oder Weiche angelehnt an Schaltconn
    '-------------------------------------------------------
    'Feldnamen  Feldwert
    '---------- --------
    '(00) Position n
    '(01) ParaOderAnti 1
    '(02) fireOnPara n
    '(03) fireOnAnti n
    '(04) Teiler 1
    '(05) ActTeiler 0
    '(06) TrainSide 0
    '(07) Route 0
    '(08) SetType n
    '(09) SetValue n
    '(10) Delay 0
    '(11) ActDelay 0
    '(12) TrainID 0
    '(13) Light 2
    '(14) LastTrainID 0
    '(15) LastOfs 0
    '(16) ConnectF 2
    '(17) ConnectR 2
    '(18) VolDist 10
    '(19) zuStellung 0
    '(20) Wartender 0
    '(21) AxisPos 0
    '(22) AxisFilter ""
    '(23) NameFilter ""
    '(24) TrainNewName ""
    '(25) SignalData 0
    '(26) clsid 5E9A3049-D465-4602-A285-6A9774DCF1BF
    '-------------------------------------------------
    '--------------------
    'Parameter Schaltauto
    '--------------------
    'Feldnamen    Feldwert
    '-------------------
    '(00) FuhrparkID 1
    '(01) Clsid C5A87AD3-EE1E-495D-AFED-CFA786C845AC
    '--------------------------------------------------------------------------------------------------------------
    'Parameter Schaltauto Fahrzeugvorlage im Fuhrparkroot: STRASSE\SCHALTAUTO_AS1.3dm
    '--------------------------------------------------------------------------------------------------------------
    'Feldnamen Feldwert
    '--------- --------
    '(00) ZugID n
    '(01) Geschwindigkeit 111.1111
    '(02) autopilot 1
    '(03) sollgeschwindigkeit 111.1111
    '(04) wirkungsdistanz 100
    '(05) kupplungvorn 1
    '(06) kupplunghinten 1
    '(07) Route 0
    '(08) LastDir 1
    '(09) clsid 6FE10FB0-A974-4620-B7A5-D7D047A7903B
    '(10) name #Schaltauto_AS1
    '(11) LightStat 0
    '--------------------------------------------------------------------------------------------------------------
    'Parameter Straßenrollung
    '--------------------------------------------------------------------------------------------------------------
    'Feldnamen      Feldwert
    '-------------- --------
    '(00) clsid 16095510-0EAB-46AF-B294-CBB6D3516007
    '(01) ausrichtung 1
    '(02) bremsung 0
    '(03) Flags 12
    '(04) Masse 300
    '(05) Reibung 2
    '(06) maxbremsung 50
    '(07) vUeberhang 0
    '(08) hUeberhang 180
    '(09) name SchaltAuto_As1
    '(10) typ STRASSE\SCHALTAUTO_AS1.3dm
    '(11) LightStat 0
    '(12) Hook 0
    '(13) ImmoIdx 0
    '(14) zuStellung 0
    '(15) Wartender 0
    '--------------------------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------------------------------
    'Parameter Fahrzeugantrieb
    '--------------------------------------------------------------------------------------------------------------
    'Feldnamen Feldwert
    '--------- --------
    '(00) leistung 0.5
    '(01) gang 4
    'Parameter Motor
    '(00) leistung 500
    '(01) u1 400
    '(02) u2 4000
    '(03) u3 8000
    'Parameter Getriebe
    '(00) treibradradius 40
    'Parameter Getriebe
    '(00) uebersetzung n
    '--------------------------------------------------------------------------------------------------------------
    '--------------
    'Parameter Achse
    '--------------
    'Feldnamen      Feldwert
    '-------------- --------
    '(00) Parameter 0
    '(01) Velocity 0
    '--------------------------------------------------------------------------------------------------------------

    Private Sub Form8_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        'Anzeige Infobox
        '---------------
        KzEnde = False
        ' The run needs two clicks. Button3 starts out green and enabled, Button1 grey and
        ' disabled, and ProgressBar1 stays hidden until Button3 swaps these states.
        Button3.BackColor = System.Drawing.Color.Lime
        Button3.Enabled = True
        Button1.BackColor = System.Drawing.Color.LightGray
        Button1.Enabled = False
        ProgressBar1.Maximum = 10
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False

        ' This clears any cancel flag left by an earlier showing, so only a close or Button2
        ' during this showing can set it again.
        C1.KzAbbruch = False
        ' Form0 shows this form again for every step 4, so the run's counters and tables start anew.
        EEP_KoZiel_High = 0 : EEP_KeyId_High = 0 : NextKollId = 0 : HoechsteZugID = 0 : HoechsteSchAutoNr = 0
        DreibeinBer = False : SchaSig_Index = 0 : XmlGleis_Index = 0 : XmlVerbi_Index = 0 : XmlGl5323ID_Index = 0

        ' The tables are filled on every load, so they always start from these defaults, whatever
        ' later code wrote into them during an earlier run.
        KonParmName(0) = "Position" : KonParmValue(0) = "n"
        KonParmName(1) = "ParaOderAnti" : KonParmValue(1) = "1"
        KonParmName(2) = "fireOnPara" : KonParmValue(2) = "n"
        KonParmName(3) = "fireOnAnti" : KonParmValue(3) = "n"
        KonParmName(4) = "Teiler" : KonParmValue(4) = "1"
        KonParmName(5) = "ActTeiler" : KonParmValue(5) = "0"
        KonParmName(6) = "TrainSide" : KonParmValue(6) = "n"
        KonParmName(7) = "Route" : KonParmValue(7) = ""
        KonParmName(8) = "SetType" : KonParmValue(8) = "0"
        KonParmName(9) = "SetValue" : KonParmValue(9) = "0"
        KonParmName(10) = "Delay" : KonParmValue(10) = "n"
        KonParmName(11) = "ActDelay" : KonParmValue(11) = "0"
        KonParmName(12) = "TrainID" : KonParmValue(12) = "0"
        KonParmName(13) = "Light" : KonParmValue(13) = "2"
        KonParmName(14) = "LastTrainID" : KonParmValue(14) = "0"
        KonParmName(15) = "LastOfs" : KonParmValue(15) = "0"
        KonParmName(16) = "ConnectF" : KonParmValue(16) = "2"
        KonParmName(17) = "ConnectR" : KonParmValue(17) = "2"
        KonParmName(18) = "VolDist" : KonParmValue(18) = "20"
        KonParmName(19) = "zuStellung" : KonParmValue(19) = "n"
        KonParmName(20) = "Wartender" : KonParmValue(20) = "0"
        KonParmName(21) = "AxisPos" : KonParmValue(21) = "0"
        KonParmName(22) = "AxisFilter" : KonParmValue(22) = ""
        KonParmName(23) = "NameFilter" : KonParmValue(23) = ""
        KonParmName(24) = "TrainNewName" : KonParmValue(24) = ""
        KonParmName(25) = "SignalData" : KonParmValue(25) = "0"
        KonParmName(26) = "KontaktZiel" : KonParmValue(26) = "n"
        KonParmName(27) = "Wechseln" : KonParmValue(27) = "0"
        KonParmName(28) = "clsid" : KonParmValue(28) = "5E9A3049-D465-4602-A285-6A9774DCF1BF"

        MelParmName(0) = "Position" : MelParmValue(0) = "n"
        MelParmName(1) = "ParaOderAnti" : MelParmValue(1) = "n"
        MelParmName(2) = "fireOnPara" : MelParmValue(2) = "n"
        MelParmName(3) = "fireOnAnti" : MelParmValue(3) = "n"
        MelParmName(4) = "clsid" : MelParmValue(4) = "D180F669-DCCC-42E9-960C-B5305B29F69D"
        MelParmName(5) = "name" : MelParmValue(5) = "xxxxxxx"
        MelParmName(6) = "Key_Id" : MelParmValue(6) = "n"

        SigParmName(0) = "stellung" : SigParmValue(0) = "n"
        SigParmName(1) = "wirkungsdistanz" : SigParmValue(1) = "n"

        ' This table has the same layout as the Kon table up to SignalData, but it has no
        ' KontaktZiel or Wechseln entries. Its clsid therefore sits at index 26 instead of 28,
        ' with the same clsid value, and VolDist defaults to 10 rather than 20.
        UmkParmName(0) = "Position" : UmkParmValue(0) = "n"
        UmkParmName(1) = "ParaOderAnti" : UmkParmValue(1) = "1"
        UmkParmName(2) = "fireOnPara" : UmkParmValue(2) = "n"
        UmkParmName(3) = "fireOnAnti" : UmkParmValue(3) = "n"
        UmkParmName(4) = "Teiler" : UmkParmValue(4) = "1"
        UmkParmName(5) = "ActTeiler" : UmkParmValue(5) = "0"
        UmkParmName(6) = "TrainSide" : UmkParmValue(6) = "0"
        UmkParmName(7) = "Route" : UmkParmValue(7) = "0"
        UmkParmName(8) = "SetType" : UmkParmValue(8) = "n"
        UmkParmName(9) = "SetValue" : UmkParmValue(9) = "n"
        UmkParmName(10) = "Delay" : UmkParmValue(10) = "0"
        UmkParmName(11) = "ActDelay" : UmkParmValue(11) = "0"
        UmkParmName(12) = "TrainID" : UmkParmValue(12) = "0"
        UmkParmName(13) = "Light" : UmkParmValue(13) = "2"
        UmkParmName(14) = "LastTrainID" : UmkParmValue(14) = "0"
        UmkParmName(15) = "LastOfs" : UmkParmValue(15) = "0"
        UmkParmName(16) = "ConnectF" : UmkParmValue(16) = "2"
        UmkParmName(17) = "ConnectR" : UmkParmValue(17) = "2"
        UmkParmName(18) = "VolDist" : UmkParmValue(18) = "10"
        UmkParmName(19) = "zuStellung" : UmkParmValue(19) = "0"
        UmkParmName(20) = "Wartender" : UmkParmValue(20) = "0"
        UmkParmName(21) = "AxisPos" : UmkParmValue(21) = "0"
        UmkParmName(22) = "AxisFilter" : UmkParmValue(22) = ""
        UmkParmName(23) = "NameFilter" : UmkParmValue(23) = ""
        UmkParmName(24) = "TrainNewName" : UmkParmValue(24) = ""
        UmkParmName(25) = "SignalData" : UmkParmValue(25) = "0"
        UmkParmName(26) = "clsid" : UmkParmValue(26) = "5E9A3049-D465-4602-A285-6A9774DCF1BF"

        FuhParmName(0) = "FuhrparkID" : FuhParmValue(0) = "1"
        FuhParmName(1) = "Clsid" : FuhParmValue(1) = "C5A87AD3-EE1E-495D-AFED-CFA786C845AC"

        ZvbParmName(0) = "ZugID" : ZvbParmValue(0) = "n"
        ZvbParmName(1) = "Geschwindigkeit" : ZvbParmValue(1) = "111.1111"
        ZvbParmName(2) = "autopilot" : ZvbParmValue(2) = "1"
        ZvbParmName(3) = "sollgeschwindigkeit" : ZvbParmValue(3) = "111.1111"
        ZvbParmName(4) = "wirkungsdistanz" : ZvbParmValue(4) = "100"
        ZvbParmName(5) = "kupplungvorn" : ZvbParmValue(5) = "1"
        ZvbParmName(6) = "kupplunghinten" : ZvbParmValue(6) = "1"
        ZvbParmName(7) = "Route" : ZvbParmValue(7) = "0"
        ZvbParmName(8) = "LastDir" : ZvbParmValue(8) = "1"
        ZvbParmName(9) = "clsid" : ZvbParmValue(9) = "6FE10FB0-A974-4620-B7A5-D7D047A7903B"
        ZvbParmName(10) = "name" : ZvbParmValue(10) = "#Schaltauto_AS1"
        ZvbParmName(11) = "LightStat" : ZvbParmValue(11) = "0"

        ' The Ort table does not appear in the field list above. It has four entries, and
        ' gleissystemID is fixed at 6.
        OrtParmName(0) = "gleissystemID" : OrtParmValue(0) = "6"
        OrtParmName(1) = "gleisID" : OrtParmValue(1) = "n"
        OrtParmName(2) = "parameter" : OrtParmValue(2) = "100"
        OrtParmName(3) = "ausrichtung" : OrtParmValue(3) = "1"

        RolParmName(0) = "clsid" : RolParmValue(0) = "16095510-0EAB-46AF-B294-CBB6D3516007"
        RolParmName(1) = "ausrichtung" : RolParmValue(1) = "1"
        RolParmName(2) = "bremsung" : RolParmValue(2) = "0"
        RolParmName(3) = "Flags" : RolParmValue(3) = "12"
        RolParmName(4) = "Masse" : RolParmValue(4) = "300"
        RolParmName(5) = "Reibung" : RolParmValue(5) = "2"
        RolParmName(6) = "maxbremsung" : RolParmValue(6) = "50"
        RolParmName(7) = "vUeberhang" : RolParmValue(7) = "0"
        RolParmName(8) = "hUeberhang" : RolParmValue(8) = "180"
        RolParmName(9) = "name" : RolParmValue(9) = "SchaltAuto_As1"
        RolParmName(10) = "typ" : RolParmValue(10) = "STRASSE\SCHALTAUTO_AS1.3dm"
        RolParmName(11) = "LightStat" : RolParmValue(11) = "0"
        RolParmName(12) = "Hook" : RolParmValue(12) = "0"
        RolParmName(13) = "ImmoIdx" : RolParmValue(13) = "0"
        RolParmName(14) = "zuStellung" : RolParmValue(14) = "0"
        RolParmName(15) = "Wartender" : RolParmValue(15) = "0"

        ZgmParmName(0) = "leistung" : ZgmParmValue(0) = "0.5"
        ZgmParmName(1) = "gang" : ZgmParmValue(1) = "4"

        MotParmName(0) = "leistung" : MotParmValue(0) = "500"
        MotParmName(1) = "u1" : MotParmValue(1) = "400"
        MotParmName(2) = "u2" : MotParmValue(2) = "4000"
        MotParmName(3) = "u3" : MotParmValue(3) = "8000"

        ' Getriebe and Gang each carry a single parameter, so they use plain strings instead of
        ' arrays.
        GtrParmName = "treibradradius" : GtrParmValue = "40"

        GngParmName = "uebersetzung" : GngParmValue = "n"

        AchParmName(0) = "Parameter" : AchParmValue(0) = "0"
        AchParmName(1) = "Velocity" : AchParmValue(1) = "0"

        'Vorbelegung Schaltautoadresse
        '-----------------------------
        C1.AdrSchaltAuto = Form7.SteuStreck_WSGleisNr(Form7.AdrSchaltAuto_X, Form7.AdrSchaltAuto_Y)

        'Bestimmen der Welt-Grenzwerte
        '-----------------------------
        WeltLeft = (C1.EEPAnl_LOX * 100).ToString
        ' The scaling by 100 matches the /100 applied to Gleis positions in P10.
        WeltRight = (C1.EEPAnl_RUX * 100).ToString
        ' The Y corners are compared because either corner may hold the smaller value. After this
        ' check WeltTop <= WeltBottom numerically, even though both are stored as strings.
        If C1.EEPAnl_LOY < C1.EEPAnl_RUY Then
            WeltTop = (C1.EEPAnl_LOY * 100).ToString
            WeltBottom = (C1.EEPAnl_RUY * 100).ToString
        Else
            WeltTop = (C1.EEPAnl_RUY * 100).ToString
            WeltBottom = (C1.EEPAnl_LOY * 100).ToString
        End If
        ' CInt rounds halves to the even neighbour. For example, an average of 2500.5 becomes
        ' 2500.
        WeltMitteX = CInt((C1.EEPAnl_LOX * 100 + C1.EEPAnl_RUX * 100) / 2)
        WeltMitteY = CInt((C1.EEPAnl_LOY * 100 + C1.EEPAnl_RUY * 100) / 2)


        'TELLAVEL-Grenzwerte auf Initialwerte setzen
        '--------------------------------------
        C1.TELLAVEL_Lox = 9999999
        ' The four TELLAVEL corner values are reset to 9999999 and both Z values to 0 before each
        ' run, so corner data from an earlier run cannot carry over into
        ' P23_EckpunkteTELLAVELErmitteln.
        C1.TELLAVEL_Loy = 9999999
        C1.TELLAVEL_Rux = 9999999
        C1.TELLAVEL_Ruy = 9999999
        C1.TELLAVEL_Loz = 0
        C1.TELLAVEL_Hiz = 0

    End Sub

    ''' <summary>
    ''' This handler runs on every close, including the close that P99_ProgrammEnde itself may
    ''' cause; KzEnde keeps that case from running the abort branch again.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'Wenn Aufruf via Start/Exit und !KzEnde --> C1.KzAbbruch = True
        '--------------------------------------------------------------
        ' A close through P99_ProgrammEnde (KzEnde set) keeps the RC of the run or of Button2.
        If Not KzEnde Then
            ' A close by the window button before the run has ended counts as a cancel: RC 9 and
            ' KzAbbruch, then the normal end routine.
            C1.RC = 9
            C1.KzAbbruch = True
            P99_ProgrammEnde()
        End If

    End Sub

    ''' <summary>
    ''' The whole automation runs synchronously on the UI thread here, and P99_ProgrammEnde runs
    ''' afterwards whether P01 succeeded or exited early.
    ''' </summary>
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

        P01_AutomatisierungDurchfuehren()
        P99_ProgrammEnde()

    End Sub

    ''' <summary>
    ''' Button2 always sets RC to 9. If the run has already ended, it only raises KzAbbruch;
    ''' otherwise it ends the program part through P99_ProgrammEnde.
    ''' </summary>
    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click

        C1.RC = 9
        If KzEnde Then
            C1.KzAbbruch = True
        Else
            P99_ProgrammEnde()
        End If

    End Sub

    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click

        ' Button3 works only once per showing: it disables itself and hands the green "active"
        ' colour to Button1.
        Button3.Enabled = False
        Button3.BackColor = System.Drawing.Color.LightGray
        Button1.BackColor = System.Drawing.Color.Lime
        Button1.Enabled = True
        ProgressBar1.Visible = True

    End Sub

    '----------------------------
    'Automatisierung durchführen
    'Gleisaufbau und Gleissignale per Freischnitt um TELLAVEL-Höhe 100 nach oben versetzen
    'Gleisaufbau und Gleissignale gruppieren
    'Schaltautos einfügen
    'SteuStrecken ermitteln und einfügen
    '----------------------------
    Private Sub P01_AutomatisierungDurchfuehren()

        ' Example: TELLAVEL_AnzZeilen 3 and TELLAVEL_Hoehe 50 give 5 * 173.20508 + 50 = 916.0254.
        TELLAVEL_HoeheOben = (C1.TELLAVEL_AnzZeilen + 2) * 173.20508# + C1.TELLAVEL_Hoehe
        ' This flag is set before P92 and the later steps run.
        TELLAVEL_NeueZeile = True
        ' P92 receives the form field KzFehlerSchaltauto by reference, so any error flag it sets
        ' stays on the form for later steps.
        P92_ZuegeErmitteln(KzFehlerSchaltauto)
        KzZuege = True
        ' DSN is the layout path that every file-reading step below receives.
        Dim DSN As String = C1.EEPAnl_PfadUndName
        ' This must run first: it sets EEP_KoZiel_High, EEP_KeyId_High, NextKollId and the
        ' TELLAVEL corners, which the following steps read.
        P10_ReferenzTabellenAufbauen(DSN)
        ProgressBar1.Value = 1
        ' P12 reports through C1.KzFehler itself. On error the run stops with RC 9 before any
        ' rebuilding starts.
        P12_KontaktZieleVergeben(DSN, C1.KzFehler)
        If C1.KzFehler Then
            C1.RC = 9
            Exit Sub
        End If
        ProgressBar1.Value = 2
        ' The TELLAVEL signal table is built here, before P18 runs.
        P28_TabelleTELLAVELSignale()
        Dim KzFehler As Boolean
        Dim AnzKontaktZiele, KontaktZielMax As Short
        ' P18 returns the number of contact targets found and the highest one. On a mismatch, both
        ' numbers go into the error message inserts.
        Call P18_KontaktZielVollstaendigkeitPruefen(KzFehler, AnzKontaktZiele, KontaktZielMax)
        If KzFehler Then
            ' The error fields are reset first, then filled with type A, code A-G08-P1801 and the
            ' two counts, then reported. C1.KzFehler is set after the report, so the caller sees
            ' the failure.
            C1.P98_FehlerBehandlungGrundstellen()
            C1.Fehl_Art = "A"c
            C1.Fehl_Code = "A-G08-P1801"
            C1.Fehl_Inserts(0) = AnzKontaktZiele.ToString
            C1.Fehl_Inserts(1) = KontaktZielMax.ToString
            C1.Fehl_Detail = True
            C1.P99_FehlerBehandlung()
            C1.KzFehler = True
            Exit Sub
        End If
        ' Sounds are inserted before the new layout is built in P30.
        P63_SoundsEinfuegen()
        P30_NeueEEPAnlageAufbauen(DSN)
        ' From here on, each step reports failure through C1.RC = 9 (P30 also through
        ' C1.KzFehler), and the run stops at the first failure so later steps never work on a
        ' partial layout.
        If C1.RC = 9 Or C1.KzFehler Then Exit Sub
        ProgressBar1.Value = 3
        ' The order matters: layer 5 is moved to layer 6 and the TELLAVEL is shifted to the world
        ' centre before P35 builds layer 6.
        P32_Layer5NachLayer6Verschieben()
        If C1.RC = 9 Then Exit Sub
        P37_TELLAVELZumWeltmittelpunktVerschieben()
        P38_GSBNamenAustauschen()
        ProgressBar1.Value = 4
        P35_Layer6Erstellen()
        If C1.RC = 9 Then Exit Sub
        ProgressBar1.Value = 5
        ' Schaltautos are inserted only after layer 6 exists. Their result is not checked here;
        ' P19 and the final check below decide the outcome.
        P60_SchaltAutosEinfuegen(DSN)
        ProgressBar1.Value = 6
        '-------------------------------------------------------------------------
        'Lädt die Objekte *.g und *.w, um die Referenzen zu prüfen und ggf. zu ändern
        '-------------------------------------------------------------------------
        P19_ReferenzenAbgleich(DSN, KzFehler)
        ' The bar jumps from 6 to 8 and then to 10, so values 7 and 9 never appear.
        ProgressBar1.Value = 8
        ' Both flags are checked: the local one from P19 and the shared C1.KzFehler, which earlier
        ' steps may have raised without stopping the run.
        If KzFehler Or C1.KzFehler Then
            C1.RC = 9
            Exit Sub
        End If
        ProgressBar1.Value = 10
        ' RC 0 is set only here, after every step has passed.
        C1.RC = 0

    End Sub

    '------------------------------------------------------
    'Alle erforderlichen Referenz-Tabellen aufbauen
    'R1 = Gleissystem-Tabelle ermittelt die NextGleisId
    'R2 = Tabelle der Gleise mit "Dir" ermittelt die NextTgtQNr
    '------------------------------------------------------
    Private Sub P10_ReferenzTabellenAufbauen(ByRef DSN As String)

        Dim I As Short
        Dim J As Byte
        ' The file is read forward only, one node at a time; a Gleis element's values are
        ' collected across several nodes before they are used.
        Dim DSN_XmlTextReader As New XmlTextReader(DSN)
        ' With no resolver, the reader does not load external resources such as a DTD referenced
        ' by the file.
        DSN_XmlTextReader.XmlResolver = Nothing

        ' AnzReads is a form field that is never reset in the code shown, so it keeps counting
        ' across calls.
        While DSN_XmlTextReader.Read
            AnzReads = AnzReads + 1
            ' Element start and end nodes have the same Name, so each case can run for both. The
            ' attribute loops only find attributes on start tags.
            Select Case DSN_XmlTextReader.Name
                Case "Version"
                    While DSN_XmlTextReader.MoveToNextAttribute
                        Select Case DSN_XmlTextReader.Name
                            Case "EEP"
                                EEP_Anl3Vers = DSN_XmlTextReader.Value
                        End Select
                    End While

                ' The GleissystemID stays in force for every following Gleis until the next
                ' Gleissystem element. The cleared object name keeps Vektor elements outside a
                ' Gleis from being treated as track data.
                Case "Gleissystem"
                    EEP_XMLObjektName = ""
                    While DSN_XmlTextReader.MoveToNextAttribute
                        Select Case DSN_XmlTextReader.Name
                            Case "GleissystemID"
                                EEP_GleisSystemId = DSN_XmlTextReader.Value
                        End Select
                    End While

                ' A new Gleis first flushes the previous one to P20, because that Gleis's Pos and
                ' Dir vectors arrive only after its start tag. Only stil 36 and 5323 are stored.
                Case "Gleis"
                    EEP_XMLObjektName = DSN_XmlTextReader.Name
                    ' At the first Gleis, EEP_Stil is still empty or holds the last value from an
                    ' earlier call, so nothing is flushed unless that earlier value was 36 or
                    ' 5323.
                    If EEP_Stil = "36" Or EEP_Stil = "5323" Then
                        P20_ReferenzTabellenFuellen()
                    End If
                    ' The per-Gleis fields are cleared before the attributes are read, so a
                    ' missing attribute leaves an empty string instead of the previous track's
                    ' value.
                    EEP_GleisId = ""
                    EEP_KeyId = ""
                    EEP_Stil = ""
                    Plx_GleisId = ""

                    While DSN_XmlTextReader.MoveToNextAttribute
                        Select Case DSN_XmlTextReader.Name
                            Case "GleisID"
                                EEP_GleisId = DSN_XmlTextReader.Value
                            Case "stil"
                                EEP_Stil = DSN_XmlTextReader.Value
                            Case "Key_Id"
                                EEP_KeyId = DSN_XmlTextReader.Value
                                ' The running maximum starts at 0, so negative or zero keys never
                                ' change it.
                                I = CShort(EEP_KeyId)
                                If I > EEP_KeyId_High Then
                                    EEP_KeyId_High = I
                                End If
                        End Select
                    End While

                ' Key_Id values from Meldung elements share the maximum with Gleis keys, so the
                ' next free key avoids both.
                Case "Meldung"
                    While DSN_XmlTextReader.MoveToNextAttribute
                        Select Case DSN_XmlTextReader.Name
                            Case "Key_Id"
                                EEP_KeyId = DSN_XmlTextReader.Value
                                I = CShort(EEP_KeyId)
                                If I > EEP_KeyId_High Then
                                    EEP_KeyId_High = I
                                End If
                        End Select
                    End While

                Case "KontaktZiel"
                    ' ReadElementString returns the element text and moves the reader past the end
                    ' tag. CShort makes non-numeric text or values above 32767 fail here.
                    EEP_KontaktZiel = CStr(CShort(DSN_XmlTextReader.ReadElementString))
                    If CDbl(EEP_KontaktZiel) > EEP_KoZiel_High Then
                        EEP_KoZiel_High = CShort(EEP_KontaktZiel)
                    End If

                Case "Vektor"
                    While DSN_XmlTextReader.MoveToNextAttribute
                        Select Case DSN_XmlTextReader.Name
                            Case "x"
                                EEP_X = DSN_XmlTextReader.Value
                                Call P11_PunktKommaWandlung("PtoK", EEP_X)
                            Case "y"
                                EEP_Y = DSN_XmlTextReader.Value
                                Call P11_PunktKommaWandlung("PtoK", EEP_Y)
                            Case "z"
                                EEP_Z = DSN_XmlTextReader.Value
                                Call P11_PunktKommaWandlung("PtoK", EEP_Z)
                        End Select
                    End While
                    ' The element text names the kind of vector, such as Pos or Dir, and decides
                    ' which of the blocks below applies.
                    EEP_Vektor = DSN_XmlTextReader.ReadString

                    ' EEP_XMLObjektName is "Gleis" only between a Gleis element and the next
                    ' Gleissystem, so vectors elsewhere in the file are ignored.
                    If EEP_XMLObjektName = "Gleis" And EEP_Vektor = "Pos" Then
                        ' The z component of the Pos vector is stored in Plx_GleisId.
                        Plx_GleisId = EEP_Z
                        ' For system 1, the position is divided by 100. For example, "1250,5"
                        ' becomes 12.505.
                        If EEP_GleisSystemId = "1" Then
                            'Plx_Pos_X = Strecke: Bestimmen der x-, y-Position festgelegt in m oder ft
                            '------------------------------------------------------------------------
                            Plx_Pos_X = Convert.ToSingle(EEP_X) / 100
                            Plx_Pos_Y = Convert.ToSingle(EEP_Y) / 100
                        End If
                        ' For system 5, only stil 5323 elements count. Their x position goes to
                        ' Plx_Pos_X, and the raw comma-converted x and y strings go to P23 to
                        ' widen the TELLAVEL corners.
                        If EEP_GleisSystemId = "5" Then
                            If EEP_Stil = "5323" Then
                                'Plx_Pos_X = TELLAVEL-Hoehe 1 oder -1 abhängig von der Gleisposition des TELLAVEL-Elementes 5323
                                '--------------------------------------------------------------------------------------
                                Plx_Pos_X = Convert.ToSingle(EEP_X) / 100

                                '------------------------------------------------------------------------------
                                'Ermitteln der Eckpunkte der TELLAVEL zur Bestimmung der Anlagengrenzen
                                '------------------------------------------------------------------------------
                                P23_EckpunkteTELLAVELErmitteln(EEP_X, EEP_Y)

                            End If
                        End If
                    End If

                    ' The Dir vector of a stil 5323 element in system 5 is passed to P91 only
                    ' while DreibeinBer is False. Form8_Load resets it at the start of each
                    ' showing.
                    If EEP_XMLObjektName = "Gleis" And EEP_Vektor = "Dir" Then
                        If EEP_GleisSystemId = "5" Then
                            If EEP_Stil = "5323" Then
                                If Not DreibeinBer Then
                                    Plx_Dir_X = Convert.ToDouble(EEP_X)
                                    Plx_Dir_Y = Convert.ToDouble(EEP_Y)
                                    P91_KollektorDreibeinWerte()
                                End If
                            End If
                        End If
                    End If

                ' Collector ids below 6 are ignored. For example, ids 3, 7 and 9 leave NextKollId
                ' at 10.
                Case "Kollektor"
                    While DSN_XmlTextReader.MoveToNextAttribute
                        Select Case DSN_XmlTextReader.Name
                            Case "id"
                                ' J is a Byte, so an id above 255 makes CByte throw, and an id of
                                ' exactly 255 makes CByte(J + 1) throw.
                                J = CByte(DSN_XmlTextReader.Value)
                                If J >= 6 Then
                                    If J >= NextKollId Then
                                        NextKollId = CByte(J + 1)
                                    End If
                                End If
                        End Select
                    End While

            End Select
        End While
        ' The last Gleis in the file has no following Gleis start tag to trigger its flush, so it
        ' is flushed here after the loop.
        DSN_XmlTextReader.Close()

        If EEP_Stil = "36" Or EEP_Stil = "5323" Then
            P20_ReferenzTabellenFuellen()
        End If

        ' Both maximums become the next free number. For example, a highest KontaktZiel of 12
        ' gives 13, and a file without any gives 1.
        EEP_KoZiel_High = CShort(EEP_KoZiel_High + 1)
        EEP_KeyId_High = CShort(EEP_KeyId_High + 1)

    End Sub

    ''' <summary>
    ''' S is changed in place through ByRef. "PtoK" turns every point into a comma, and any other
    ''' KzFunkt value turns every comma into a point.
    ''' </summary>
    Private Sub P11_PunktKommaWandlung(ByRef KzFunkt As String, ByRef S As String)

        ' Because the loop counter is a Byte, S may have at most 255 characters.
        Dim I As Byte

        If KzFunkt = "PtoK" Then
            For I = 1 To Len(S)
                If Mid(S, I, 1) = "." Then
                    ' The Mid statement replaces one character inside the existing string, so the
                    ' length of S never changes.
                    Mid(S, I, 1) = ","
                End If
            Next I
        Else
            For I = 1 To Len(S)
                If Mid(S, I, 1) = "," Then
                    Mid(S, I, 1) = "."
                End If
            Next I
        End If

    End Sub

End Class
