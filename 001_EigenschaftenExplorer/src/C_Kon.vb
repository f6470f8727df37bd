''' <summary>
''' One maker (Konstrukteur) from Categories\Filters\creator_model.inf, numbered from 1 in file
''' order.
''' </summary>
Public Class C_Kon
    Public ReadOnly Property Name As String
    Public ReadOnly Property Nummer As Integer

    Public Sub New(Name As String, Nummer As Integer)
        Me.Name = Name
        Me.Nummer = Nummer
    End Sub
End Class
