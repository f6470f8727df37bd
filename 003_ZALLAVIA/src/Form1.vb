Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Shared KzEnde As Boolean

End Class
