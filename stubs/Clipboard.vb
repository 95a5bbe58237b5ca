' Stands in for the clipboard's pictures: Mono's X11 clipboard sees that another program offers one
' but cannot read it (its GetImage and GetText throw a string conversion error). GetImage reads the
' picture that the clipboard's owner offers as image/png, through `xclip -o` (its TARGETS tell
' whether it offers one); text goes to Mono's clipboard, and a text format that is not there reads
' as empty, as on Windows.

Namespace Global.System.Windows.Forms

    Friend NotInheritable Class Clipboard
        Private Shared ReadOnly Host As Microsoft.VisualBasic.MyServices.ClipboardProxy = New Microsoft.VisualBasic.Devices.Computer().Clipboard

        ' What the clipboard's owner offers as Target; nothing while the program owns the clipboard,
        ' where Mono answers ContainsImage False (for any other owner it answers True).
        Private Shared Function Offered(Target As String) As Byte()
            If Not Host.ContainsImage Then Return {}
            Dim Xclip As Process = Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -o -t " & Target) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim Data As New IO.MemoryStream()
            Xclip.StandardOutput.BaseStream.CopyTo(Data)
            Xclip.WaitForExit()
            Return Data.ToArray()
        End Function

        Public Shared Function ContainsImage() As Boolean
            Return Text.Encoding.ASCII.GetString(Offered("TARGETS")).Contains("image/png")
        End Function

        Public Shared Function GetImage() As Image
            Return If(ContainsImage(), Image.FromStream(New IO.MemoryStream(Offered("image/png"))), Nothing)
        End Function

        Public Shared Function ContainsText(Optional format As TextDataFormat = TextDataFormat.UnicodeText) As Boolean
            Return GetText(format) <> ""
        End Function

        Public Shared Function GetText(Optional format As TextDataFormat = TextDataFormat.UnicodeText) As String
            Try
                Return Host.GetText(format)
            Catch ex As ExecutionEngineException ' Mono cannot read a picture as text
                Return ""
            End Try
        End Function

        Public Shared Sub SetText(text As String)
            Host.SetText(text)
        End Sub
    End Class

End Namespace
