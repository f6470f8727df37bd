''' <summary>
''' One node of the category tree as Module1's readers build it: the files it was read from, its
''' place in the tree (Ebene_1 to Ebene_7) and, for a sub-entry, the values of its numbered INF
''' section (FilterSection selects its models in Models.db).
''' </summary>
Public Class C_Kategorie
    Public ReadOnly Property FilterSection As String
    Public ReadOnly Property IniPfad As String
    Public ReadOnly Property InfPfad As String
    Public ReadOnly Property ScanPfad As String
    Public ReadOnly Property IniDatei As String
    Public ReadOnly Property InfDatei As String
    Public ReadOnly Property Merkmale As Boolean()
    Public ReadOnly Property Ebene_1 As String
    Public ReadOnly Property Ebene_2 As String
    Public ReadOnly Property Ebene_3 As String
    Public ReadOnly Property Ebene_4 As String
    Public ReadOnly Property Ebene_5 As String
    Public ReadOnly Property Ebene_6 As String
    Public ReadOnly Property Ebene_7 As String
    Public ReadOnly Property IstUntereintrag As Boolean
    Public ReadOnly Property IstUeberschrift As Boolean
    Public ReadOnly Property AnzZeichen As Integer
    Public ReadOnly Property Icon As String
    Public ReadOnly Property TypeWert As String
    Public ReadOnly Property Werte As List(Of String)
    Public ReadOnly Property Index As Integer

    Public Sub New(FilterSection As String, IniPfad As String, InfPfad As String, ScanPfad As String,
                   IniDatei As String, InfDatei As String,
                   Merkmal1 As Boolean, Merkmal2 As Boolean, Merkmal3 As Boolean, Merkmal4 As Boolean,
                   Merkmal5 As Boolean, Merkmal6 As Boolean,
                   Ebene_1 As String, Ebene_2 As String, Ebene_3 As String, Ebene_4 As String,
                   Ebene_5 As String, Ebene_6 As String, Ebene_7 As String,
                   IstUntereintrag As Boolean, IstUeberschrift As Boolean, AnzZeichen As Integer,
                   Icon As String, TypeWert As String, Werte As List(Of String), Index As Integer)
        Me.FilterSection = FilterSection
        Me.IniPfad = IniPfad
        Me.InfPfad = InfPfad
        Me.ScanPfad = ScanPfad
        Me.IniDatei = IniDatei
        Me.InfDatei = InfDatei
        Me.Merkmale = {Merkmal1, Merkmal2, Merkmal3, Merkmal4, Merkmal5, Merkmal6}
        Me.Ebene_1 = Ebene_1
        Me.Ebene_2 = Ebene_2
        Me.Ebene_3 = Ebene_3
        Me.Ebene_4 = Ebene_4
        Me.Ebene_5 = Ebene_5
        Me.Ebene_6 = Ebene_6
        Me.Ebene_7 = Ebene_7
        Me.IstUntereintrag = IstUntereintrag
        Me.IstUeberschrift = IstUeberschrift
        Me.AnzZeichen = AnzZeichen
        Me.Icon = Icon
        Me.TypeWert = TypeWert
        Me.Werte = Werte
        Me.Index = Index
    End Sub
End Class
