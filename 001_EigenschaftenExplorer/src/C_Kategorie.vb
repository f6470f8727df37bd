''' <summary>
''' One node of the category tree as Module1's readers build it: its place in the tree (Ebene_1 to
''' Ebene_7) and, for a sub-entry, the INF section whose models it lists (FilterSection selects
''' them in Models.db). The readers hand over more of what they read; the program uses only these.
''' </summary>
Public Class C_Kategorie
    Public ReadOnly Property FilterSection As String
    Public ReadOnly Property Ebene_1 As String
    Public ReadOnly Property Ebene_2 As String
    Public ReadOnly Property Ebene_3 As String
    Public ReadOnly Property Ebene_4 As String
    Public ReadOnly Property Ebene_5 As String
    Public ReadOnly Property Ebene_6 As String
    Public ReadOnly Property Ebene_7 As String

    Public Sub New(FilterSection As String, IniPfad As String, InfPfad As String, ScanPfad As String,
                   IniDatei As String, InfDatei As String,
                   Merkmal1 As Boolean, Merkmal2 As Boolean, Merkmal3 As Boolean, Merkmal4 As Boolean,
                   Merkmal5 As Boolean, Merkmal6 As Boolean,
                   Ebene_1 As String, Ebene_2 As String, Ebene_3 As String, Ebene_4 As String,
                   Ebene_5 As String, Ebene_6 As String, Ebene_7 As String,
                   IstUntereintrag As Boolean, IstUeberschrift As Boolean, AnzZeichen As Integer,
                   Icon As String, TypeWert As String, Werte As List(Of String), Index As Integer)
        Me.FilterSection = FilterSection
        Me.Ebene_1 = Ebene_1
        Me.Ebene_2 = Ebene_2
        Me.Ebene_3 = Ebene_3
        Me.Ebene_4 = Ebene_4
        Me.Ebene_5 = Ebene_5
        Me.Ebene_6 = Ebene_6
        Me.Ebene_7 = Ebene_7
    End Sub
End Class
