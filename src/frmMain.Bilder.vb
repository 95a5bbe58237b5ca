' Handles the form's menus and editing tasks in one of two modes: while EditorActive is set, the
' WebBrowser1 document is edited; otherwise the tree view (TreeView1) is the focus. Hover handlers
' switch each menu's items on or off just before the menu opens. Many click handlers only forward
' to the toolbar handlers. The font dialog converts between the browser's 1 to 7 size scale and
' point sizes. Pictures are written into the folder from PfadBilder and referenced by `<img>`
' tags, with PictureBox3 used as a scratch holder for each image. PicLinkCheck uses TextBox1 as a
' scratch buffer for the page markup and restores its earlier text afterwards.
Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on mouse enter, so the Enabled flags match the current mode and clipboard each time the
    ''' menu is about to open. In editor mode, the cut, copy and search items follow the document.
    ''' In tree mode, they follow the selected node and NurLesen.
    ''' </summary>
    Private Sub BearbeitenToolStripMenuItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BearbeitenToolStripMenuItem.MouseEnter
        If EditorActive = True Then
            AusschneidenToolStripMenuItem.Enabled = True
            KopierenToolStripMenuItem.Enabled = True
            SuchenUndErsetzenToolStripMenuItem.Enabled = True
            SchriftformatierungEntfernenToolStripMenuItem.Enabled = True
            HyperlinkEntfernenToolStripMenuItem.Enabled = True
            InternenHyperlinkKopierenToolStripMenuItem.Enabled = False
            KapitelOderDokumentLöschenToolStripMenuItem.Enabled = False
            KapitelOderDokumentUmbenennenToolStripMenuItem.Enabled = False
            ' An image on the clipboard allows only a normal paste. Plain text or HTML allows both
            ' the normal paste and the text-only paste.
            If Clipboard.ContainsImage() Then
                EinfügenToolStripMenuItem1.Enabled = True
                NurTextEinfügenToolStripMenuItem.Enabled = False
            Else
                If Clipboard.ContainsText() Or Clipboard.ContainsText(TextDataFormat.Html) Then
                    EinfügenToolStripMenuItem1.Enabled = True
                    NurTextEinfügenToolStripMenuItem.Enabled = True
                Else
                    EinfügenToolStripMenuItem1.Enabled = False
                    NurTextEinfügenToolStripMenuItem.Enabled = False
                End If
            End If
            ' This overrides the True set above. The remove-link item is enabled only when the
            ' browser reports that its "UnLink" command is available for the current selection.
            If WebBrowser1.Document.DomDocument.queryCommandEnabled("UnLink") = True Then
                HyperlinkEntfernenToolStripMenuItem.Enabled = True
            Else
                HyperlinkEntfernenToolStripMenuItem.Enabled = False
            End If
        Else
            AusschneidenToolStripMenuItem.Enabled = False
            NurTextEinfügenToolStripMenuItem.Enabled = False
            ' The tree items need a visible tree and a selected node; without both, every node
            ' action is disabled.
            If TreeView1.Visible = True And TreeView1.SelectedNode IsNot Nothing Then
                ' The node named K000011 can be neither deleted nor copied, whatever NurLesen
                ' holds.
                If TreeView1.SelectedNode.Name = "K000011" Then
                    KapitelOderDokumentLöschenToolStripMenuItem.Enabled = False
                    KopierenToolStripMenuItem.Enabled = False
                Else
                    ' Any NurLesen value other than 0 blocks every item that changes the tree:
                    ' delete, paste, rename and copying an internal link.
                    If NurLesen = 0 Then
                        KapitelOderDokumentLöschenToolStripMenuItem.Enabled = True
                    Else
                        KapitelOderDokumentLöschenToolStripMenuItem.Enabled = False
                    End If
                    KopierenToolStripMenuItem.Enabled = True
                End If
                ' Paste in tree mode also needs NodeRText to hold at least one character.
                If NodeRText.Length > 0 And NurLesen = 0 Then
                    EinfügenToolStripMenuItem1.Enabled = True
                Else
                    EinfügenToolStripMenuItem1.Enabled = False
                End If
                If NurLesen = 0 Then
                    KapitelOderDokumentUmbenennenToolStripMenuItem.Enabled = True
                    InternenHyperlinkKopierenToolStripMenuItem.Enabled = True
                Else
                    KapitelOderDokumentUmbenennenToolStripMenuItem.Enabled = False
                    InternenHyperlinkKopierenToolStripMenuItem.Enabled = False
                End If
            Else
                KopierenToolStripMenuItem.Enabled = False
                EinfügenToolStripMenuItem1.Enabled = False
                InternenHyperlinkKopierenToolStripMenuItem.Enabled = False
                KapitelOderDokumentLöschenToolStripMenuItem.Enabled = False
                KapitelOderDokumentUmbenennenToolStripMenuItem.Enabled = False
            End If
            SuchenUndErsetzenToolStripMenuItem.Enabled = False
            SchriftformatierungEntfernenToolStripMenuItem.Enabled = False
            HyperlinkEntfernenToolStripMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' In editor mode, each insert item copies the Enabled state of its toolbar button, so the menu
    ''' and the toolbar cannot disagree. Outside the editor, all of them are off.
    ''' </summary>
    Private Sub EinfügenToolStripMenuItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles EinfügenToolStripMenuItem.MouseEnter
        If EditorActive = True Then
            If ToolStripButtonPic.Enabled = True Then
                BildToolStripMenuItem.Enabled = True
            Else
                BildToolStripMenuItem.Enabled = False
            End If
            If ToolStripButtonHyperlink.Enabled = True Then
                HyperlinkToolStripMenuItem.Enabled = True
            Else
                HyperlinkToolStripMenuItem.Enabled = False
            End If
            If ToolStripButtonInternalLink.Enabled = True Then
                InternerHyperlinkToolStripMenuItem.Enabled = True
            Else
                InternerHyperlinkToolStripMenuItem.Enabled = False
            End If
            If ToolStripButtonTable.Enabled = True Then
                TabelleToolStripMenuItem.Enabled = True
            Else
                TabelleToolStripMenuItem.Enabled = False
            End If
            If ToolStripButtonAnchor.Enabled = True Then
                AnkerToolStripMenuItem.Enabled = True
            Else
                AnkerToolStripMenuItem.Enabled = False
            End If
            If ToolStripButtonLine.Enabled = True Then
                HorizontaleLinieToolStripMenuItem.Enabled = True
            Else
                HorizontaleLinieToolStripMenuItem.Enabled = False
            End If
        Else
            BildToolStripMenuItem.Enabled = False
            HyperlinkToolStripMenuItem.Enabled = False
            InternerHyperlinkToolStripMenuItem.Enabled = False
            TabelleToolStripMenuItem.Enabled = False
            AnkerToolStripMenuItem.Enabled = False
            HorizontaleLinieToolStripMenuItem.Enabled = False
        End If
        ' Adding a chapter also needs epubVorlage to be 0. The document item only needs a visible
        ' tree, a selection and NurLesen of 0.
        If TreeView1.Visible = True And TreeView1.SelectedNode IsNot Nothing And NurLesen = 0 Then
            If epubVorlage = 0 Then
                KapitelToolStripMenuItem.Enabled = True
            Else
                KapitelToolStripMenuItem.Enabled = False
            End If
            DokumentToolStripMenuItem.Enabled = True
        Else
            KapitelToolStripMenuItem.Enabled = False
            DokumentToolStripMenuItem.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Import is offered only while editing, and export only outside the editor.
    ''' </summary>
    Private Sub DateiToolStripMenuItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateiToolStripMenuItem.MouseEnter
        If EditorActive = True Then
            ImportierenToolStripMenuItem.Enabled = True
            ExportierenToolStripMenuItem.Enabled = False
        Else
            ImportierenToolStripMenuItem.Enabled = False
            ExportierenToolStripMenuItem.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Expand, collapse and sort act on the tree, so they need the editor closed and the tree
    ''' shown.
    ''' </summary>
    Private Sub AnsichtToolStripMenuItem_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnsichtToolStripMenuItem.MouseEnter
        If EditorActive = True Then
            SchriftformatierungEntfernenToolStripMenuItem.Enabled = True
            HyperlinkEntfernenToolStripMenuItem.Enabled = True
            AllesErweiternToolStripMenuItem.Enabled = False
            AllesReduzierenToolStripMenuItem.Enabled = False
            KapitelSortierenToolStripMenuItem.Enabled = False
        Else
            SchriftformatierungEntfernenToolStripMenuItem.Enabled = False
            HyperlinkEntfernenToolStripMenuItem.Enabled = False
            If TreeView1.Visible = True Then
                AllesErweiternToolStripMenuItem.Enabled = True
                AllesReduzierenToolStripMenuItem.Enabled = True
                KapitelSortierenToolStripMenuItem.Enabled = True
            Else
                AllesErweiternToolStripMenuItem.Enabled = False
                AllesReduzierenToolStripMenuItem.Enabled = False
                KapitelSortierenToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' These handlers pass their own sender and arguments on to the toolbar or menu handler, so
    ''' each action's logic is kept in one handler.
    ''' </summary>
    Private Sub NeuesKapitel1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuesKapitel1ToolStripMenuItem1.Click
        ToolStripButtonNewCap_Click(sender, e)
    End Sub
    Private Sub NeuesDokument1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NeuesDokument1ToolStripMenuItem1.Click
        ToolStripButtonNewDoc_Click(sender, e)
    End Sub
    Private Sub Kopieren1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kopieren1ToolStripMenuItem1.Click
        ToolStripButtonCopy_Click(sender, e)
    End Sub
    Private Sub Einfügen1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Einfügen1ToolStripMenuItem1.Click
        ToolStripButtonPaste_Click(sender, e)
    End Sub
    Private Sub Umbenennen1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Umbenennen1ToolStripMenuItem1.Click
        KapitelOderDokumentUmbenennenToolStripMenuItem_Click(sender, e)
    End Sub
    Private Sub InternenHyperlinkKopieren1ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternenHyperlinkKopieren1ToolStripMenuItem1.Click
        ToolStripButtonIntLinkCopy_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The item's caption serves as the mode flag. The caption "Speichern" makes the click run
    ''' RTextUpdate; any other caption makes it run WBEditMode.
    ''' </summary>
    Private Sub EditierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditierenToolStripMenuItem.Click
        If EditierenToolStripMenuItem.Text = "Speichern" Then
            RTextUpdate()
        Else
            WBEditMode()
        End If
    End Sub
    Private Sub Ausschneiden2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ausschneiden2ToolStripMenuItem1.Click
        ToolStripButtonCut_Click(sender, e)
    End Sub
    Private Sub Kopieren2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kopieren2ToolStripMenuItem1.Click
        ToolStripButtonCopy_Click(sender, e)
    End Sub
    Private Sub Einfügen2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Einfügen2ToolStripMenuItem1.Click
        ToolStripButtonPaste_Click(sender, e)
    End Sub
    Private Sub NurTextEinfügen2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NurTextEinfügen2ToolStripMenuItem1.Click
        NurTextEinfügenToolStripMenuItem_Click(sender, e)
    End Sub
    Private Sub InternenHyperlinkEinfügen2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternenHyperlinkEinfügen2ToolStripMenuItem1.Click
        ToolStripButtonInternalLink_Click(sender, e)
    End Sub
    Private Sub AllesMarkieren2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllesMarkieren2ToolStripMenuItem1.Click
        AllesMarkierenToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Fills a FontDialog from the selection's current font, then applies the chosen font back
    ''' through browser editing commands.
    ''' </summary>
    Private Sub Schrift2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Schrift2ToolStripMenuItem1.Click
        Dim FontD As FontDialog = New FontDialog
        ' The browser's font size is 1 to 7. Entry n-1 holds its point size, so size 3 maps to
        ' index 2, which is 12 pt.
        Dim FontSizes As Integer() = {8, 10, 12, 14, 18, 24, 36}
        Dim FSize As Integer
        ' A selection with mixed sizes reports DBNull. Index 1 then opens the dialog at 10 pt.
        If WebBrowser1.Document.DomDocument.queryCommandValue("FontSize") Is DBNull.Value Then
            FSize = 1
        Else
            FSize = WebBrowser1.Document.DomDocument.queryCommandValue("FontSize") - 1
        End If
        ' The reported color has red in the low byte. Swapping bytes 0 and 2 puts it in the order
        ' Color.FromArgb reads, so 0x000000FF becomes 0x00FF0000, which is red. A selection with
        ' mixed colors reports DBNull, and the dialog then starts at black.
        Dim FColor As Int32
        If WebBrowser1.Document.DomDocument.queryCommandValue("ForeColor") IsNot DBNull.Value Then
            FColor = WebBrowser1.Document.DomDocument.queryCommandValue("ForeColor")
        End If
        Dim bytecolor As Byte() = BitConverter.GetBytes(FColor)
        Dim nbyte As Byte = bytecolor(0)
        bytecolor(0) = bytecolor(2)
        bytecolor(2) = nbyte
        FColor = BitConverter.ToInt32(bytecolor, 0)
        FontD.Color = Color.FromArgb(FColor)
        ' FontStyle's default value is Regular (0), so a style that is off adds nothing when the
        ' styles are combined with Or below.
        Dim tBold As Boolean = WebBrowser1.Document.DomDocument.queryCommandValue("Bold")
        Dim tItalic As Boolean = WebBrowser1.Document.DomDocument.queryCommandValue("Italic")
        Dim tempBold As System.Drawing.FontStyle = New System.Drawing.FontStyle()
        Dim tempItalic As System.Drawing.FontStyle = New System.Drawing.FontStyle()
        If tBold = True Then
            tempBold = FontStyle.Bold
        End If
        If tItalic = True Then
            tempItalic = FontStyle.Italic
        End If
        FontD.Font = New Font(WebBrowser1.Document.DomDocument.queryCommandValue("FontName").ToString, FontSizes(FSize), _
                                FontStyle.Regular Or tempBold Or tempItalic)
        FontD.ShowColor = True
        ' Cancel leaves the selection as it is.
        If FontD.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Clearing the formatting first matters because Bold and Italic toggle. After
        ' RemoveFormat, each one is off, so running it once turns it on.
        WebBrowser1.Document.ExecCommand("RemoveFormat", False, Nothing)
        Dim FSizeStr As String
        ' Maps points back to the 1 to 7 scale at the midpoints of the table above. Each table
        ' size returns to its own step, and 16 pt falls into step 5 because it is not below 15 but
        ' is below 19.
        Select Case FontD.Font.Size
            Case Is < 9
                FSizeStr = "1"
            Case Is < 11
                FSizeStr = "2"
            Case Is < 13
                FSizeStr = "3"
            Case Is < 15
                FSizeStr = "4"
            Case Is < 19
                FSizeStr = "5"
            Case Is < 25
                FSizeStr = "6"
            Case Else
                FSizeStr = "7"
        End Select
        WebBrowser1.Document.ExecCommand("FontSize", False, FSizeStr)
        ' ToHtml yields either a "#RRGGBB" string or a color name, and the ForeColor command
        ' accepts both forms.
        WebBrowser1.Document.ExecCommand("ForeColor", False, ColorTranslator.ToHtml(FontD.Color))
        If FontD.Font.Italic = True Then
            WebBrowser1.Document.ExecCommand("Italic", False, Nothing)
        End If
        If FontD.Font.Bold = True Then
            WebBrowser1.Document.ExecCommand("Bold", False, Nothing)
        End If
        WebBrowser1.Document.ExecCommand("FontName", False, FontD.Font.Name)
        ' Pumps messages until the browser reports Complete, so the changed document is settled
        ' before the handler returns.
        Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub
    Private Sub Hyperlink2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Hyperlink2ToolStripMenuItem1.Click
        ToolStripButtonHyperlink_Click(sender, e)
    End Sub
    Private Sub Bild2ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bild2ToolStripMenuItem1.Click
        ToolStripButtonPic_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Saves the clipboard image as a JPEG file with a time-stamped name in the picture folder. It
    ''' then pastes an `&lt;img&gt;` tag pointing at that file into the current text selection.
    ''' </summary>
    Private Sub PicInsert()
        Dim path As String, filename As String
        Dim stinsert As String
        Dim nr As Integer
        ' PfadBilder is joined directly to a file name in PicLinkCheck, so it ends in a separator.
        ' Dropping its last character leaves the folder itself, and backslashes become the
        ' platform separator.
        path = Replace(Strings.Left(PfadBilder, Len(PfadBilder) - 1), "\", IO.Path.DirectorySeparatorChar)
        Try
            Dim fs = My.Computer.FileSystem
            If fs.DirectoryExists(path) = False Then
                MsgBox("Folgendes Verzeichnis wird für das Speichern von Bildern angelegt:" & vbNewLine & vbNewLine & path, MsgBoxStyle.Information, "Hinweis")
                fs.CreateDirectory(path)
            End If
            ' The name is stamped to the second. A name already taken, as by a second paste within
            ' the same second, gets a running number, so B20240131120000_2.jpg follows.
            filename = "B" + Format(Now, "yyyyMMdd") + Format(Now, "HHmmss") + ".jpg"
            ' "B" plus 8 date digits plus 6 time digits is 15 characters. Cutting back to those 15
            ' replaces an earlier suffix, so _2 becomes _3 instead of _2_3.
            nr = 1
            Do While fs.FileExists(path & IO.Path.DirectorySeparatorChar & filename)
                nr += 1
                filename = Strings.Left(filename, 15) & "_" & nr & ".jpg"
            Loop
            path = path & IO.Path.DirectorySeparatorChar & filename
            ' The image passes through PictureBox3 only to be saved. It is disposed and cleared
            ' straight away, so the box holds nothing afterwards.
            PictureBox3.Image = Clipboard.GetImage
            PictureBox3.Image.Save(path, System.Drawing.Imaging.ImageFormat.Jpeg)
            PictureBox3.Image.Dispose()
            PictureBox3.Image = Nothing
            ' The src is the full file path just written. The file is saved before the tag is
            ' inserted.
            stinsert = "<img src=""" & path & """ border=""0"" >"
            If WebBrowser1.Document.DomDocument.selection IsNot Nothing Then
                ' When a control such as an image or table is selected, a notice is shown instead
                ' of inserting anything. The saved file stays on disk.
                If WebBrowser1.Document.DomDocument.selection.type = "Control" Then
                    MsgBox("Das markierte Objekt muss zuerst entfernt werden.", MsgBoxStyle.Information, "Hinweis")
                Else
                    WebBrowser1.Document.DomDocument.selection.createRange.pasteHTML(stinsert)
                    Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    Loop
                End If
            End If
        Catch ex As Exception
            ' Once the file name has been added, path names the saved picture, so a later failure
            ' deletes that file. Any error from showing the message or deleting is ignored.
            Try
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Hinweis")
                If Len(path) > 0 Then Kill(path)
            Catch ex1 As Exception
                'nothing
            End Try
        End Try
    End Sub

    Private Sub PicLinkCheck()
        Const Anf1 As String = "<img "
        Dim texta As String, linkadr As String, pfad As String, tstr As String, errstr As String
        Dim found As Boolean
        Dim errcnt As Short, cnt As Short
        Dim r1 As Integer, r2 As Integer, p1 As Integer, p2 As Integer
        Try
            found = True : errstr = "" : errcnt = 0
            ' TextBox1 serves as the working copy of the markup; its earlier text is kept in texta
            ' and restored on both exit paths.
            texta = TextBox1.Text
            TextBox1.Text = WebBrowser1.DocumentText
            pfad = PfadBilder
            r1 = 1
            Do
                ' The tag and "src=" are found in a lowercased copy, so any letter case matches.
                ' Positions are 1-based, as InStr and Mid use.
                p1 = InStr(r1, LCase(TextBox1.Text), Anf1)
                If p1 > 0 Then
                    r1 = InStr(p1, LCase(TextBox1.Text), "src=")
                    If r1 > 0 Then
                        ' The value is taken to run from the first double quote after "src=" to
                        ' the next double quote.
                        p1 = InStr(r1, TextBox1.Text, Chr(34))
                        If p1 > 0 Then
                            p1 = p1 + 1
                            ' An empty src ("") is skipped. r1 still points at its "src=", so the
                            ' next search for `<img ` moves on to the following tag.
                            If Mid(TextBox1.Text, p1, 1) = Chr(34) Then GoTo naechster1
                            ' r2 is the position of the opening quote, and p2 (set below) that of
                            ' the closing quote, so the splice keeps both quotes.
                            r2 = p1 - 1
                            r1 = InStr(p1, TextBox1.Text, Chr(34))
                            If r1 <= 0 Then Exit Do
                            p2 = r1
                            tstr = Mid(TextBox1.Text, p1, r1 - p1)
                            ' A src starting with "file:", with a drive letter such as "C:" or with
                            ' the platform's separator is already local and left unchanged.
                            If LCase(Strings.Left(tstr, 5)) <> "file:" And Mid(tstr, 2, 1) <> ":" And Strings.Left(tstr, 1) <> IO.Path.DirectorySeparatorChar Then
                                ' A src without http: or https: is treated as relative and is
                                ' joined to a base address that the user enters.
                                If LCase(Strings.Left(tstr, 5)) <> "http:" And LCase(Strings.Left(tstr, 6)) <> "https:" Then
                                    ' The found flag makes the base-address dialog appear only
                                    ' once; every later relative src reuses the same WebAdresse.
                                    If found = True Then
                                        found = False
                                        ' When Vordergrund is 1, the form is taken out of the
                                        ' topmost layer while the dialog is open and put back
                                        ' afterwards.
                                        If Vordergrund = 1 Then Me.TopMost = False
                                        frmWebAdresse.ShowDialog()
                                        If Vordergrund = 1 Then Me.TopMost = True
                                        ' An empty base address ends the whole scan. Sources
                                        ' already rewritten are kept, and no further tags are
                                        ' processed.
                                        If WebAdresse.Length = 0 Then Exit Do
                                    End If
                                    tstr = WebAdresse & "/" & tstr
                                    If tstr.ToLower.StartsWith("http://") = False And tstr.ToLower.StartsWith("https://") = False Then tstr = "http://" & tstr
                                End If
                                ' A result starting with !Fehler! means the download failed; that
                                ' src is left as it was, and the search goes on from its closing
                                ' quote.
                                linkadr = PicDownload(tstr)
                                If Strings.Left(linkadr, 8) = "!Fehler!" Then
                                    ' errstr is overwritten on each failure, so the final message
                                    ' names the count but only the last error's text.
                                    errcnt += 1 : errstr = Mid(linkadr, 9)
                                    GoTo naechster1
                                End If
                                tstr = "file://" & pfad & linkadr
                                ' Worked case: with the opening quote at 20 and a new 30-character
                                ' value, positions 21 to 50 hold the value and the closing quote
                                ' moves to 51, which is r2 + Len(tstr) + 1.
                                TextBox1.Text = Strings.Left(TextBox1.Text, r2) & tstr & Mid(TextBox1.Text, p2)
                                ' The next search starts at the new closing quote.
                                r1 = r2 + Len(tstr) + 1
                                cnt += 1
                            End If
                        End If
                    Else
                        ' No src follows, so no later image has one to rewrite.
                        Exit Do
                    End If
                End If
naechster1:
            Loop While p1 <> 0
            ' OpenNew(False) followed by Write replaces the page with the rewritten markup.
            ' Waiting for Complete makes sure the page has loaded before TextBox1 is restored.
            If cnt > 0 Then
                WebBrowser1.Document.OpenNew(False)
                WebBrowser1.Document.Write(TextBox1.Text)
                Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                    Application.DoEvents()
                Loop
            End If
            TextBox1.Text = texta
            If errcnt > 0 Then
                If Len(errstr) > 0 Then
                    errstr = Trim(Str(errcnt)) & " Bild(er) konnte(n) nicht lokal gespeichert werden!" & vbNewLine & vbNewLine & "Fehler: " & errstr
                Else
                    errstr = Trim(Str(errcnt)) & " Bild(er) konnte(n) nicht lokal gespeichert werden!"
                End If
                MsgBox(errstr, MsgBoxStyle.Information, "Hinweis")
            End If
        Catch ex As Exception
            ' Any exception drops all rewrites that have not yet been written back, restores
            ' TextBox1 and shows one general notice.
            TextBox1.Text = texta
            MsgBox("Beim Herunterladen und neu verlinken der Bilder ist ein Fehler aufgetreten.", MsgBoxStyle.Information, "Hinweis")
        End Try
    End Sub
    ''' <summary>
    ''' This returns the saved file name, which is the last "/" or "\" segment of the address, with a
    ''' running number where the picture folder already holds that name. It returns an empty
    ''' string when the address ends in "/", or "!Fehler!" plus the message on any failure.
    ''' </summary>
    Public Function PicDownload(ByVal LinkAddress As String) As String
        Dim tstr As String, fstr As String, fname As String
        Dim pfad As String
        Dim nr As Integer
        tstr = Trim(LinkAddress)
        Try
            Dim SplitWebAdress() As String
            ' Cuts the last character from PfadBilder, as in PicInsert, and creates the folder on
            ' first use after telling the user.
            pfad = Replace(Strings.Left(PfadBilder, Len(PfadBilder) - 1), "\", IO.Path.DirectorySeparatorChar)
            Dim fs = My.Computer.FileSystem
            If fs.DirectoryExists(pfad) = False Then
                MsgBox("Folgendes Verzeichnis wird für das Speichern von Bildern angelegt:" & vbNewLine & vbNewLine & pfad, MsgBoxStyle.Information, "Hinweis")
                fs.CreateDirectory(pfad)
            End If
            ' Backslashes count as separators too, so "C:\pics\a.gif" and "host/pics/a.gif" both
            ' give "a.gif".
            SplitWebAdress = Split(Replace(LinkAddress, "\", "/"), "/")
            If Len(SplitWebAdress(UBound(SplitWebAdress))) > 0 Then
                fstr = SplitWebAdress(UBound(SplitWebAdress))
            Else
                fstr = ""
                Return (fstr)
            End If
            ' A name already taken, as by a picture of the same name from another folder, gets a
            ' running number before its ending, so "bild_2.png" follows "bild.png".
            fname = fstr : nr = 1
            ' fname keeps the original name, so each attempt is built fresh: bild_2.png and then
            ' bild_3.png, never bild_2_3.png.
            Do While fs.FileExists(pfad & IO.Path.DirectorySeparatorChar & fstr)
                nr += 1
                fstr = IO.Path.GetFileNameWithoutExtension(fname) & "_" & nr & IO.Path.GetExtension(fname)
            Loop
            ' An address without a scheme is fetched over plain http.
            If tstr.ToLower.StartsWith("http://") = False And tstr.ToLower.StartsWith("https://") = False Then tstr = "http://" & tstr
            Dim webClient As New Net.WebClient
            ' The whole response is read into memory and decoded as an image. Data that is not an
            ' image throws, and that error is returned in the !Fehler! form.
            Dim imageStream As New MemoryStream(webClient.DownloadData(tstr))
            PictureBox3.Image = Image.FromStream(imageStream)
            ' The check is on the exact last four characters. Only names ending in lowercase .png
            ' or .gif are saved in those formats; every other name is written as JPEG under its
            ' own name.
            If Strings.Right(fstr, 4) = ".png" Then
                PictureBox3.Image.Save(pfad & IO.Path.DirectorySeparatorChar & fstr, System.Drawing.Imaging.ImageFormat.Png)
            Else
                If Strings.Right(fstr, 4) = ".gif" Then
                    PictureBox3.Image.Save(pfad & IO.Path.DirectorySeparatorChar & fstr, System.Drawing.Imaging.ImageFormat.Gif)
                Else
                    PictureBox3.Image.Save(pfad & IO.Path.DirectorySeparatorChar & fstr, System.Drawing.Imaging.ImageFormat.Jpeg)
                End If
            End If
            PictureBox3.Image.Dispose()
            PictureBox3.Image = Nothing
            imageStream.Dispose() : webClient.Dispose()
        Catch ex As Exception
            ' Every failure, from creating the folder to saving, gives the marker plus the
            ' message, and the caller PicLinkCheck tests for that marker.
            fstr = "!Fehler!" & ex.Message
        End Try
        Return (fstr)
    End Function

    ''' <summary>
    ''' While the editor is active, RTextUpdate runs first; then the box's checked state is stored
    ''' in AuswahlGS1. CheckBox2Suchen does the same for AuswahlGS2.
    ''' </summary>
    Private Sub CheckBox1Suchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1Suchen.Click
        If EditorActive = True Then RTextUpdate()
        If CheckBox1Suchen.Checked = True Then
            AuswahlGS1 = True
        Else
            AuswahlGS1 = False
        End If
    End Sub
    Private Sub CheckBox2Suchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2Suchen.Click
        If EditorActive = True Then RTextUpdate()
        If CheckBox2Suchen.Checked = True Then
            AuswahlGS2 = True
        Else
            AuswahlGS2 = False
        End If
    End Sub
    ''' <summary>
    ''' Decides whether the hit of length Länge at 1-based FoundPos stands alone: each neighbour
    ''' that exists must be a character listed in Satzzeichen.
    ''' </summary>
    Private Function Checkit(ByRef txt As String, ByRef FoundPos As Integer, ByRef Länge As Short) As Boolean
        If Len(txt) >= 2 Then
            ' txt is ByRef, so removing a trailing line break also changes the caller's string. A
            ' hit just before that break then counts as ending at the last character.
            If Strings.Right(txt, 2) = vbNewLine Then txt = Strings.Left(txt, Len(txt) - 2)
        End If
        ' A hit ending at the last character needs only the character before it in Satzzeichen,
        ' or none at the start.
        If FoundPos + Länge - 1 = Len(txt) Then
            If FoundPos = 1 OrElse InStr(Satzzeichen, Mid(txt, FoundPos - 1, 1)) > 0 Then
                Checkit = True
            Else
                Checkit = False
            End If
        Else
            ' A hit at position 1 that does not reach the end is checked only on the character
            ' after it.
            If FoundPos = 1 And Len(txt) >= FoundPos + Länge Then
                If InStr(Satzzeichen, Mid(txt, FoundPos + Länge, 1)) > 0 Then
                    Checkit = True
                Else
                    Checkit = False
                End If
            Else
                ' For a hit in the middle, both neighbours are checked. In "the cat sat" with
                ' FoundPos 5 and Länge 3, characters 4 and 8 are spaces, so the result is True
                ' when Satzzeichen contains a space.
                If Len(txt) >= FoundPos + Länge Then
                    If InStr(Satzzeichen, Mid(txt, FoundPos - 1, 1)) > 0 And InStr(Satzzeichen, Mid(txt, FoundPos + Länge, 1)) > 0 Then
                        Checkit = True
                    Else
                        Checkit = False
                    End If
                Else
                    ' Reached when the hit runs past the end of the trimmed text; then only the
                    ' character before it is checked.
                    If InStr(Satzzeichen, Mid(txt, FoundPos - 1, 1)) > 0 Then
                        Checkit = True
                    Else
                        Checkit = False
                    End If
                End If
            End If
        End If
    End Function

End Class
