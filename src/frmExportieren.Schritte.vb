' Drives an export wizard: the Next and Back handlers move a step counter between 1 and 4 and
' redraw the fields, and Next on step 4 writes the export. With RadioButton1 checked, the page
' held in Module1.RText is exported here in the format picked from DateiformatListe; otherwise
' each format goes to its own routine. Most inline formats follow one path: force the file
' extension, prepare a working folder named after the target, copy pictures, turn backslashes into
' slashes, rewrite internal "bookme:" links to "#", and save. The counters MissingPics and
' MissingFiles and the text errorstream are cleared before the export and reported after it.
Imports System.IO
Imports System.Text
Imports Ionic.Zip

Partial Friend Class frmExportieren
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps 1 to 3 only advance Weiter and redraw with ZeigeFelder. Step 4 exports, then closes
    ''' and disposes the form. Any exception goes to the Catch block, which leaves the form open on
    ''' step 4 so the user can try again.
    ''' </summary>
    Private Sub WeiterButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles WeiterButton.Click
        Try
            ' Weiter goes 1 → 2 → 3 → 4 here and back down in ZurückButton_Click. A value outside
            ' 1 to 4 matches no case, so the button does nothing.
            Select Case Weiter
                Case 1
                    Weiter = 2
                    ZeigeFelder()

                Case 2
                    Weiter = 3
                    ZeigeFelder()

                Case 3
                    Weiter = 4
                    ZeigeFelder()

                Case 4
                    Dim i As Int16
                    Dim x As Integer
                    ' The counters and errorstream are reset before anything runs, so the report
                    ' after the export covers only this run.
                    MissingFiles = 0
                    MissingPics = 0

                    errorstream = ""

                    If RadioButton1.Checked = True Then
                        ' The last five characters of the list entry pick the format. Four-letter
                        ' tags give "(BME)" and so on, while "(EPUB)" gives "EPUB)", which is why
                        ' that case has no opening bracket.
                        Select Case Microsoft.VisualBasic.Right(DateiformatListe.SelectedItem, 5)

                            Case "(BME)"
                                ' The extension is added only if it is missing; "C:\out\doc"
                                ' becomes "C:\out\doc.bme", and later steps rely on the path
                                ' ending in it.
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 4) <> ".bme" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".bme"
                                End If
                                If frmMain.TreeView1.SelectedNode.Name = "K000011" Then
                                    ' The header is "BookME47", then the splitter distance padded
                                    ' to five digits (250 gives "00250"), then the node text, a
                                    ' tab, a fixed key pair and the page text, closed by eos. In
                                    ' this branch only the selected node is written.
                                    datastream = "BookME47" & Format(frmMain.SplitContainer1.SplitterDistance, "00000") & frmMain.TreeView1.SelectedNode.Text & vbTab & "K000000K000011" & Module1.RText(Module1.RTextPtr) & eos
                                Else
                                    ' For any other node, the root node comes first with the RText
                                    ' entry found from characters 2 to 6 of its name. The selected
                                    ' node follows under the key "K000011K00002" plus the last
                                    ' character of its own name.
                                    datastream = "BookME47" & Format(frmMain.SplitContainer1.SplitterDistance, "00000") & frmMain.TreeView1.Nodes(0).Text & vbTab & "K000000K000011" & Module1.RText(Val(Mid(frmMain.TreeView1.Nodes(0).Name, 2, 5))) & eos & frmMain.TreeView1.SelectedNode.Text & vbTab & "K000011K00002" & Microsoft.VisualBasic.Right(frmMain.TreeView1.SelectedNode.Name, 1) & Module1.RText(Module1.RTextPtr) & eos
                                End If
                                ' "UTF-8" is appended after the last record, behind the final eos.
                                datastream &= "UTF-8"
                                DatastreamSpeichern(PfadundDatei.Text)

                            Case "(HTM)"
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 4) <> ".htm" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".htm"
                                End If
                                Dim dotPos As Int16
                                Dim path As String
                                dotPos = InStrRev(PfadundDatei.Text, ".")
                                ' The working folder is the target path without its extension,
                                ' for example "C:\out\doc.htm" gives "C:\out\doc". A folder of
                                ' that name is deleted with everything in it before it is
                                ' created again, but only beside the target of an earlier
                                ' export; any other folder of that name stops the export.
                                path = Microsoft.VisualBasic.Left(PfadundDatei.Text, dotPos - 1)
                                If Directory.Exists(path) = True Then
                                    If File.Exists(PfadundDatei.Text) = False Then Throw New IOException("Der Ordner '" & path & "' existiert bereits.")
                                    Directory.Delete(path, True)
                                End If
                                Directory.CreateDirectory(path)
                                System.IO.Directory.CreateDirectory(path & "\images")
                                path = path & "\"
                                ' Pictures are copied into the working folder, and the returned
                                ' page text is what gets saved.
                                datastream = CopyPicturesForPageBesideFolder(Module1.RText(Module1.RTextPtr), path)
                                ' Backslashes become forward slashes so the copied picture paths
                                ' work as relative URLs in the saved page.
                                datastream = Replace(datastream, "\", "/")

                                x = 1
                                Do
                                    ' Each pass finds the next `href="bookme:{{`, which is 15
                                    ' characters long, and takes the 7 characters after it as the
                                    ' link key. Replace then changes every link with that key to
                                    ' `href="#`; for example `href="bookme:{{K000012` becomes
                                    ' `href="#`. Because the found text is gone after the replace,
                                    ' searching again from x moves on, and the loop ends when
                                    ' InStr returns 0.
                                    x = InStr(x, datastream, "href=""bookme:{{")
                                    If x = 0 Then Exit Do
                                    datastream = Replace(datastream, "href=""bookme:{{" & Mid(datastream, x + 15, 7), "href=""#")
                                Loop
                                DatastreamSpeichern(PfadundDatei.Text)
                            Case "(TXT)"
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 4) <> ".txt" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".txt"
                                End If
                                ' The page is loaded into the hidden WebBrowser so its DOM can
                                ' render the HTML as plain text.
                                WebBrowser1.DocumentText = Module1.RText(Module1.RTextPtr)

                                ' The loop processes window messages until loading finishes;
                                ' ReadyState only reaches Complete while messages are being
                                ' handled.
                                While WebBrowser1.ReadyState <> Windows.Forms.WebBrowserReadyState.Complete
                                    Application.DoEvents()
                                End While

                                ' These are late-bound calls into the browser DOM: a text range
                                ' over the body gives the visible text without tags.
                                Dim TextRange = WebBrowser1.Document.DomDocument.body.createtextrange
                                TextRange.Select()
                                datastream = TextRange.Text

                                DatastreamSpeichern(PfadundDatei.Text)
                            Case "(CHM)"
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 4) <> ".chm" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".chm"
                                End If
                                Dim dotPos As Int16
                                Dim path As String
                                Dim bmeNum As Int16
                                Dim chmName As String
                                Dim indexName As String
                                dotPos = InStrRev(PfadundDatei.Text, ".")
                                path = Microsoft.VisualBasic.Left(PfadundDatei.Text, dotPos - 1)
                                ' The working folder follows the same rule as in the HTM case and
                                ' later holds the page, pictures, project and compiled file.
                                If Directory.Exists(path) = True Then
                                    If File.Exists(PfadundDatei.Text) = False Then Throw New IOException("Der Ordner '" & path & "' existiert bereits.")
                                    Directory.Delete(path, True)
                                End If
                                Directory.CreateDirectory(path)
                                System.IO.Directory.CreateDirectory(path & "\images")
                                path = path & "\"
                                ' The page number comes from characters 2 to 6 of the selected
                                ' node's name. "K000012" gives 12, which names the page
                                ' "bme00012.htm" and also indexes RText directly instead of using
                                ' RTextPtr.
                                bmeNum = Val(Microsoft.VisualBasic.Mid(frmMain.TreeView1.SelectedNode.Name, 2, 5))
                                indexName = "bme" & Format(bmeNum, "00000") & ".htm"
                                datastream = CopyPicturesForPageInFolder(Module1.RText(bmeNum), path)
                                ' Umlauts and a few symbols become named HTML entities before the
                                ' page is written.
                                datastream = International(datastream)

                                datastream = Replace(datastream, "\", "/")

                                x = 1
                                Do
                                    x = InStr(x, datastream, "href=""bookme:{{")
                                    If x = 0 Then Exit Do
                                    datastream = Replace(datastream, "href=""bookme:{{" & Mid(datastream, x + 15, 7), "href=""#")
                                Loop

                                ' The page is written in UTF-8, while the project and contents
                                ' files below use the system default encoding.
                                My.Computer.FileSystem.WriteAllText(path & indexName, datastream, False, System.Text.Encoding.UTF8)
                                i = InStrRev(Replace(PfadundDatei.Text, "/", "\"), "\")
                                ' chmName is the file name after the last slash or backslash:
                                ' "C:\out\doc.chm" gives "doc.chm".
                                chmName = Microsoft.VisualBasic.Right(PfadundDatei.Text, Microsoft.VisualBasic.Len(PfadundDatei.Text) - i)
                                ' This is the HTML Help project. The compiled file is named
                                ' relative to the project, so it is created in the working folder.
                                ' The title drops the four-character ".chm", and [Files] lists the
                                ' page followed by PicNames.
                                datastream = "[OPTIONS]" & vbCrLf &
                              "Compatibility=1.1 Or later" & vbCrLf & "Compiled file=" & chmName & vbCrLf &
                              "Contents file=Table of Contents.hhc" & vbCrLf &
                              "Default Font=Verdana,10,0" & vbCrLf &
                              "Default topic=" & indexName & vbCrLf &
                              "Display compile progress=No" & vbCrLf &
                              "Full-text search=No" & vbCrLf &
                              "Language=0xc07 Deutsch (Österreich)" & vbCrLf &
                              "Title=" & Microsoft.VisualBasic.Left(chmName, Microsoft.VisualBasic.Len(chmName) - 4) & vbCrLf & vbCrLf & "[Files]" & vbCrLf & indexName & vbCrLf & PicNames & vbCrLf & "[INFOTYPES]" & vbCrLf & vbCrLf

                                ' The project file name is built again from the target, handling a
                                ' target with no folder part. "C:\out\doc.chm" becomes "doc.hhp"
                                ' inside the working folder.
                                i = InStrRev(Replace(PfadundDatei.Text, "/", "\"), "\")
                                If i = 0 Then
                                    indexName = PfadundDatei.Text
                                Else
                                    indexName = Microsoft.VisualBasic.Right(PfadundDatei.Text, Microsoft.VisualBasic.Len(PfadundDatei.Text) - i)
                                End If
                                indexName = Microsoft.VisualBasic.Left(indexName, Microsoft.VisualBasic.Len(indexName) - 4) & ".hhp"

                                My.Computer.FileSystem.WriteAllText(path & indexName, datastream, False, System.Text.Encoding.Default)

                                ' The contents file has one entry: the node text, passed through
                                ' maskChar, linked to the bmeNNNNN.htm page written above.
                                TOCstream = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"">" & vbCrLf &
                                "<HTML>" & vbCrLf & "<HEAD>" & vbCrLf &
                                "<meta name=""GENERATOR"" content=""Microsoft&reg; HTML Help Workshop 4.1"">" & vbCrLf &
                                "<!-- Sitemap 1.0 -->" & vbCrLf &
                                "</HEAD><BODY>" & vbCrLf &
                                "<OBJECT type=""text/site properties"">" & vbCrLf &
                                "  <param name=""ImageType"" value=""Folder"">" & vbCrLf &
                                "</OBJECT>" & vbCrLf &
                                "<UL>" & vbCrLf &
                                " <LI> <OBJECT type=""text/sitemap"">" & vbCrLf &
                                " <param name=""Name"" value=""" & maskChar(frmMain.TreeView1.SelectedNode.Text) & """>" & vbCrLf &
                                " <param name=""Local"" value=""bme" & Format(bmeNum, "00000") & ".htm"">" & vbCrLf &
                                " <param name=""ImageNumber"" value=""1"">" & vbCrLf &
                                " </OBJECT>" & vbCrLf &
                                " <UL>" & vbCrLf & vbCrLf &
                                "</BODY></HTML>" & vbCrLf

                                My.Computer.FileSystem.WriteAllText(path & "Table of Contents.hhc", TOCstream, False, System.Text.Encoding.Default)

                                datastream = ""
                                TOCstream = ""

                                ' The help compiler runs hidden on the project, and Shell waits up
                                ' to 30000 ms for it to exit before the code continues.
                                Call Shell("""" & Module1.PfadCHMCompiler & """ """ & path & indexName & """", vbHide, True, 30000)

                                ' The compiled file is copied over the target, overwriting any
                                ' earlier one, and then the whole working folder, including the
                                ' compiler's output, is removed.
                                System.IO.File.Copy(path & chmName, PfadundDatei.Text, True)
                                System.IO.Directory.Delete(path, True)

                                Cursor.Current = Cursors.Default

                            Case "(MHT)"
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 4) <> ".mht" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".mht"
                                End If
                                Dim indexName As String

                                ' indexName temporarily holds a lower-cased copy of the page, used
                                ' only to find where the header ends.
                                indexName = LCase(Module1.RText(Module1.RTextPtr))

                                ' The header that is kept runs up to and including the ">" of the
                                ' first <basefont tag. The +9 skips the tag name so the search
                                ' starts inside the tag.
                                i = InStr(indexName, "<basefont")

                                If i > 0 Then
                                    i = InStr(i + 9, indexName, ">")
                                    If i > 0 Then
                                        datastream = Microsoft.VisualBasic.Left(indexName, i) & vbCrLf
                                    Else
                                        datastream = "<html>" & vbCrLf &
                                            "<head>" & vbCrLf &
                                            "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & vbCrLf &
                                            "<meta http-equiv=""Content-Language"" content=""de-at"">" & vbCrLf &
                                            "<title></title>" & vbCrLf &
                                            "</head>" & vbCrLf &
                                            "<body>" & vbCrLf
                                    End If
                                Else
                                    ' Without <basefont, the header ends with the <body tag (+5
                                    ' skips "<body"). With neither tag, or with a tag that has no
                                    ' closing ">", a fixed UTF-8 header is used instead.
                                    i = InStr(indexName, "<body")
                                    If i > 0 Then
                                        i = InStr(i + 5, indexName, ">")
                                        If i > 0 Then
                                            datastream = Microsoft.VisualBasic.Left(indexName, i) & vbCrLf
                                        Else
                                            datastream = "<html>" & vbCrLf &
                                                "<head>" & vbCrLf &
                                                "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & vbCrLf &
                                                "<meta http-equiv=""Content-Language"" content=""de-at"">" & vbCrLf &
                                                "<title></title>" & vbCrLf &
                                                "</head>" & vbCrLf &
                                                "<body>" & vbCrLf
                                        End If
                                    Else
                                        datastream = "<html>" & vbCrLf &
                                            "<head>" & vbCrLf &
                                            "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & vbCrLf &
                                            "<meta http-equiv=""Content-Language"" content=""de-at"">" & vbCrLf &
                                            "<title></title>" & vbCrLf &
                                            "</head>" & vbCrLf &
                                            "<body>" & vbCrLf
                                    End If
                                End If

                                ' The original page, not the lower-cased copy, is rendered; only
                                ' the body's inner HTML is taken from it.
                                WebBrowser1.DocumentText = Module1.RText(Module1.RTextPtr)

                                While WebBrowser1.ReadyState <> Windows.Forms.WebBrowserReadyState.Complete
                                    Application.DoEvents()
                                End While

                                ' An anchor is added before the body text: "bookme0000" plus
                                ' characters 2 to 6 of the node name, so "K000012" gives
                                ' "bookme000000012".
                                datastream = datastream & "<a name=""bookme0000" & Mid(frmMain.TreeView1.SelectedNode.Name, 2, 5) & """></a>" & vbCrLf &
                                                          WebBrowser1.Document.Body.InnerHtml & vbCrLf & "<p>&nbsp;</p>" & vbCrLf & "</body>" & vbCrLf & "</html>"

                                x = 1
                                Do
                                    x = InStr(x, datastream, "href=""bookme:{{")
                                    If x = 0 Then Exit Do
                                    datastream = Replace(datastream, "href=""bookme:{{" & Mid(datastream, x + 15, 7), "href=""#")
                                Loop

                                ' The temporary HTML sits beside Module1.Dateiname, with "~temp"
                                ' in front and its last three characters replaced.
                                ' "C:\docs\buch.bme" gives "C:\docs\~tempbuch.htm", and a name
                                ' with no folder gives "~tempbuch.htm".
                                i = InStrRev(Replace(Module1.Dateiname, "/", "\"), "\")
                                If i = 0 Then
                                    indexName = "~temp" & Microsoft.VisualBasic.Left(Module1.Dateiname, Len(Module1.Dateiname) - 3) & "htm"
                                Else
                                    indexName = Microsoft.VisualBasic.Left(Module1.Dateiname, i) & "~temp" & Mid(Module1.Dateiname, i + 1, Len(Module1.Dateiname) - i - 3) & "htm"
                                End If

                                DatastreamSpeichern(indexName)
                                datastream = ""

                                ' SavePage builds the MHT at the target from the temporary file,
                                ' which is then deleted.
                                SavePage(indexName, PfadundDatei.Text)

                                Kill(indexName)
                            Case "(ZIP)"
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 4) <> ".zip" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".zip"
                                End If
                                Dim dotPos As Int16
                                Dim path As String
                                Dim zipName As String
                                dotPos = InStrRev(PfadundDatei.Text, ".")
                                path = Microsoft.VisualBasic.Left(PfadundDatei.Text, dotPos - 1)
                                If Directory.Exists(path) = True Then
                                    If File.Exists(PfadundDatei.Text) = False Then Throw New IOException("Der Ordner '" & path & "' existiert bereits.")
                                    Directory.Delete(path, True)
                                End If
                                Directory.CreateDirectory(path)
                                System.IO.Directory.CreateDirectory(path & "\images")
                                System.IO.Directory.CreateDirectory(path & "\files")
                                ' zipName is the last part of the working folder, "C:\out\doc"
                                ' gives "doc", and it becomes the folder name inside the archive.
                                i = InStrRev(Replace(path, "/", "\"), "\")
                                If i = 0 Then
                                    zipName = path
                                Else
                                    zipName = Microsoft.VisualBasic.Right(path, path.Length - i)
                                End If

                                path = path & "\"
                                datastream = CopyPicturesForPageBesideFolder(Module1.RText(Module1.RTextPtr), path)
                                ' Linked files are copied second, working on the page text already
                                ' returned by the picture copy, so both rewrites end up in the
                                ' saved page.
                                datastream = CopyLinkedFilesForPageBesideFolder(datastream, path)

                                datastream = Replace(datastream, "\", "/")

                                x = 1
                                Do
                                    x = InStr(x, datastream, "href=""bookme:{{")
                                    If x = 0 Then Exit Do
                                    datastream = Replace(datastream, "href=""bookme:{{" & Mid(datastream, x + 15, 7), "href=""#")
                                Loop

                                ' Without the trailing backslash, path & ".htm" is
                                ' "C:\out\doc.htm", and path & ".zip" is exactly the target,
                                ' because the extension was forced above.
                                path = path.Substring(0, path.Length - 1) 'remove trailing "\"
                                DatastreamSpeichern(path & ".htm")

                                ' The page is stored at the root of the archive, and the working
                                ' folder, with its images and files, under zipName.
                                Using archive As ZipFile = New ZipFile()
                                    archive.AddFile(path & ".htm", "")
                                    archive.AddDirectory(path, zipName)
                                    archive.Save(path & ".zip")
                                End Using

                                ' After saving, the working folder and the loose page are deleted,
                                ' so only the archive remains.
                                System.IO.Directory.Delete(path, True)
                                System.IO.File.Delete(path & ".htm")

                            Case "EPUB)"
                                If Microsoft.VisualBasic.Right(PfadundDatei.Text, 5) <> ".epub" Then
                                    PfadundDatei.Text = PfadundDatei.Text & ".epub"
                                End If
                                ' Only a page containing the marker comment is exported;
                                ' EPUBSpeichern gets 0 here and 1 in the other branch.
                                If Module1.RText(Module1.RTextPtr).Contains("<!-- epub-Kapitel -->") = True Then
                                    EPUBSpeichern(0)
                                Else
                                    MsgBox("Das ausgewählte Dokument im Inhaltsverzeichnis kann nicht als epub-Datei exportiert werden.", MsgBoxStyle.Information, "Hinweis")
                                End If
                        End Select
                    Else
                        'Exportieren in Datei-Untrerverzeichnis
                        Select Case Microsoft.VisualBasic.Right(DateiformatListe.SelectedItem, 5)
                            ' In this branch each format is handled completely by its own routine.
                            Case "(BME)"
                                BmeSpeichern()
                            Case "(HTM)"
                                HtmlSpeichern()
                            Case "(TXT)"
                                TextSpeichern()
                            Case "(CHM)"
                                ChmSpeichern()
                            Case "(MHT)"
                                MHTSpeichern()
                            Case "(ZIP)"
                                ZIPSpeichern()
                            Case "EPUB)"
                                EPUBSpeichern(1)
                        End Select
                    End If

                    ' The routines called above set these counters; if either is above zero, the
                    ' details in errorstream are saved and the user sees the counts.
                    If MissingFiles > 0 Or MissingPics > 0 Then
                        Dim msgText As String
                        Dim txtPath As String

                        msgText = ""
                        If MissingPics > 0 Then
                            msgText = "Anzahl der Bilder: " & MissingPics.ToString & vbCr & vbCr
                        End If
                        If MissingFiles > 0 Then
                            msgText = msgText & "Anzahl der verlinkten Dateien: " & MissingFiles.ToString & vbCr & vbCr
                        End If

                        ' The report is named after the target, for example "C:\out\doc.htm -
                        ' fehlende Dateien.txt", and replaces any earlier one.
                        txtPath = PfadundDatei.Text & " - fehlende Dateien.txt"

                        My.Computer.FileSystem.WriteAllText(txtPath, errorstream, False, System.Text.Encoding.UTF8)
                        msgText = msgText & "Genaue Auflistung siehe: " & txtPath
                        MsgBox(msgText, MsgBoxStyle.Critical, "Umbenannte oder verschobene oder gelöschte Dateien...")

                    End If
                    ' The form is closed only after a complete export, including the missing-file
                    ' report.
                    Me.Close()
                    MyBase.Dispose()

            End Select
        Catch ex As Exception
            ' Err.Description still holds the caught exception's message here, and the target path
            ' is shown so the user can see which file failed.
            MsgBox("Beim Exportieren von '" & PfadundDatei.Text & "' ist ein Fehler aufgetreten!" & vbCr & vbCr & "Fehler: " & Err.Description, MsgBoxStyle.Critical, "Hinweis")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the text with Ä, ä, Ö, ö, Ü, ü, €, §, ~, µ and ß as named HTML entities. The
    ''' replacements are plain text, so they also apply inside tags, attributes and URLs, and an
    ''' existing "&amp;" is left alone.
    ''' </summary>
    Private Function International(txt As String)
        On Error Resume Next
        txt = Replace(txt, "Ä", "&Auml;")
        txt = Replace(txt, "ä", "&auml;")
        txt = Replace(txt, "Ö", "&Ouml;")
        txt = Replace(txt, "ö", "&ouml;")
        txt = Replace(txt, "Ü", "&Uuml;")
        txt = Replace(txt, "ü", "&uuml;")
        txt = Replace(txt, "€", "&euro;")
        txt = Replace(txt, "§", "&sect;")
        ' Every "~" becomes "&sim;", including one inside a link target.
        txt = Replace(txt, "~", "&sim;")
        txt = Replace(txt, "µ", "&micro;")
        International = Replace(txt, "ß", "&szlig;")
    End Function

    ''' <summary>
    ''' Moves back one step, from 4 down to 2 → 1, and redraws with ZeigeFelder. On step 1 nothing
    ''' matches, so the button does nothing.
    ''' </summary>
    Private Sub ZurückButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZurückButton.Click
        Select Case Weiter
            Case 2
                Weiter = 1
                ZeigeFelder()
            Case 3
                Weiter = 2
                ZeigeFelder()
            Case 4
                Weiter = 3
                ZeigeFelder()
        End Select
    End Sub
End Class
