' Stands in for the picture format of the clipboard, which Mono's X11 clipboard does not carry
' (there Clipboard.GetImage gives Nothing after SetImage): a picture set is kept in the program
' until text comes onto the clipboard; text goes to the system clipboard.

Namespace Global.System.Windows.Forms

    Friend NotInheritable Class Clipboard
        Private Shared ReadOnly Host As Microsoft.VisualBasic.MyServices.ClipboardProxy = New Microsoft.VisualBasic.Devices.Computer().Clipboard
        Private Shared Picture As Image

        Public Shared Sub SetImage(image As Image)
            Host.Clear()
            Picture = image
        End Sub

        Public Shared Function ContainsImage() As Boolean
            If Host.ContainsText Then Picture = Nothing
            Return Picture IsNot Nothing
        End Function

        Public Shared Function GetImage() As Image
            Return If(ContainsImage(), Picture, Nothing)
        End Function

        Public Shared Function ContainsText(Optional format As TextDataFormat = TextDataFormat.UnicodeText) As Boolean
            Return Host.ContainsText(format)
        End Function

        Public Shared Function GetText(Optional format As TextDataFormat = TextDataFormat.UnicodeText) As String
            Return Host.GetText(format)
        End Function

        Public Shared Sub SetText(text As String)
            Host.SetText(text)
        End Sub
    End Class

End Namespace
