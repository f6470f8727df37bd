' Stand-in for AxVorschauXLib.AxVorschauX, the Windows Forms wrapper of the EEP maker's 3D preview
' control. The renderer is not rebuilt and Mono's AxHost cannot show a window, so this is a plain
' Control: it draws a placeholder with the model's file name and hands every call on to an object
' that implements VorschauXLib._DVorschauX (part 002), here the class Modellwerte below.
'
' Modellwerte reads the model file when FileName is set, as the control does, and answers the
' vehicle queries from what it read, even when the file has since been moved. The file is plain
' text of this stand-in's own: one "name = value" a line, the names being those of the
' parameters of GetVehicleInfo, GetVehicleEngineInfo and GetVehicleTransmissionInfo (fWeight,
' fMaxBreaks, fBreaks, fFrontBumper, fBackBumper, fPower, fRatioU1, fRatioU2, fRatioU3, Skid,
' iGearCnt, fWheelRadius, fGear1 ... fGear10), the values numbers with a decimal point; lines
' starting with ";" are comments. A name that is missing gives 0; a missing file gives 0 for all
' and the calls return 0 instead of 1.
Imports System.Globalization
Imports System.IO
Imports VorschauXLib

Namespace Global.AxVorschauXLib

    Public Class AxVorschauX
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly Modell As New Modellwerte
        Private ReadOnly ocx As _DVorschauX = Modell

        ''' <summary>
        ''' A plain stored value that nothing here reads; on AxHost, OcxState holds the persisted
        ''' state that is loaded into the ActiveX control when it is created.
        ''' </summary>
        Public Property OcxState As System.Windows.Forms.AxHost.State

        Public Property FileName As String
            Get
                Return Modell.FileName
            End Get
            Set(value As String)
                Modell.FileName = value
                Invalidate()
            End Set
        End Property

        Private _BorderStyle As Integer
        Public Property BorderStyle As Integer
            Get
                Return _BorderStyle
            End Get
            Set(value As Integer)
                _BorderStyle = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' BeginInit and EndInit do nothing here; AxHost uses EndInit to go on creating the wrapped
        ''' ActiveX control once initialisation has finished.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Sub EnableAutoRotate(enable As Integer)
            ocx.EnableAutoRotate(enable)
        End Sub

        Public Sub EnableCustomTransform(enable As Integer)
            ocx.EnableCustomTransform(enable)
        End Sub

        Public Sub SetRotateX(rotData As Single)
            ocx.SetRotateX(rotData)
        End Sub

        Public Sub SetRotateY(rotData As Single)
            ocx.SetRotateY(rotData)
        End Sub

        Public Sub SetRotateZ(rotData As Single)
            ocx.SetRotateZ(rotData)
        End Sub

        Public Function GetVehicleInfo(ByRef fWeight As Single, ByRef fMaxBreaks As Single, ByRef fBreaks As Single, ByRef fFrontBumper As Single, ByRef fBackBumper As Single) As Integer
            Return ocx.GetVehicleInfo(fWeight, fMaxBreaks, fBreaks, fFrontBumper, fBackBumper)
        End Function

        Public Function GetVehicleEngineInfo(ByRef fPower As Single, ByRef fRatioU1 As Single, ByRef fRatioU2 As Single, ByRef fRatioU3 As Single, ByRef Skid As Integer) As Integer
            Return ocx.GetVehicleEngineInfo(fPower, fRatioU1, fRatioU2, fRatioU3, Skid)
        End Function

        Public Function GetVehicleTransmissionInfo(ByRef iGearCnt As Integer, ByRef fWheelRadius As Single, ByRef fGear1 As Single, ByRef fGear2 As Single, ByRef fGear3 As Single, ByRef fGear4 As Single, ByRef fGear5 As Single, ByRef fGear6 As Single, ByRef fGear7 As Single, ByRef fGear8 As Single, ByRef fGear9 As Single, ByRef fGear10 As Single) As Integer
            Return ocx.GetVehicleTransmissionInfo(iGearCnt, fWheelRadius, fGear1, fGear2, fGear3, fGear4, fGear5, fGear6, fGear7, fGear8, fGear9, fGear10)
        End Function

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If _BorderStyle <> 0 Then System.Windows.Forms.ControlPaint.DrawBorder(e.Graphics, ClientRectangle, ForeColor, System.Windows.Forms.ButtonBorderStyle.Solid)
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, Path.GetFileName(Replace(FileName & "", "\", "/")), Font, ClientRectangle, ForeColor,
                System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.WordBreak)
        End Sub
    End Class

    Friend Class Modellwerte
        Implements _DVorschauX

        Private _FileName As String = ""
        Private Gelesen As Dictionary(Of String, Single)

        Public Property FileName As String
            Get
                Return _FileName
            End Get
            Set(value As String)
                _FileName = value
                Gelesen = Lesen(Replace(value & "", "\", "/"))
            End Set
        End Property

        ' Reads the model file; Nothing when it cannot be read.
        Private Shared Function Lesen(Datei As String) As Dictionary(Of String, Single)
            If Not File.Exists(Datei) Then Return Nothing
            Dim Ergebnis As New Dictionary(Of String, Single)(StringComparer.OrdinalIgnoreCase)
            For Each Zeile As String In File.ReadAllLines(Datei)
                Dim Teile As String() = Zeile.Split("="c)
                If Teile.Length = 2 AndAlso Not Zeile.TrimStart.StartsWith(";") Then
                    Ergebnis(Teile(0).Trim) = Single.Parse(Teile(1).Trim, CultureInfo.InvariantCulture)
                End If
            Next
            Return Ergebnis
        End Function

        Private Shared Function Wert(Werte As Dictionary(Of String, Single), Name As String) As Single
            Dim Ergebnis As Single = 0
            If Werte IsNot Nothing Then Werte.TryGetValue(Name, Ergebnis)
            Return Ergebnis
        End Function

        Public Function GetVehicleInfo(ByRef fWeight As Single, ByRef fMaxBreaks As Single, ByRef fBreaks As Single, ByRef fFrontBumper As Single, ByRef fBackBumper As Single) As Integer Implements _DVorschauX.GetVehicleInfo
            Dim w = Gelesen
            fWeight = Wert(w, "fWeight") : fMaxBreaks = Wert(w, "fMaxBreaks") : fBreaks = Wert(w, "fBreaks")
            fFrontBumper = Wert(w, "fFrontBumper") : fBackBumper = Wert(w, "fBackBumper")
            Return If(w Is Nothing, 0, 1)
        End Function

        Public Function GetVehicleEngineInfo(ByRef fPower As Single, ByRef fRatioU1 As Single, ByRef fRatioU2 As Single, ByRef fRatioU3 As Single, ByRef Skid As Integer) As Integer Implements _DVorschauX.GetVehicleEngineInfo
            Dim w = Gelesen
            fPower = Wert(w, "fPower") : fRatioU1 = Wert(w, "fRatioU1") : fRatioU2 = Wert(w, "fRatioU2") : fRatioU3 = Wert(w, "fRatioU3")
            Skid = CInt(Wert(w, "Skid"))
            Return If(w Is Nothing, 0, 1)
        End Function

        Public Function GetVehicleTransmissionInfo(ByRef iGearCnt As Integer, ByRef fWheelRadius As Single, ByRef fGear1 As Single, ByRef fGear2 As Single, ByRef fGear3 As Single, ByRef fGear4 As Single, ByRef fGear5 As Single, ByRef fGear6 As Single, ByRef fGear7 As Single, ByRef fGear8 As Single, ByRef fGear9 As Single, ByRef fGear10 As Single) As Integer Implements _DVorschauX.GetVehicleTransmissionInfo
            Dim w = Gelesen
            iGearCnt = CInt(Wert(w, "iGearCnt")) : fWheelRadius = Wert(w, "fWheelRadius")
            fGear1 = Wert(w, "fGear1") : fGear2 = Wert(w, "fGear2") : fGear3 = Wert(w, "fGear3") : fGear4 = Wert(w, "fGear4") : fGear5 = Wert(w, "fGear5")
            fGear6 = Wert(w, "fGear6") : fGear7 = Wert(w, "fGear7") : fGear8 = Wert(w, "fGear8") : fGear9 = Wert(w, "fGear9") : fGear10 = Wert(w, "fGear10")
            Return If(w Is Nothing, 0, 1)
        End Function

        ' The camera and display calls only steer the renderer, which this stand-in does not have;
        ' the other queries are not used by the program and give nothing.
        Public Sub EnableAutoRotate(enable As Integer) Implements _DVorschauX.EnableAutoRotate
        End Sub
        Public Sub EnableRotateCamera(enable As Integer) Implements _DVorschauX.EnableRotateCamera
        End Sub
        Public Sub EnableCustomTransform(enable As Integer) Implements _DVorschauX.EnableCustomTransform
        End Sub
        Public Sub SetRotateX(rotData As Single) Implements _DVorschauX.SetRotateX
        End Sub
        Public Sub SetRotateY(rotData As Single) Implements _DVorschauX.SetRotateY
        End Sub
        Public Sub SetRotateZ(rotData As Single) Implements _DVorschauX.SetRotateZ
        End Sub
        Public Sub SetDistanceY(Data As Single) Implements _DVorschauX.SetDistanceY
        End Sub
        Public Function GetDistanceY() As Single Implements _DVorschauX.GetDistanceY
            Return 0
        End Function
        Public Sub EnableGeschwindigkeit(enable As Integer) Implements _DVorschauX.EnableGeschwindigkeit
        End Sub
        Public Function GetAxisInfo(iAxis As Integer, ByRef Name As String, ByRef MinParam As Single, ByRef MaxParam As Single) As Integer Implements _DVorschauX.GetAxisInfo
            Return 0
        End Function
        Public Function SetAxis(iAxis As Integer, Param As Single) As Integer Implements _DVorschauX.SetAxis
            Return 0
        End Function
        Public Function GetModelInfo() As Integer Implements _DVorschauX.GetModelInfo
            Return 0
        End Function
        Public Function GetLODInfo(ByRef LODLevels As Integer, ByRef TrianglesLOD0 As Integer, ByRef TrianglesLOD1 As Integer, ByRef TrianglesLOD2 As Integer, ByRef TrianglesLOD3 As Integer, ByRef TrianglesLOD4 As Integer) As Integer Implements _DVorschauX.GetLODInfo
            Return 0
        End Function
        Public Function GetEEPAxisInfo(Idx As Integer, ByRef Name As String, ByRef iAxis As Integer) As Integer Implements _DVorschauX.GetEEPAxisInfo
            Return 0
        End Function
        Public Function GetUserTextureInfo(ByRef bUserTex1 As Integer, ByRef bUserTex2 As Integer, ByRef bUserTex3 As Integer) As Integer Implements _DVorschauX.GetUserTextureInfo
            Return 0
        End Function
        Public Function IsCabin() As Integer Implements _DVorschauX.IsCabin
            Return 0
        End Function
        Public Function IsSmoke() As Integer Implements _DVorschauX.IsSmoke
            Return 0
        End Function
        Public Function IsFire() As Integer Implements _DVorschauX.IsFire
            Return 0
        End Function
        Public Function IsDust() As Integer Implements _DVorschauX.IsDust
            Return 0
        End Function
        Public Function IsSound(ByRef bAxisSnd As Integer, ByRef bVehicleSnd As Integer, ByRef bDebrisSnd As Integer, ByRef bWaterSnd As Integer) As Integer Implements _DVorschauX.IsSound
            Return 0
        End Function
        Public Function IsWind(ByRef bInfluence As Integer, ByRef bPower As Integer) As Integer Implements _DVorschauX.IsWind
            Return 0
        End Function
        Public Function IsVehicleLoad(ByRef bGoods As Integer, ByRef bVehicle As Integer) As Integer Implements _DVorschauX.IsVehicleLoad
            Return 0
        End Function
        Public Function GetMaxSpeed() As Single Implements _DVorschauX.GetMaxSpeed
            Return 0
        End Function
        Public Function GetTrackId(ByRef iTrackId As Integer) As Integer Implements _DVorschauX.GetTrackId
            Return 0
        End Function
        Public Sub AboutBox() Implements _DVorschauX.AboutBox
        End Sub
    End Class
End Namespace
