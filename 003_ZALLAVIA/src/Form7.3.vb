' Writes one track record to a binary stream in a fixed field order. It also builds the layout
' grid table from the editor arrays. P10 first calls P11, which clears the whole 101×101 grid and
' resets the layout-wide defaults. P10 then copies symbol, orientation and track number into each
' cell of the used range, and stops with an error if a cell has a symbol but no track number. A
' second pass numbers the switches. All data lives in form-level arrays and counters (GlAnl_*,
' Edit_*, WeichenNr, DKWLatNr), so P11 must run before any cell is filled.
Imports System.IO
Imports System.Math
Imports System.Drawing.Drawing2D


Partial Public Class Form7
    Inherits System.Windows.Forms.Form

#Region "Deklarationsteil"

    '

#End Region

#Region "EEP-Anlagenvorbereitungen"

#Region "EEP-Binärdatei schreiben"

    ''' <summary>
    ''' The byte layout is fixed only by the order of these calls, so any reader must use the same
    ''' sequence. The writer is never closed or disposed, which leaves the caller's stream open
    ''' after the call.
    ''' </summary>
    Private Sub P08_GleisSchreiben(ByRef BlockBinary As FileStream)
        ' The writer is typed as Object, so each Write is bound late to the runtime type of its
        ' argument. Changing a field's type therefore changes how many bytes are written.
        Dim EEP_Writer As Object = New BinaryWriter(BlockBinary)

        EEP_Writer.Write(Gleisstil_ID)
        EEP_Writer.Write(Kz_Oberleit)

        ' The GUID goes out as four separate values in ascending order.
        EEP_Writer.Write(GUID1_4)
        EEP_Writer.Write(GUID5_8)
        EEP_Writer.Write(GUID9_12)
        EEP_Writer.Write(GUID13_16)

        EEP_Writer.Write(Kruemmung)
        EEP_Writer.Write(Torsion)
        EEP_Writer.Write(Fuehrungsv)
        EEP_Writer.Write(Laenge)
        EEP_Writer.Write(AnfClsId)

        ' A position comes first, followed by three vectors, each written as X, Y, Z.
        EEP_Writer.Write(Pos_X)
        EEP_Writer.Write(Pos_Y)
        EEP_Writer.Write(Pos_Z)
        EEP_Writer.Write(Dir_X)
        EEP_Writer.Write(Dir_Y)
        EEP_Writer.Write(Dir_Z)
        EEP_Writer.Write(Nor_X)
        EEP_Writer.Write(Nor_Y)
        EEP_Writer.Write(Nor_Z)
        EEP_Writer.Write(Bin_X)
        EEP_Writer.Write(Bin_Y)
        EEP_Writer.Write(Bin_Z)

        ' After the signature and ID come four connection groups, each written as signature, ID
        ' and sequence value.
        EEP_Writer.Write(Signatur)
        EEP_Writer.Write(Gleis_ID)
        EEP_Writer.Write(VerbAnf_Sig)
        EEP_Writer.Write(VerbAnf_ID)
        EEP_Writer.Write(ErstFolge1)
        EEP_Writer.Write(VerbEnd_Sig)
        EEP_Writer.Write(VerbEnd_ID)
        EEP_Writer.Write(ErstFolge2)
        EEP_Writer.Write(VerbAbz_Sig)
        EEP_Writer.Write(VerbAbz_ID)
        EEP_Writer.Write(ErstFolge3)
        EEP_Writer.Write(VerbKoa_Sig)
        EEP_Writer.Write(VerbKoa_ID)
        EEP_Writer.Write(ErstFolge4)

    End Sub

#End Region

#Region "Erstellung der EEP-Anlagentabellen"

#Region "Anlagengleistabelle und Grundstelltabelle erstellen"
    ' --------------------------------------------------------------------------------------------
    ' Prozedur:     P10_AnlTabelleErstellen
    '               Erstellen der Zieltabelle für die Anlagengrunddaten
    ' Parameter:    keine
    ' --------------------------------------------------------------------------------------------
    Private Sub P10_AnlTabelleErstellen()

        ' DatMenge carries the cell's orientation value here.
        Dim DatMenge As Byte
        Dim Symbol As Byte
        Dim Zeile, Spalte As Short
        Dim EEP_Gleis_ID As Integer
        Dim GleisNum As Integer

        ' The grid is reset first, so cells outside the Glx/Gly range keep symbol 255 and zeroed
        ' fields.
        P11_AnlTabelleGrundstellen()

        ' ------- Anlagengrunddaten eintragen -------------------------------------
        GlAnl_EEPAnlage = EEPAnl_Name
        GlAnl_Name = EEPAnl_Name

        ' ------- Anlagendatei abarbeiten -----------------------------
        For Spalte = Glx_Low To Glx_High
            '
            For Zeile = Gly_Low To Gly_High
                '
                ' --- Gleissymbol, Gleisausrichtung, Fehlernummer eintragen ---
                GleisNum = Edit_GleisNr(Spalte, Zeile, 0)
                '
                If GleisNum <> 255 Then
                    ' The value 255 in Edit_GleisNr marks a cell without a track number.
                    EEP_Gleis_ID = EEP_GleisId(GleisNum)
                    '
                Else

                End If

                ' The value 255 marks a cell without a track symbol.
                Symbol = Edit_Symbol(Spalte, Zeile) '   Gleissymbol
                '
                If Symbol <> 255 Then

                    ' A symbol without a track number is treated as inconsistent. Error
                    ' A-G07-P1002 is reported with column and row, C1.KzFehler is set, and the
                    ' build stops with the table only partly filled.
                    If GleisNum = 255 Then
                        P98_FehlerBehandlungGrundstellen()
                        Fehl_Art = "A"
                        Fehl_Code = "A-G07-P1002"
                        Fehl_Detail = True
                        Fehl_Inserts(0) = Spalte.ToString()
                        Fehl_Inserts(1) = Zeile.ToString()
                        P99_FehlerBehandlung()
                        C1.KzFehler = True
                        Exit Sub
                    End If

                End If

                ' Symbols 12 and 13 reach this point only with a valid GleisNum, because the check
                ' above exits otherwise. Their orientation comes from the first character of
                ' EEP_LageAnfang: "O" gives 0, and anything else gives 2.
                If Symbol = 12 Or Symbol = 13 Then
                    If Mid$(EEP_LageAnfang(GleisNum), 1, 1) = "O" Then
                        DatMenge = 0
                    Else
                        '   TELLAVEL Weiche rückwärts
                        DatMenge = 2
                    End If
                Else
                    ' All other symbols take the orientation set in the editor.
                    DatMenge = Edit_PrxAusricht(Spalte, Zeile)  '   Ausrichtung
                End If
                '
                GlAnl_GleisSymbol(Spalte, Zeile) = Edit_PrxSymbol(Spalte, Zeile)
                GlAnl_Ausrichtung(Spalte, Zeile) = DatMenge
                GlAnl_FehlerNr(Spalte, Zeile) = 0
                GlAnl_StartZiel(Spalte, Zeile) = 255
                ' The raw track number is copied as it stands, including 255.
                GlAnl_GleisNummerInd(Spalte, Zeile) = Edit_GleisNr(Spalte, Zeile, 0)
                GlAnl_EEP_GleisId(Spalte, Zeile) = EEP_Gleis_ID
                GlAnl_LfdWeicheId(Spalte, Zeile) = 0
                GlAnl_Knoten(Spalte, Zeile) = Nothing
                ' Each cell starts with "A" and 9902, the same value DKWLatNr wraps back to.
                GlAnl_DKWLat(Spalte, Zeile) = "A"c
                GlAnl_DKWLatNr(Spalte, Zeile) = 9902
                '
                ' --- TELLAVEL: Symbolart und Freikonstellation der Folgeweiche eintragen ---
                '
                GlAnl_TELLAVEL_Symbol(Spalte, Zeile) = 0
                GlAnl_TELLAVEL_FreiKo(Spalte, Zeile) = 0
                '
            Next

        Next
        '
        ' ------- Anlagendatei ein zweites Mal abarbeiten: Vergabe der WeichenID ------
        '
        WeichenNr = 1
        ' Rows form the outer loop, so switch numbers run left to right within a row and rows run
        ' top to bottom.
        For Zeile = Gly_Low To Gly_High
            '
            For Spalte = Glx_Low To Glx_High
                '
                ' --- die lfd. Weichenummer je nach Weichentyp vergeben ---
                '
                Symbol = GlAnl_GleisSymbol(Spalte, Zeile)
                DatMenge = GlAnl_Ausrichtung(Spalte, Zeile)
                '
                Select Case Symbol

                    ' The cell gets the first number of a block whose size depends on the symbol:
                    ' one number for 4–8 and 11, two for 9, four for 10. For example, a row
                    ' holding 4, 9, 10, 5 gets 1, 2, 4 and 8, leaving WeichenNr at 9.
                    Case 4 To 8, 11
                        '
                        GlAnl_LfdWeicheId(Spalte, Zeile) = WeichenNr
                        WeichenNr += 1
                        '
                    Case 9 '   KWEuro
                        '
                        GlAnl_LfdWeicheId(Spalte, Zeile) = WeichenNr
                        WeichenNr += 2
                        '
                    Case 10 ' DKW
                        '
                        GlAnl_LfdWeicheId(Spalte, Zeile) = WeichenNr
                        WeichenNr += 4
                        '
                        If BS1_DKW_Laterne Then
                            ' DKWLatNr is not reset in this method, so it carries on from its
                            ' current value.
                            GlAnl_DKWLatNr(Spalte, Zeile) = DKWLatNr
                            DKWLatNr += 1
                            '
                            If DKWLatNr > 9999 Then
                                '
                                DKWLatNr = 9902
                                ' For example, a cell assigned 9999 pushes the counter to 10000.
                                ' The counter wraps to 9902 and a warning is raised, but
                                ' processing continues.
                                P98_FehlerBehandlungGrundstellen()
                                Fehl_Art = "W"
                                Fehl_Code = "W-G07-P1001"
                                P99_FehlerBehandlung()
                            End If
                            '                                       
                        End If
                        '
                    Case 12 '  TELLAVEL_Weiche
                        ' Symbol 12 gets no switch number.
                        GlAnl_LfdWeicheId(Spalte, Zeile) = 0
                    Case Else
                        GlAnl_LfdWeicheId(Spalte, Zeile) = 0
                        '
                End Select
            Next

        Next

    End Sub

#End Region

#Region "Anlagengleistabelle und Grundstelltabelle löschen"
    ' --------------------------------------------------------------------------------------------
    ' Prozedur:     P11_AnlTabelleGrundstellen
    ' Zweck:        Löschen der SBahnAnlagen-Grundstelldaten im Speicher und Eintrag von Startdaten
    '               in die Grundstelltabelle
    ' Parameter:    keine
    ' --------------------------------------------------------------------------------------------
    Private Sub P11_AnlTabelleGrundstellen()

        ' Byte counters are enough, because the loops only cover 0 to 100.
        Dim Spalte, Zeile As Byte

        ' ------ allgemeine Anlagendaten löschen
        GlAnl_EEPAnlage = Nothing
        GlAnl_Name = Nothing
        GlAnl_Stil = Nothing
        GlAnl_StilId = Nothing
        GlAnl_Oberleitung = False
        ' These are the layout defaults in place before any data is entered.
        GlAnl_GlHoehe = 60 ' DefGlaeisHoehe60
        GlAnl_Abstand = 4.5
        GlAnl_Winkel = 6.4
        GlAnl_Radius = 200.0
        GlAnl_LaengeObj = 0
        GlAnl_LaengeBahnst = 0
        GlAnl_LaengeMax = 0
        GlAnl_LaengeWarnKz = False
        GlAnl_LaengeWarnung = 0
        GlAnl_BreiteMax = 0
        GlAnl_BreiteWarnKz = False
        GlAnl_BreiteWarnung = 0
        GlAnl_TELLAVEL_DiPlaAnalogie = False
        '
        '
        '
        ' ------ Gleisanlagen-Tabelle (temporäre Berechnungs- und Prüftabelle) vorbereiten --------
        '
        For Spalte = 0 To 100
            ' The full fixed 101×101 range is cleared, whatever the size of the current layout.
            For Zeile = 0 To 100
                ' ----- Einträge löschen -----------------------------
                GlAnl_GleisSymbol(Spalte, Zeile) = 255
                GlAnl_Ausrichtung(Spalte, Zeile) = 0
                GlAnl_Markiert(Spalte, Zeile) = 0
                GlAnl_FehlerNr(Spalte, Zeile) = 0
                ' StartZiel uses 255 as its cleared value, matching what P10 writes.
                GlAnl_StartZiel(Spalte, Zeile) = 255
                GlAnl_GleisNummerInd(Spalte, Zeile) = 0
                GlAnl_EEP_GleisId(Spalte, Zeile) = 0
                GlAnl_LfdWeicheId(Spalte, Zeile) = 0
                GlAnl_Ziel(Spalte, Zeile) = False
                GlAnl_WendeGleis(Spalte, Zeile) = False
                GlAnl_Start(Spalte, Zeile) = 0
                GlAnl_ZielKonflikt(Spalte, Zeile) = False
                ' ------ neue Einträge vorbereiten und nicht neu erstellen
                GlAnl_Knoten(Spalte, Zeile) = Nothing
                ' Assigning Nothing sets each entry to its element type's default value.
                GlAnl_DKWLat(Spalte, Zeile) = Nothing
                GlAnl_DKWLatNr(Spalte, Zeile) = Nothing
                GlAnl_TELLAVEL_Symbol(Spalte, Zeile) = Nothing   '   unnötig !
                GlAnl_TELLAVEL_FreiKo(Spalte, Zeile) = Nothing   '   unnötig !
                GlAnl_TELLAVEL_ResKon(Spalte, Zeile) = Nothing   '   unnötig !
            Next
        Next
        '
        ' ------ Variablen für die Prüfung vorbereiten --------
        '  

        Posx_Alt = 255
        Posy_Alt = 255

        ' The running counters for track count, length, width and stations along X all start at
        ' zero.
        GlAnl_AnzGleiseAkt = 0
        GlAnl_LaengeAkt = 0
        GlAnl_BreiteAkt = 0
        GlAnl_AnzBahnst_XAchse = 0

    End Sub
#End Region

#End Region

#End Region

End Class
