' Stand-in for the COM libraries CDO (CDO.Message) and ADODB (ADODB.Stream), which this machine lacks.
' CreateMHTMLBody reads the page at a file URL and builds a web archive (multipart/related) holding the
' page and each local picture it references; SaveToObject hands it to the stream, SaveToFile writes it.
' The MIME work is done by MimeKit.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.CDO
    Public Class Message
        Private Archive As MimeKit.MimeMessage

        ''' <summary>
        ''' Only a local path is read here; CDO can also fetch pages over http.
        ''' </summary>
        Public Sub CreateMHTMLBody(Url As String)
            Dim Page As String = Url
            If Page.StartsWith("file:///") Then Page = Page.Substring(8)
            Dim Html As String = File.ReadAllText(Page)
            Dim Related As New MimeKit.MultipartRelated()
            Dim Root As New MimeKit.TextPart("html") With {.Text = Html}
            Root.ContentLocation = New Uri(Path.GetFullPath(Page.Replace("\", "/")))
            Related.Root = Root
            Dim Folder As String = Path.GetDirectoryName(Page.Replace("\", "/"))
            Dim Added As New List(Of String)
            For Each m As Match In Regex.Matches(Html, "(?:<img[^>]*?\ssrc|\sbackground)\s*=\s*[""']?([^""' >]+)", RegexOptions.IgnoreCase)
                Dim Src As String = m.Groups(1).Value
                Dim Picture As String = If(Path.IsPathRooted(Src) OrElse Src Like "?:*", Src, Path.Combine(Folder, Src))
                If Src.StartsWith("file:") Then Picture = New Uri(Src).LocalPath
                If Added.Contains(Src) OrElse Not File.Exists(Picture) Then Continue For
                Added.Add(Src)
                Dim Part As New MimeKit.MimePart(MimeKit.MimeTypes.GetMimeType(Picture))
                Part.Content = New MimeKit.MimeContent(New MemoryStream(File.ReadAllBytes(Picture)))
                Part.ContentTransferEncoding = MimeKit.ContentEncoding.Base64
                Part.ContentLocation = New Uri(Src, UriKind.RelativeOrAbsolute)
                Related.Add(Part)
            Next
            Archive = New MimeKit.MimeMessage()
            Archive.Subject = Regex.Match(Html, "<title>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1).Value
            Archive.Body = Related
        End Sub

        Public ReadOnly Property DataSource As Message
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' InterfaceName is ignored here; CDO uses it to address the target.
        ''' </summary>
        Public Sub SaveToObject(Target As Object, InterfaceName As String)
            Archive.WriteTo(CType(Target, Global.ADODB.Stream).Data)
        End Sub
    End Class
End Namespace

Namespace Global.ADODB
    Public Enum StreamTypeEnum
        adTypeBinary = 1
        adTypeText = 2
    End Enum

    Public Enum SaveOptionsEnum
        adSaveCreateNotExist = 1
        adSaveCreateOverWrite = 2
    End Enum

    Public Class Stream
        Friend Data As New MemoryStream()
        ''' <summary>
        ''' Type and Charset are stored but unused here, unlike ADODB, where they control text
        ''' conversion.
        ''' </summary>
        Public Property Type As StreamTypeEnum
        Public Property Charset As String

        Public Sub Open()
            Data.SetLength(0)
        End Sub

        Public Sub SaveToFile(FileName As String, Options As SaveOptionsEnum)
            If Options = SaveOptionsEnum.adSaveCreateNotExist AndAlso File.Exists(FileName) Then Throw New IOException(FileName)
            File.WriteAllBytes(FileName, Data.ToArray())
        End Sub
    End Class
End Namespace
