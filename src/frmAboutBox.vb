''' <summary>
''' Fills the about dialog from the assembly's application info when it loads, and closes it when OK
''' is clicked.
''' </summary>
Public Class frmAboutBox

    Private Sub frmAboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' LabelLicense keeps the text that LizenzImportieren gave it.
        Me.Text = "Info über " & My.Application.Info.Title
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
