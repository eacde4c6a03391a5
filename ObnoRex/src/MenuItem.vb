''' <summary>
''' Handles its base class's Load event with an empty handler, so loading adds no behaviour.
''' </summary>
Public Class MenuItem

    Private Sub MenuItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
