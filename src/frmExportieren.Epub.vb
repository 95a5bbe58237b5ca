' Builds an EPUB file from the chapters in the main tree view. EPUBSpeichern creates a working
' folder named after the target file without its extension and fills it with the container,
' stylesheet, mimetype, title page, chapter pages, content.opf and toc.ncx. It then zips the
' folder into the target file and deletes the folder. Each top-level node's name carries a
' five-digit number that indexes RText, and markers in that text decide whether the node supplies
' imprint metadata, the cover picture or a chapter. The manifest, spine and navigation map are
' built up as strings during the walk and closed after it, so entries follow tree order.
' CopyPicturesForPageBesideFolder rewrites absolute picture references in an HTML page to copies
' in an images subfolder, recording unreachable files in MissingPics and errorstream.
Imports System.IO
Imports System.Text

Partial Class frmExportieren
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With allCap = 0 only the chapter node whose number equals RTextPtr is written; any other
    ''' value writes every chapter node. Any exception ends the export with a message box, and the
    ''' wait cursor is reset in both the normal path and the error path.
    ''' </summary>
    Private Sub EPUBSpeichern(ByVal allCap As Int16)
        Dim Pfad As String
        Dim p1, p2 As Int16
        ' Counts navPoints: the title page gets 1 and each written chapter gets the next number,
        ' so the sequence has no gaps.
        Dim playorder As Int16 = 0
        Dim Knoten, MainKnoten As TreeNode
        Dim textRange As Object
        Dim selected As String
        ' The spine starts with the title page entry, so it comes first in reading order ahead of
        ' every chapter.
        Dim spine As String = "<spine toc=""ncx"">" & vbNewLine & "<itemref idref=""title""/>" & vbNewLine
        Dim contentbody As String
        Dim tocbody As String
        Dim Nummer As Int16
        Dim Bild, Endung As String

        Try
            Cursor.Current = Cursors.WaitCursor
            ' A name without extension gets ".epub", as in the single-chapter export.
            If Path.GetExtension(PfadundDatei.Text) = "" Then PfadundDatei.Text &= ".epub"
            ' After the extension is added there is always a dot in the file name, so the last dot
            ' is the extension's. For example, "C:\Buch\Roman.epub" gives p1 = 14 and Pfad =
            ' "C:\Buch\Roman".
            p1 = InStrRev(PfadundDatei.Text, ".")
            If p1 = 0 Then
                Pfad = PfadundDatei.Text
            Else
                Pfad = PfadundDatei.Text.Substring(0, p1 - 1)
            End If
            If Directory.Exists(Pfad) Then
                ' An existing folder with the same name is deleted together with everything in it,
                ' but only beside the target of an earlier export; any other one stops the export.
                If File.Exists(PfadundDatei.Text) = False Then Throw New IOException("Der Ordner '" & Pfad & "' existiert bereits.")
                Directory.Delete(Pfad, True)
            End If
            ' The images subfolder is where picture files for the pages end up; it is zipped as
            ' its own folder below.
            Directory.CreateDirectory(Pfad)
            Directory.CreateDirectory(Pfad & "\META-INF")
            Directory.CreateDirectory(Pfad & "\images")
            p1 = InStrRev(Pfad, "\")
            If p1 <> 0 Then
                Strings.Right(Pfad, Pfad.Length - p1)
            End If
            ' From here on, Pfad ends with a backslash and every file name is appended to it
            ' directly.
            Pfad &= "\"
            ' Spins until META-INF is reported as present before the first file is written into
            ' it.
            Do
            Loop Until Directory.Exists(Pfad & "META-INF")
            'Dateien erstellen
            File.WriteAllText(Pfad & "META-INF\container.xml", My.Resources.container, Encoding.ASCII)
            File.WriteAllText(Pfad & "bookme.css", My.Resources.epubbookme, Encoding.UTF8)
            ' The mimetype file holds only this string. ASCII writes it without a byte-order mark.
            My.Computer.FileSystem.WriteAllText(Pfad & "mimetype", "application/epub+zip", False, Encoding.ASCII)
            'content.opf erstellen
            contentbody = My.Resources.epubcontent
            'Titel
            contentbody = Replace(contentbody, "[Titel]", maskChar(Path.GetFileNameWithoutExtension(PfadundDatei.Text)))
            'Sprache
            contentbody = Replace(contentbody, "[Sprache]", "de-DE")
            'Datum
            contentbody = Replace(contentbody, "[Datum]", Format(Now, "yyyy-MM-dd"))
            'toc.ncx erstellen
            tocbody = My.Resources.epubtoc
            ' Only "</docTitle>" is appended after the title text, so the epubtoc resource must
            ' end inside an open docTitle element.
            tocbody = Replace(tocbody, "[Titel]", maskChar(Path.GetFileNameWithoutExtension(PfadundDatei.Text)))
            tocbody &= "<text>" & maskChar(Path.GetFileNameWithoutExtension(PfadundDatei.Text)) & "</text>" & vbNewLine & "</docTitle>" & vbNewLine
            playorder += 1
            ' The title page is always navPoint 1, pointing at title.htm.
            tocbody &= "<navMap>" & vbNewLine & "<navPoint id=""title"" playOrder=""" & playorder.ToString.Trim & """>" & vbNewLine
            tocbody &= "<navLabel>" & vbNewLine & "<text>Titelseite</text>" & vbNewLine & "</navLabel>" & vbNewLine
            tocbody &= "<content src=""title.htm""/>" & vbNewLine & "</navPoint>" & vbNewLine
            ' Only the direct children of the first root node are visited, from FirstNode through
            ' NextNode to LastNode; deeper nodes are not exported.
            MainKnoten = frmMain.TreeView1.Nodes(0)
            If MainKnoten.GetNodeCount(False) > 0 Then
                Knoten = MainKnoten.FirstNode
                Do
                    ' Characters 2 to 6 of the node name give the RText index; for example, the
                    ' name "k00012" gives 12. A name shorter than six characters throws and ends
                    ' the export in the Catch block.
                    Nummer = CShort(Val(Knoten.Name.Substring(1, 5)))
                    ' The markers are checked in the order imprint, title picture, chapter, and
                    ' the first match wins. A node with none of them is skipped.
                    If RText(Nummer).Contains("<!-- epub-Impressum -->") Then
                        'Impressum
                        WebBrowser1.DocumentText = RText(Nummer)
                        Do Until WebBrowser1.ReadyState = WebBrowserReadyState.Complete
                            Application.DoEvents()
                        Loop
                        textRange = WebBrowser1.Document.DomDocument.body.createtextrange()
                        textRange.Select()
                        Do Until WebBrowser1.ReadyState = WebBrowserReadyState.Complete
                            Application.DoEvents()
                        Loop
                        selected = textRange.Text
                        p1 = InStr(selected, "Copyright:", CompareMethod.Text)
                        If p1 > 0 Then
                            p2 = InStr(p1 + 10, selected, vbNewLine)
                            If p2 > 0 Then
                                contentbody = Replace(contentbody, "[Copyright]", maskChar(selected.Substring(p1 + 9, p2 - p1 - 10).Trim))
                            Else
                                contentbody = Replace(contentbody, "[Copyright]", "")
                            End If
                        End If
                        ' Same pattern as above, with the offsets set to the 9 characters of
                        ' "Verleger:".
                        p1 = InStr(selected, "Verleger:", CompareMethod.Text)
                        If p1 > 0 Then
                            p2 = InStr(p1 + 9, selected, vbNewLine)
                            If p2 > 0 Then
                                contentbody = Replace(contentbody, "[Verlag]", maskChar(selected.Substring(p1 + 8, p2 - p1 - 9).Trim))
                            Else
                                contentbody = Replace(contentbody, "[Verlag]", "")
                            End If
                        End If
                        ' Same pattern, with the offsets set to the 6 characters of "Autor:".
                        p1 = InStr(selected, "Autor:", CompareMethod.Text)
                        If p1 > 0 Then
                            p2 = InStr(p1 + 6, selected, vbNewLine)
                            If p2 > 0 Then
                                contentbody = Replace(contentbody, "[Autor]", maskChar(selected.Substring(p1 + 5, p2 - p1 - 6).Trim))
                            Else
                                contentbody = Replace(contentbody, "[Autor]", "")
                            End If
                        End If
                        ' Same pattern, with the offsets set to the 8 characters of "WebLink:".
                        p1 = InStr(selected, "WebLink:", CompareMethod.Text)
                        If p1 > 0 Then
                            p2 = InStr(p1 + 8, selected, vbNewLine)
                            If p2 > 0 Then
                                contentbody = Replace(contentbody, "[WebLink]", maskChar(selected.Substring(p1 + 7, p2 - p1 - 8).Trim))
                            Else
                                contentbody = Replace(contentbody, "[WebLink]", "")
                            End If
                        End If
                        p1 = InStr(selected, "ISBN-Nr:", CompareMethod.Text)
                        If p1 > 0 Then
                            ' A fresh GUID replaces the book identifier when the ISBN value is
                            ' "..." or has no line break after it. The same value goes into both
                            ' content.opf and toc.ncx, so the two identifiers match.
                            Dim bid As String = Guid.NewGuid.ToString
                            p2 = InStr(p1 + 8, selected, vbNewLine)
                            If p2 > 0 Then
                                If selected.Substring(p1 + 7, p2 - p1 - 8).Trim = "..." Then
                                    contentbody = Replace(contentbody, "[Buch-ID]", bid)
                                    tocbody = Replace(tocbody, "[UID]", bid)
                                Else
                                    contentbody = Replace(contentbody, "[Buch-ID]", maskChar(selected.Substring(p1 + 7, p2 - p1 - 8).Trim))
                                    tocbody = Replace(tocbody, "[UID]", maskChar(selected.Substring(p1 + 7, p2 - p1 - 8).Trim))
                                End If
                            Else
                                contentbody = Replace(contentbody, "[Buch-ID]", bid)
                                tocbody = Replace(tocbody, "[UID]", bid)
                            End If
                        End If
                    ElseIf RText(Nummer).Contains("<!-- epub-Titelbild -->") Then
                        'Titelbild
                        p1 = InStr(RText(Nummer), "<img ", CompareMethod.Text)
                        If p1 > 0 Then
                            ' p2 is the "src=" after the first "<img ". The closing quote is
                            ' searched from p2+6, past the opening quote at p2+4. The check p1 >
                            ' p2+10 requires a value of more than five characters.
                            p2 = InStr(p1, RText(Nummer), "src=", CompareMethod.Text)
                            If p2 > 0 Then
                                p1 = InStr(p2 + 6, RText(Nummer), Chr(34), CompareMethod.Text)
                                If p1 > p2 + 10 Then
                                    'Titelseite erstellen
                                    selected = My.Resources.epubTop
                                    selected = Replace(selected, "<title></title>", "<title>Titelseite</title>")
                                    selected &= vbNewLine & "<div class=""center"">" & vbNewLine & "<img alt="""" "
                                    ' Copies the whole src="…" attribute, including both quotes,
                                    ' from the chapter text into the title page.
                                    selected &= RText(Nummer).Substring(p2 - 1, p1 - p2 + 1) & " width=""75%"" />" & vbNewLine & "</div>" & vbNewLine &
                                        "<h4>Epub Edition</h4>" & vbNewLine
                                    selected &= "<h5>Erstellt mit &copy; BookME</h5>" & vbNewLine
                                    selected &= "</body>" & vbNewLine & "</html>" & vbNewLine
                                    selected = CopyPicturesForPageInFolder(selected, Pfad)
                                    ' Backslashes in the finished page become forward slashes, so
                                    ' path references use URL separators.
                                    selected = Replace(selected, "\", "/")
                                    My.Computer.FileSystem.WriteAllText(Pfad & "title.htm", selected, False, Encoding.UTF8)
                                    ' Substring(p2+4, p1-p2-5) is the bare attribute value. For
                                    ' example, p2 = 100 and p1 = 112 give Substring(104, 7), which
                                    ' is "a/b.jpg", so Bild is "b.jpg" and Endung is ".jpg".
                                    Bild = Path.GetFileName(RText(Nummer).Substring(p2 + 4, p1 - p2 - 5))
                                    Endung = LCase(Path.GetExtension(RText(Nummer).Substring(p2 + 4, p1 - p2 - 5)))
                                    If Bild.Length > 0 And Endung.Length > 0 Then
                                        ' The manifest media type is built from the lower-case
                                        ' extension, so .jpg and .JPG are mapped to give image/jpeg;
                                        ' .png gives image/png.
                                        If Endung = ".jpg" Then Endung = ".jpeg"
                                        ' The manifest entry points at images/ plus the picture's
                                        ' file name and has the id titlepic.
                                        contentbody &= "<item media-type=""image/" & Endung.Substring(1) &
                                            """ href=""images/" & Bild & """ id=""titlepic"" />" & vbNewLine
                                    End If
                                End If
                            End If
                        Else
                            ' With no img tag, the title page shows the target file name as a
                            ' heading instead of a picture.
                            selected = My.Resources.epubTop
                            selected = Replace(selected, "<title></title>", "<title>Titelseite</title>")
                            selected &= vbNewLine & "<h1>" & maskChar(Path.GetFileNameWithoutExtension(PfadundDatei.Text)) &
                                "</h1>" & vbNewLine
                            selected &= "<h4>Epub Edition</h4>" & vbNewLine
                            selected &= "<h5>Erstellt mit &copy; BookME</h5>" & vbNewLine
                            selected &= "</body>" & vbNewLine & "</html>" & vbNewLine
                            My.Computer.FileSystem.WriteAllText(Pfad & "title.htm", selected, False, Encoding.UTF8)
                        End If
                    ElseIf RText(Nummer).Contains("<!-- epub-Kapitel -->") Then
                        ' datastream is shared with GenerateEpub and DatastreamSpeichern. It is
                        ' cleared first so that a node that produces nothing is skipped by the
                        ' length check.
                        datastream = ""
                        If allCap = 0 Then
                            If Nummer = RTextPtr Then
                                datastream = GenerateEpub(Knoten.Text, RText(Nummer), Pfad)
                            End If
                        Else
                            'Kapitel
                            datastream = GenerateEpub(Knoten.Text, RText(Nummer), Pfad)
                        End If
                        If datastream.Length > 0 Then
                            ' The node number gives the page name; for example, "k00012" gives
                            ' "bme00012.htm". Its first eight characters, "bme00012", serve as the
                            ' shared id in the manifest, spine and navPoint.
                            selected = "bme" & Knoten.Name.Substring(1, 5) & ".htm"
                            DatastreamSpeichern(Pfad & selected)
                            contentbody &= "<item media-type=""application/xhtml+xml"" href=""" &
                                selected & """ id=""" & selected.Substring(0, 8) & """ />" & vbNewLine
                            ' spine collects the itemref entries in tree order, starting with the
                            ' title page.
                            spine &= "<itemref idref=""" & selected.Substring(0, 8) & """ />" & vbNewLine
                            ' playorder is raised only for chapters that were actually written.
                            playorder += 1
                            tocbody &= "<navPoint id=""" & selected.Substring(0, 8) &
                                """ playOrder=""" & playorder.ToString.Trim & """>" & vbNewLine
                            tocbody &= "<navLabel>" & vbNewLine & "<text>" & maskChar(Knoten.Text) & "</text>" & vbNewLine &
                                "</navLabel>" & vbNewLine
                            tocbody &= "<content src=""" & selected & """/>" & vbNewLine & "</navPoint>" & vbNewLine
                        End If
                    End If
                    ' The walk ends after LastNode is handled.
                    If Knoten Is MainKnoten.LastNode Then Exit Do
                    Knoten = Knoten.NextNode
                Loop
            End If
            'content.opf fertigstellen
            contentbody &= "</manifest>" & vbNewLine & spine & "</spine>" & vbNewLine & "<guide>" & vbNewLine
            contentbody &= "<reference href=""title.htm"" title=""Cover"" type=""cover"" />" &
                vbNewLine & "</guide>" & vbNewLine & "</package>" & vbNewLine
            My.Computer.FileSystem.WriteAllText(Pfad & "content.opf", contentbody, False, Encoding.UTF8)
            'toc.ncx fertigstellen
            tocbody &= "</navMap>" & vbNewLine & "</ncx>" & vbNewLine
            My.Computer.FileSystem.WriteAllText(Pfad & "toc.ncx", tocbody, False, Encoding.UTF8)
            'ZIP erstellen
            datastream = ""
            Using zipFile As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile()
                ' Leaves out the Windows-format timestamp extra fields from the zip entries.
                zipFile.EmitTimesInWindowsFormatWhenSaving = False
                ' GetFiles does not recurse, so only the top-level files are listed here; META-INF
                ' and images are added separately.
                Dim Files() As String = Directory.GetFiles(Pfad.Substring(0, Pfad.Length - 1))
                ' The mimetype file is added first, at the archive root and uncompressed, as EPUB
                ' readers expect it to be the stored first entry.
                zipFile.AddFile(Pfad & "mimetype", "").CompressionMethod = Ionic.Zip.CompressionMethod.None
                zipFile.AddDirectory(Pfad & "META-INF", "META-INF")
                zipFile.AddDirectory(Pfad & "images", "images")
                For p1 = 0 To Files.Length - 1
                    ' The mimetype file is skipped here because it was already added as the first
                    ' entry.
                    If Not Files(p1).Contains("mimetype") Then zipFile.AddFile(Files(p1), "")
                Next
                zipFile.Save(PfadundDatei.Text)
            End Using
            ' The working folder is removed only after a successful save. After an exception it
            ' stays, and the next export deletes it only beside the target of an earlier export.
            Directory.Delete(Pfad.Substring(0, Pfad.Length - 1), True)
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Beim Exportieren im EPUB-Format ist ein Fehler aufgetreten!" & vbCr & vbCr & "Fehler: " & Err.Description, MsgBoxStyle.Critical, "Hinweis")
        End Try
    End Sub

    ''' <summary>
    ''' Pfad must end with a separator so that "images" becomes a subfolder of it. Because of On
    ''' Error Resume Next, a statement that throws, such as a failed copy, is skipped and the next
    ''' one runs. The function returns the rewritten page.
    ''' </summary>
    Private Function CopyPicturesForPageBesideFolder(ByVal temp As String, ByVal Pfad As String)
        Dim hits, idx As Integer
        Dim str, image, img As String

        On Error Resume Next

        ' The first loop handles background= attributes in HTML tags; the search is
        ' case-insensitive because it runs on the lower-cased text.
        hits = InStr(LCase(temp), "background=")
        'Backgrounds
        Do Until hits = 0
            str = "" : image = ""
            'compute startpos
            If Mid(temp, hits + 11, 1) = Chr(34) Then
                idx = InStr(hits + 12, temp, Chr(34))
                If idx > 0 Then
                    str = Mid(temp, hits + 12, idx - hits - 12)
                Else
                    str = ""
                End If
            Else
                idx = InStr(hits + 12, temp, ">")
                If idx > 0 Then
                    image = Mid(temp, hits + 11, idx - hits - 11)
                    idx = InStr(image, " ")
                    If idx > 1 Then
                        str = Strings.Left(image, idx - 1)
                    Else
                        str = image
                    End If
                Else
                    str = ""
                End If
            End If
            If str.Length > 0 Then
                If Strings.Left(str, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                    image = Mid(str, 9)
                ElseIf Strings.Left(str, 7) = "file://" Then
                    image = Mid(str, 8)
                Else
                    image = str
                End If
                image = Replace(image, "%20", " ")
                image = Replace(image, "/", "\")
                ' Only references that contain a separator and are absolute are handled; relative
                ' references are left untouched.
                idx = InStrRev(image, "\")
                If idx > 0 Then
                    If InStr(image, ":\") > 0 Or IO.Path.IsPathRooted(image) Then
                        If My.Computer.FileSystem.FileExists(image) = True Then
                            ' img keeps its leading backslash; for example, "C:\Bilder\rose.jpg"
                            ' gives "\rose.jpg". A picture that is already in images is not copied
                            ' again.
                            img = Mid(image, idx)
                            If My.Computer.FileSystem.FileExists(Pfad & "images" & img) = True Then
                                'nur temp ändern
                            Else
                                My.Computer.FileSystem.CopyFile(image, Pfad & "images" & img)
                            End If
                            ' The search starts before the trailing separator and finds the
                            ' previous one. For example, "C:\Buch\Roman\" gives idx = 8, so the
                            ' reference becomes "Roman\images\rose.jpg", which is relative to the
                            ' folder that contains Pfad.
                            idx = InStrRev(Replace(Pfad, "/", "\"), "\", Pfad.Length - 1)
                            If idx = 0 Then
                                ' Replace rewrites every occurrence of the reference, so repeated
                                ' uses of one picture are all handled in a single pass.
                                temp = Replace(temp, str, Pfad & "images" & img)
                            Else
                                temp = Replace(temp, str, Mid(Pfad, idx + 1) & "images" & img)
                            End If
                        Else
                            ' A missing file is counted and listed only if its path does not
                            ' already appear in errorstream.
                            If InStr(errorstream, image) = 0 Then
                                MissingPics += 1
                                errorstream &= image & vbNewLine
                            End If
                        End If
                    End If
                End If
            End If
            ' The next search continues in the already rewritten text, starting after the current
            ' attribute name.
            hits = InStr(hits + 12, LCase(temp), "background=")
        Loop
        ' CSS background-image properties: the value is taken between the next "url(" and the next
        ' ")", and the same copy-and-rewrite rules apply.
        hits = InStr(LCase(temp), "background-image:")
        'Backgrounds
        Do Until hits = 0
            hits = InStr(hits, LCase(temp), "url(")
            If hits = 0 Then Exit Do
            idx = InStr(hits + 4, temp, ")")
            If idx = 0 Then Exit Do
            str = Mid(temp, hits + 4, idx - hits - 4)
            If Strings.Left(str, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                image = Mid(str, 9)
            ElseIf Strings.Left(str, 7) = "file://" Then
                image = Mid(str, 8)
            Else
                image = str
            End If
            image = Replace(image, "%20", " ")
            image = Replace(image, "/", "\")
            idx = InStrRev(image, "\")
            If idx > 0 Then
                If InStr(image, ":\") > 0 Or IO.Path.IsPathRooted(image) Then
                    If My.Computer.FileSystem.FileExists(image) = True Then
                        img = Mid(image, idx)
                        If My.Computer.FileSystem.FileExists(Pfad & "images" & img) = True Then
                            'nur temp ändern
                        Else
                            My.Computer.FileSystem.CopyFile(image, Pfad & "images" & img)
                        End If
                        idx = InStrRev(Replace(Pfad, "/", "\"), "\", Pfad.Length - 1)
                        If idx = 0 Then
                            temp = Replace(temp, str, Pfad & "images" & img)
                        Else
                            temp = Replace(temp, str, Mid(Pfad, idx + 1) & "images" & img)
                        End If
                    Else
                        If InStr(errorstream, image) = 0 Then
                            MissingPics += 1
                            errorstream &= image & vbNewLine
                        End If
                    End If
                End If
            End If
            ' The search resumes after the "url(" just handled.
            hits = InStr(hits + 4, LCase(temp), "background-image:")
        Loop
        ' The shorthand "background:" property is handled the same way as background-image.
        hits = InStr(LCase(temp), "background:")
        'Backgrounds
        Do Until hits = 0
            hits = InStr(hits, LCase(temp), "url(")
            If hits = 0 Then Exit Do
            idx = InStr(hits + 4, temp, ")")
            If idx = 0 Then Exit Do
            str = Mid(temp, hits + 4, idx - hits - 4)
            If Strings.Left(str, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                image = Mid(str, 9)
            ElseIf Strings.Left(str, 7) = "file://" Then
                image = Mid(str, 8)
            Else
                image = str
            End If
            image = Replace(image, "%20", " ")
            image = Replace(image, "/", "\")
            idx = InStrRev(image, "\")
            If idx > 0 Then
                If InStr(image, ":\") > 0 Or IO.Path.IsPathRooted(image) Then
                    If My.Computer.FileSystem.FileExists(image) = True Then
                        img = Mid(image, idx)
                        If My.Computer.FileSystem.FileExists(Pfad & "images" & img) = True Then
                            'nur temp ändern
                        Else
                            My.Computer.FileSystem.CopyFile(image, Pfad & "images" & img)
                        End If
                        idx = InStrRev(Replace(Pfad, "/", "\"), "\", Pfad.Length - 1)
                        If idx = 0 Then
                            temp = Replace(temp, str, Pfad & "images" & img)
                        Else
                            temp = Replace(temp, str, Mid(Pfad, idx + 1) & "images" & img)
                        End If
                    Else
                        If InStr(errorstream, image) = 0 Then
                            MissingPics += 1
                            errorstream &= image & vbNewLine
                        End If
                    End If
                End If
            End If
            hits = InStr(hits + 4, LCase(temp), "background:")
        Loop
        ' For img tags, hits+5 skips `src="`, so the value is read up to the next double quote. An
        ' empty value ends this loop.
        hits = InStr(LCase(temp), "<img ")
        'PICs
        Do Until hits = 0
            hits = InStr(hits, LCase(temp), "src=")
            If hits = 0 Then Exit Do
            idx = InStr(hits + 5, temp, Chr(34))
            If idx = 0 Then Exit Do
            str = Mid(temp, hits + 5, idx - hits - 5)
            If Len(str) = 0 Then Exit Do
            If Strings.Left(str, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                image = Mid(str, 9)
            ElseIf Strings.Left(str, 7) = "file://" Then
                image = Mid(str, 8)
            Else
                image = str
            End If
            image = Replace(image, "%20", " ")
            image = Replace(image, "/", "\")
            idx = InStrRev(image, "\")
            If idx > 0 Then
                If InStr(image, ":\") > 0 Or IO.Path.IsPathRooted(image) Then
                    If My.Computer.FileSystem.FileExists(image) = True Then
                        img = Mid(image, idx)
                        If My.Computer.FileSystem.FileExists(Pfad & "images" & img) = True Then
                            'nur temp ändern
                        Else
                            My.Computer.FileSystem.CopyFile(image, Pfad & "images" & img)
                        End If
                        idx = InStrRev(Replace(Pfad, "/", "\"), "\", Pfad.Length - 1)
                        If idx = 0 Then
                            temp = Replace(temp, str, Pfad & "images" & img)
                        Else
                            temp = Replace(temp, str, Mid(Pfad, idx + 1) & "images" & img)
                        End If
                    Else
                        If InStr(errorstream, image) = 0 Then
                            MissingPics += 1
                            errorstream &= image & vbNewLine
                        End If
                    End If
                End If
            End If
            ' The search for the next img tag starts after the src just handled.
            hits = InStr(hits + 5, LCase(temp), "<img ")
        Loop

        CopyPicturesForPageBesideFolder = temp
    End Function
End Class
