''' <summary>
''' Each button stores its own code in the shared DateiNeu value (0 cancel, 1 BookME, 2 EBook), then
''' closes the form.
''' </summary>
Public Class frmNeu

    Private Sub ButtonAbbrechen_Click(sender As Object, e As EventArgs) Handles ButtonAbbrechen.Click
        ' DateiNeu is set before Close, so the code is already stored by the time the form has
        ' closed.
        DateiNeu = 0
        Me.Close()
    End Sub

    Private Sub ButtonBookME_Click1(sender As Object, e As EventArgs) Handles ButtonBookME.Click
        DateiNeu = 1
        Me.Close()
    End Sub

    Private Sub ButtonEBook_Click1(sender As Object, e As EventArgs) Handles ButtonEBook.Click
        DateiNeu = 2
        Me.Close()
    End Sub
End Class
