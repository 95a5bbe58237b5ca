Imports System.Reflection
Imports System.Threading
Imports WindowsApplication1.Module1

''' <summary>Export (Datei > Exportieren, frmExportieren): each format through the wizard, then the rules beneath.</summary>
<Collection("BookME")>
Public Class ExportTests
    ''' <summary>
    ''' Root of everything the tests write: book files, the picture folder and the "out" folder that
    ''' every export target goes into.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(AppHost.Folder, "export")
    Private Shared ReadOnly Pics As String = Path.Combine(Dir, "Bilder")

    ''' <summary>
    ''' Each test instance starts the program host, then writes a real 4×4 PNG named bild.png so
    ''' pages that refer to it find a file. fehlt.png is never written, so it stays the missing
    ''' picture.
    ''' </summary>
    Public Sub New()
        AppHost.Start()
        Directory.CreateDirectory(Pics)
        ' Out("") is Dir\out\, the folder that all export targets sit in.
        Directory.CreateDirectory(Out(""))
        Using b As New Drawing.Bitmap(4, 4)
            b.Save(Path.Combine(Pics, "bild.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
    End Sub

    ' A picture of PfadBilder as the program inserts it: folder, backslash, file name.
    Private Shared Function Pic(Name As String) As String
        Return "<img src=""" & Pics & "\" & Name & """ border=""0"" >"
    End Function

    ' Writes a book file: title, parent, name and body of each page in turn.
    Private Shared Function Book(Name As String, ParamArray Pages As String()) As String
        ' Pages is read four strings at a time, so its length must be a multiple of four, or
        ' Pages(i + 3) throws. Per page: the title, a tab, then parent and own name run together
        ' (e.g. "K000000K000011"), then the body in a bare HTML skeleton. Two ChrW(11) characters
        ' close each page.
        Dim s As String = "BookME4703220"
        For i As Integer = 0 To Pages.Length - 1 Step 4
            s &= Pages(i) & vbTab & Pages(i + 1) & Pages(i + 2) & "<html>" & vbCrLf & "<head>" & vbCrLf & "<title></title>" & vbCrLf &
                "</head>" & vbCrLf & "<body>" & vbCrLf & Pages(i + 3) & vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf & New String(ChrW(11), 2)
        Next
        ' The trailing "UTF-8" marker ends the file. BmePageOpensAgainWithItsTitle checks that an
        ' exported BME ends the same way.
        File.WriteAllText(Path.Combine(Dir, Name), s & "UTF-8")
        Return Path.Combine(Dir, Name)
    End Function

    ' Chapters, documents, pictures (one missing, one by file URL), internal links and an anchor.
    Private Shared Function Standard() As String
        ' Tree: Buch (K000011) holds "Kapitel & <1>" (K000022) and "Kapitel 2" (K000042), and
        ' Dokument (K000033) sits under the Kapitel. The HTM test shows {{00002}} and {{00003}}
        ' resolving to the Kapitel and Dokument pages. The title with "&" and "<" checks escaping
        ' in every format.
        Return Book("buch.bme",
            "Buch", "K000000", "K000011", "<p>Äpfel € <A href=""bookme:{{00002}}"">eins</A></p>" & Pic("bild.png"),
            "Kapitel & <1>", "K000011", "K000022", "<p>" & Pic("bild.png") & " <A class=bmeAnchor name=bookme_anchor1>Anker</A> <A href=""bookme:{{00003}}"">Dok</A></p>",
            "Dokument", "K000022", "K000033", "<p>Text " & Pic("fehlt.png") & " <A href=""#bookme_anchor1"">zum Anker</A></p>",
            "Kapitel 2", "K000011", "K000042", "<p>Zwei <img src=""file://" & Pics & "/bild.png""></p>")
    End Function

    ' Opens a book through Datei > Öffnen and selects the page Node.
    Private Shared Sub Open(Name As String, Optional Node As String = "K000011")
        ' Reset before each open. The BME test asserts the flag is still False after opening the
        ' exported page.
        SaveIt = False
        ' Started without waiting, because the open dialog is modal and would block the UI call
        ' until it closes.
        Dim Started = UiAsync(Sub() Window.OeffnenToolStripMenuItem.PerformClick())
        Dim Box = WaitForm("Öffnen")
        Ui(Sub()
               ' The focused combo box is the file-name box. First throws if no combo box has
               ' focus.
               AllControls(Box).OfType(Of ComboBox)().First(Function(c) c.Focused).Text = Name
               CType(Box.AcceptButton, Button).PerformClick()
           End Sub)
        ' Finish waits until the menu click, and with it the loading of the book, is done. Only
        ' then can the tree be searched.
        Finish(Started)
        ' Find searches all levels for the node key. Index 0 throws if the key is not in the tree.
        Ui(Sub() Window.TreeView1.SelectedNode = Window.TreeView1.Nodes.Find(Node, True)(0))
    End Sub

    ' Datei > Exportieren: scope (1 page, 2 branch, 3 book), format, [compiler], target, Fertigstellen.
    ' Returns the text of the message boxes answered on the way.
    Private Shared Function Export(Scope As Integer, Format As String, Target As String, Optional Compiler As String = Nothing) As String
        Dim Started = UiAsync(Sub() Window.ExportierenToolStripMenuItem.PerformClick())
        Dim Wizard = CType(WaitForm("frmExportieren"), frmExportieren)
        Ui(Sub()
               ' The scope radio buttons are named RadioButton1 to RadioButton3, so Scope picks
               ' one by name.
               CType(Wizard.Controls("RadioButton" & Scope), RadioButton).Checked = True
               Wizard.WeiterButton.PerformClick()
               ' Items end in "(FORMAT)", so "HTM" matches "...(HTM)". First throws if no item has
               ' that format.
               Wizard.DateiformatListe.SelectedItem = Wizard.DateiformatListe.Items.Cast(Of String)().First(Function(s) s.EndsWith(Format & ")"))
               ' The single-line If covers both statements after Then. With a compiler given,
               ' Weiter must first be disabled, then the path is entered.
               If Compiler IsNot Nothing Then Assert.False(Wizard.WeiterButton.Enabled) : Wizard.PfadundDatei.Text = Compiler
               Assert.True(Wizard.WeiterButton.Enabled)
               Wizard.WeiterButton.PerformClick()
               Wizard.PfadundDatei.Text = Out(Target)
               Wizard.WeiterButton.PerformClick()
           End Sub)
        ' The last Weiter runs the export asynchronously, because it may raise modal message boxes
        ' that have to be answered while it runs.
        UiAsync(Sub() Wizard.WeiterButton.PerformClick())
        Dim Said As String = ""
        ' Polls every 100 ms until the menu click returns. Each visible message box is answered
        ' and its text appended, in the order they appeared.
        Do Until Started.IsCompleted
            If Ui(Function() Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso f.GetType().Name.Contains("MessageBox"))) Then Said &= Answer()
            Thread.Sleep(100)
        Loop
        Finish(Started)
        ' The main window must be enabled again once the wizard is gone.
        Assert.True(Ui(Function() Window.Enabled))
        Return Said
    End Function

    Private Shared Function Out(Name As String) As String
        Return Path.Combine(Dir, "out", Name)
    End Function

    Private Shared Function Entries(Zip As String) As List(Of String)
        ' Entries come back in archive order. EpubBookFromEbookTemplate relies on that for
        ' "mimetype" at index 0.
        Using z = Ionic.Zip.ZipFile.Read(Zip)
            Return z.Entries.Select(Function(e) e.FileName).ToList()
        End Using
    End Function

    Private Shared Function ZipText(Zip As String, Entry As String) As String
        ' The indexer yields no entry for an unknown name, so OpenReader then fails. The text is
        ' read with StreamReader's default encoding detection.
        Using z = Ionic.Zip.ZipFile.Read(Zip), s As New StreamReader(z(Entry).OpenReader())
            Return s.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub BmePageOpensAgainWithItsTitle()
        ' Selects "Kapitel & <1>" so that exporting one page writes only that page.
        Open(Standard(), "K000022")
        Export(1, "BME", "seite.bme")
        Assert.EndsWith("UTF-8", File.ReadAllText(Out("seite.bme")))
        Open(Out("seite.bme"))
        ' The reopened file shows the page as the first child of its root, with its title
        ' unescaped.
        Assert.Equal("Kapitel & <1>", Ui(Function() Window.TreeView1.Nodes(0).Nodes(0).Text))
        Assert.False(SaveIt)
    End Sub
    <Fact>
    Public Sub HtmBookIsFramesetWithTocPagesAndPictures()
        Open(Standard())
        Dim Said As String = Export(3, "HTM", "buch.htm")
        Assert.Contains("<frame src=""buch/toc.htm""", File.ReadAllText(Out("buch.htm")))
        Dim Toc As String = File.ReadAllText(Out("buch/toc.htm"))
        ' Toc entries are d.add(id, parent id, title, file, ...). Titles are HTML-escaped, and the
        ' ids give the Kapitel 1 under root 0 and the Dokument 2 under 1.
        Assert.Contains("d.add(1,0,""Kapitel &amp; &lt;1&gt;"",""bme00002.htm"",""1"");", Toc)
        Assert.Contains("d.add(2,1,""Dokument"",""bme00003.htm"",""2"");", Toc)
        Assert.Contains("function Tree(", File.ReadAllText(Out("buch/toc.js")))
        ' "GIF8" is the start of the GIF signature, proving the tree icons are real images.
        Assert.Equal("GIF8", File.ReadAllText(Out("buch/images/Kapitel.gif")).Substring(0, 4))
        Assert.True(File.Exists(Out("buch/images/bild.png")))
        Dim Chapter As String = File.ReadAllText(Out("buch/bme00002.htm"))
        Assert.Contains("src=""images/bild.png""", Chapter)
        Assert.Contains("href=""bme00003.htm""", Chapter)
        ' Said holds the text of every answered message box, including the picture count.
        Assert.Contains("Anzahl der Bilder: 1", Said)
        ' Missing pictures are reported in a text file named after the target plus " - fehlende
        ' Dateien.txt".
        Assert.Contains("fehlt.png", File.ReadAllText(Out("buch.htm - fehlende Dateien.txt")))
        ' A name without extension gets ".htm" beside its folder; a folder that no export made stays.
        For Each Kept In {"a/brief.txt", "eigen/brief.txt"}
            ' Folders "a" and "eigen" each get a file the later exports must leave untouched.
            Directory.CreateDirectory(Path.GetDirectoryName(Out(Kept)))
            File.WriteAllText(Out(Kept), "")
        Next
        ' Removed so that only the existing folder "eigen", not an older eigen.htm, decides what
        ' the wizard reports.
        File.Delete(Out("eigen.htm"))
        ' A fresh "a.b" folder checks that the dot in the folder name is not taken for an
        ' extension. "a.b/buch" must become a.b/buch.htm plus the folder a.b/buch.
        If Directory.Exists(Out("a.b")) Then Directory.Delete(Out("a.b"), True)
        Directory.CreateDirectory(Out("a.b"))
        Export(3, "HTM", "a.b/buch")
        Assert.True(File.Exists(Out("a.b/buch.htm")) And File.Exists(Out("a.b/buch/toc.htm")))
        ' "eigen" becomes eigen.htm beside the existing folder "eigen", and the export reports
        ' "existiert bereits".
        Assert.Contains("existiert bereits", Export(3, "HTM", "eigen"))
        ' And evaluates both sides; the files in "a" and "eigen" must both survive.
        Assert.True(File.Exists(Out("a/brief.txt")) And File.Exists(Out("eigen/brief.txt")))
    End Sub

    <Fact>
    Public Sub TxtBranchHoldsPagesWithTitles()
        ' Branch scope from "Kapitel & <1>" covers it and its child Dokument but not its sibling
        ' "Kapitel 2".
        Open(Standard(), "K000022")
        Export(2, "TXT", "zweig.txt")
        Dim Text As String = File.ReadAllText(Out("zweig.txt"))
        Assert.StartsWith("Kapitel & <1>" & vbCrLf, Text)
        ' [\s\S]* spans line breaks. The two spaces in "Text  zum Anker" are where the picture tag
        ' was dropped; the page title sits on its own line, followed by a blank line.
        Assert.Matches("Anker Dok[\s\S]*Dokument\r\n\r\nText  zum Anker", Text)
        Assert.DoesNotContain("Kapitel 2", Text)
    End Sub

    <Fact>
    Public Sub ChmPageAsksForCompilerAndListsThePage()
        ' Walks up parent folders from the test binaries until one holds stubs\hhc.exe.
        Dim Hhc As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(Hhc, "stubs", "hhc.exe"))
            Hhc = Path.GetDirectoryName(Hhc.TrimEnd("/"c))
        Loop
        ' An empty compiler path makes the wizard ask for one, which Export checks through the
        ' disabled Weiter button.
        PfadCHMCompiler = ""
        Open(Standard(), "K000022")
        Export(1, "CHM", "seite.chm", Path.Combine(Hhc, "stubs", "hhc.exe"))
        ' chmls lists the compiled file's contents on standard output.
        Dim Ls As Process = Process.Start(New ProcessStartInfo("chmls", "list " & Out("seite.chm")) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim List As String = Ls.StandardOutput.ReadToEnd()
        Assert.Contains("/bme00002.htm", List)
        Assert.Contains("/images/bild.png", List)
        ' Neither the project file nor the working folder "seite" remains after compiling.
        Assert.DoesNotContain(".hhp", List)
        Assert.False(Directory.Exists(Out("seite")))
    End Sub

    <Fact>
    Public Sub ZipBranchHoldsFramesetAndFolder()
        Open(Standard(), "K000022")
        ' Branch numbering starts at the branch root: the Kapitel is bme00001 and d.add id 0 with
        ' parent -1, whereas in the whole book it is bme00002.
        Export(2, "ZIP", "zweig.zip")
        Dim Names As List(Of String) = Entries(Out("zweig.zip"))
        Assert.Contains("zweig.htm", Names)
        Assert.Contains("zweig/toc.htm", Names)
        Assert.Contains("zweig/bme00001.htm", Names)
        Assert.Contains("zweig/bme00003.htm", Names)
        Assert.Contains("zweig/images/bild.png", Names)
        Assert.Contains("zweig/images/nolines_plus.gif", Names)
        Assert.Contains("d.add(0,-1,""Kapitel &amp; &lt;1&gt;"",""bme00001.htm"",""0"");", ZipText(Out("zweig.zip"), "zweig/toc.htm"))
    End Sub

    <Fact>
    Public Sub MhtBookHoldsPagesAndPictureParts()
        Open(Standard())
        Export(3, "MHT", "buch.mht")
        Dim Mht As String = File.ReadAllText(Out("buch.mht"))
        Assert.Contains("multipart/related", Mht)
        ' MHT anchors use nine digits, and internal links point to them with "#".
        Assert.Contains("<a name=""bookme000000003""></a>", Mht)
        Assert.Contains("href=""#bookme000000002""", Mht)
        ' Split length minus one counts the occurrences, so exactly two PNG parts are embedded.
        Assert.Equal(2, Split(Mht, "Content-Type: image/png").Length - 1)
    End Sub

    <Fact>
    Public Sub EpubBookFromEbookTemplate()
        ' The "<!-- epub... -->" comments mark each page's role. The Impressum lines Autor,
        ' Verleger and ISBN-Nr feed the creator in content.opf and the uid in toc.ncx.
        Open(Book("ebook.bme",
            "E-Book", "K000000", "K000011", "<!-- epub --><p>Anleitung</p>",
            "Impressum", "K000011", "K000023", "<!-- epub-Impressum --><p>Autor: Anna</p><p>Verleger: Bauer & Söhne</p><p>ISBN-Nr: 978-3</p>",
            "Titelbild", "K000011", "K000033", "<!-- epub-Titelbild --><p>" & Pic("bild.png") & "</p>",
            "Eins", "K000011", "K000042", "<!-- epub-Kapitel --><P>Erstes " & Pic("bild.png") & " <A href=""bookme:{{00005}}"">zwei</A></P>",
            "Zwei & <2>", "K000011", "K000052", "<!-- epub-Kapitel --><p>Zweites</p>"))
        Export(3, "EPUB", "ebook.epub")
        Dim Epub As String = Out("ebook.epub")
        Dim Names As List(Of String) = Entries(Epub)
        Assert.Equal("mimetype", Names(0))
        ' In a ZIP local header, offset 28 holds the extra-field length. Zero there means the
        ' first entry, mimetype, carries no extra field, as EPUB's container format requires.
        Assert.Equal(0, File.ReadAllBytes(Epub)(28))
        Assert.Equal("application/epub+zip", ZipText(Epub, "mimetype"))
        For Each Name In {"META-INF/container.xml", "content.opf", "toc.ncx", "title.htm", "bookme.css", "bme00004.htm", "bme00005.htm", "images/bild.png"}
            Assert.Contains(Name, Names)
        Next
        Dim Opf As String = ZipText(Epub, "content.opf")
        Assert.Contains("<dc:creator opf:role=""aut"">Anna</dc:creator>", Opf)
        ' Line breaks are normalised to CRLF first. Then the last chapter, bme00005, must be the
        ' final spine item.
        Assert.Contains("<itemref idref=""bme00005"" />" & vbCrLf & "</spine>", Opf.Replace(vbCr, "").Replace(vbLf, vbCrLf))
        Assert.Contains("<meta name=""dtb:uid"" content=""978-3"" />", ZipText(Epub, "toc.ncx"))
        Dim Chapter As String = ZipText(Epub, "bme00004.htm")
        Assert.Contains("<title>Eins</title>", Chapter)
        Assert.Contains("href=""bme00005.htm""", Chapter)
        Assert.Contains("src=""images/bild.png""", Chapter)
        Assert.Contains("<title>Zwei &amp; &lt;2&gt;</title>", ZipText(Epub, "bme00005.htm"))
        ' A name without extension, with "&", in a folder with a dot: the files around stay, the XML parses.
        Directory.CreateDirectory(Out("a"))
        File.WriteAllText(Out("a/brief.txt"), "")
        If Directory.Exists(Out("a.b")) Then Directory.Delete(Out("a.b"), True)
        Directory.CreateDirectory(Out("a.b"))
        ' No extension, an "&" in the name and a dot in the folder: ".epub" is appended, and "&"
        ' must be escaped in the XML.
        Export(3, "EPUB", "a.b/Buch & Co")
        Assert.True(File.Exists(Out("a/brief.txt")))
        For Each Name In {"content.opf", "toc.ncx"}
            ' LoadXml throws on malformed XML, so both files must parse.
            Call New Xml.XmlDocument().LoadXml(ZipText(Out("a.b/Buch & Co.epub"), Name))
        Next
    End Sub

    <Fact>
    Public Sub BrowseReplacesTheExtensionWhateverItsLength()
        Open(Standard())
        Dim Started = UiAsync(Sub() Window.ExportierenToolStripMenuItem.PerformClick())
        Dim Wizard = CType(WaitForm("frmExportieren"), frmExportieren)
        Ui(Sub()
               Wizard.WeiterButton.PerformClick()
               ' Index 1 is the format whose extension the browse assertion shows as .htm.
               Wizard.DateiformatListe.SelectedIndex = 1
               Wizard.WeiterButton.PerformClick()
           End Sub)
        ' ".html" and ".epub" both have four letters after the dot. Whichever file is chosen, its
        ' extension is replaced by the format's .htm.
        For Each Chosen In {"seite.html", "seite.epub"}
            Dim Browse = UiAsync(Sub() Wizard.DurchsuchenButton.PerformClick())
            ' ChooseFile answers the dialog titled "Durchsuchen" with the given path.
            ChooseFile("Durchsuchen", Out(Chosen))
            Finish(Browse)
            Assert.Equal(Out("seite.htm"), Ui(Function() Wizard.PfadundDatei.Text))
        Next
        ' Cancelling closes the wizard, so the menu click that opened it can complete.
        Ui(Sub() Wizard.AbbrechenButton.PerformClick())
        Finish(Started)
    End Sub
    ' The rules beneath the export: private members of a wizard made on the program's thread.
    Private Shared Function Run(Wizard As frmExportieren, Name As String, ParamArray Args As Object()) As Object
        ' GetMethod returns Nothing for an unknown or public name, which makes Invoke fail. Errors
        ' inside the method arrive wrapped by Invoke.
        Return GetType(frmExportieren).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Wizard, Args)
    End Function

    Private Shared Function Field(Wizard As frmExportieren, Name As String) As Object
        Return GetType(frmExportieren).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Wizard)
    End Function

    <Fact>
    Public Sub InternalLinkTurnsBookmeLinksIntoPageNames()
        Dim Wizard = Ui(Function() New frmExportieren())
        ' Only href values of the form bookme:{{five digits}} become bmeNNNNN.htm. Non-numeric ids
        ' and external links stay as written.
        Assert.Equal("<p><A href=""bme00042.htm"">a</A> <a href=""http://x/"">b</a> <A href=""bookme:{{abcde}}"">c</A> <A href=""bme00007.htm"">d</A></p>",
            Run(Wizard, "InternalLink", "<p><A href=""bookme:{{00042}}"">a</A> <a href=""http://x/"">b</a> <A href=""bookme:{{abcde}}"">c</A> <A href=""bookme:{{00007}}"">d</A></p>"))
        ' A bookme reference outside an href is left as plain text.
        Assert.Equal("bookme:{{00042}} ohne Verweis", Run(Wizard, "InternalLink", "bookme:{{00042}} ohne Verweis"))
        Ui(Sub() Wizard.Dispose())
    End Sub

    <Fact>
    Public Sub CopyPicturesCopiesEachPictureAndListsMissingOnce()
        Dim Missing As String = "<img src=""file://" & Pics & "/fehlt.png"">"
        ' Covers the backslash form, one missing file URL used twice, a relative src and a file
        ' URL in a background attribute.
        Dim Page As String = Pic("bild.png") & Missing & Missing & "<img src=""rel/x.png""><td background=""file://" & Pics & "/bild.png"">"
        ' BesideFolder prefixes local paths with the folder name (e.g.
        ' CopyPicturesForPageBesideFolder\images\bild.png). InFolder uses images\bild.png alone.
        For Each Rule In {"CopyPicturesForPageBesideFolder", "CopyPicturesForPageInFolder"}
            Dim Target As String = Out(Rule)
            Directory.CreateDirectory(Path.Combine(Target, "images"))
            Dim Wizard = Ui(Function() New frmExportieren())
            Dim Html As String = Run(Wizard, Rule, Page, Target & "\")
            Dim Local As String = If(Rule = "CopyPicturesForPageBesideFolder", Rule & "\images\bild.png", "images\bild.png")
            ' A Split length of 2 means exactly one src uses the local path. The background
            ' attribute is checked separately.
            Assert.Equal(2, Split(Html, "src=""" & Local & """").Length)
            Assert.Contains("background=""" & Local & """", Html)
            Assert.Contains("src=""rel/x.png""", Html)
            Assert.True(File.Exists(Path.Combine(Target, "images", "bild.png")))
            ' fehlt.png appears twice but counts once.
            Assert.Equal(1, Field(Wizard, "MissingPics"))
            Assert.EndsWith("fehlt.png" & vbCrLf, Field(Wizard, "errorstream"))
            Ui(Sub() Wizard.Dispose())
        Next
    End Sub

    <Fact>
    Public Sub MaskCharAndInternationalWriteEntities()
        Dim Wizard = Ui(Function() New frmExportieren())
        ' Each &, <, > and " is escaped, including the "&" of an existing entity, so "&lt;"
        ' becomes "&amp;lt;".
        Assert.Equal("a &amp; &lt;b&gt; &quot;c&quot; &amp;lt;", Run(Wizard, "maskChar", "a & <b> ""c"" &lt;"))
        ' Umlauts, €, §, ~, µ and ß become named entities; plain ASCII letters stay.
        Assert.Equal("&Auml;&auml;&Ouml;&ouml;&Uuml;&uuml; &euro; &sect; &sim; &micro; &szlig; e", Run(Wizard, "International", "ÄäÖöÜü € § ~ µ ß e"))
        Ui(Sub() Wizard.Dispose())
    End Sub
End Class
