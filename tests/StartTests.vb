''' <summary>
''' Checks that right after start the tree's root reads Einleitung and the caption names the
''' untitled book unbenannt.bme.
''' </summary>
<Collection("BookME")>
Public Class StartTests
    Public Sub New()
        AppHost.Start()
    End Sub

    <Fact>
    Public Sub StartShowsRootAndUntitledCaption()
        Assert.Equal("Einleitung", Ui(Function() Window.TreeView1.Nodes(0).Text))
        Assert.Equal("BookME Portable - [unbenannt.bme]", Ui(Function() Window.Text))
    End Sub
End Class
