Partial Class Graph
    Inherits Panel

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblAge As New Label
    Friend WithEvents lblValue As New Label

End Class
