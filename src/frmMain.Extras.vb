Imports System.ComponentModel
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports Ionic.Zip
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' Ermittelt und übernimmt die Einstellungen der Symbolleisten
    Private Sub TimerToolbar_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerToolbar.Tick
        ' On Error Resume Next makes any failing DOM call, for example while the document is only
        ' partly built, skip just that statement, so a tick never raises an error.
        On Error Resume Next

        ' Static keeps the counter between ticks, but the For loop always restarts it at 0, so no
        ' count carries over from one tick to the next.
        Static i As Short

        ' The buttons are only polled while editing; outside edit mode ToolbarUpdate has already
        ' disabled ToolStrip3 as a whole.
        If Not EditorActive Then Exit Sub

        ' The whole poll is skipped while the browser is busy, because the DOM command queries are
        ' unreliable then.
        If WebBrowser1.IsBusy = False Then
            ' Indices 0 to 13 walk two parallel arrays: buttonCmds holds the command names passed
            ' to queryCommand*, and buttonNames holds the item keys in ToolStrip3. Both need at
            ' least 14 entries in matching order.
            For i = 0 To 13
                ' A command the DOM does not support leaves its button exactly as it was.
                If WebBrowser1.Document.DomDocument.queryCommandSupported(buttonCmds(i)) = True Then
                    If WebBrowser1.Document.DomDocument.queryCommandEnabled(buttonCmds(i)) = True Then
                        ' Index 11 does not use the generic checked-state handling below; its
                        ' enabled state depends on what is selected.
                        If i = 11 Then
                            'Tabellenschaltfläche
                            If WebBrowser1.Document.DomDocument.selection.type = "Text" Then
                                ' Text ist markiert
                                Dim range = WebBrowser1.Document.DomDocument.selection.createRange()
                                ' InStr returns 0 when the text is absent, so the button is
                                ' enabled only when the selected HTML holds neither an internal
                                ' link marker nor an anchor made by ToolStripButtonAnchor.
                                If InStr(range.HTMLText, "bookme:{{") = 0 And InStr(range.HTMLText, "name=bookme_anchor") = 0 Then
                                    ToolStrip3.Items(buttonNames(i)).Enabled = True
                                Else
                                    ToolStrip3.Items(buttonNames(i)).Enabled = False
                                End If
                            ElseIf WebBrowser1.Document.DomDocument.selection.type = "Control" Then
                                ' Etwas anderes als Text ist markiert, das Tabellenbutton aktivieren
                                ToolStrip3.Items(buttonNames(i)).Enabled = True
                            Else
                                ' Kein Text ist markiert, das Tabellenbutton deaktivieren
                                ToolStrip3.Items(buttonNames(i)).Enabled = False
                            End If
                        ElseIf i = 13 Then
                            ' Index 13 needs a text selection that is not inside a link (an
                            ' enabled UnLink command means it is), and it needs epubVorlage = 0,
                            ' which LadeDatei sets when the first document lacks the epub marker.
                            If WebBrowser1.Document.DomDocument.selection.type = "Text" Then
                                If WebBrowser1.Document.DomDocument.queryCommandEnabled("UnLink") = True Then
                                    ToolStrip3.Items(buttonNames(i)).Enabled = False
                                ElseIf epubVorlage = 0 Then
                                    ToolStrip3.Items(buttonNames(i)).Enabled = True
                                Else
                                    ToolStrip3.Items(buttonNames(i)).Enabled = False
                                End If
                            Else
                                ' Kein Text markiert
                                ToolStrip3.Items(buttonNames(i)).Enabled = False
                            End If
                        Else
                            ' Every other supported, enabled command is treated as a toggle: the
                            ' button is enabled and its Checked state mirrors queryCommandState at
                            ' the caret or selection.
                            ToolStrip3.Items(buttonNames(i)).Enabled = True
                            If WebBrowser1.Document.DomDocument.queryCommandState(buttonCmds(i)) = True Then
                                CType(ToolStrip3.Items(buttonNames(i)), ToolStripButton).Checked = True
                            Else
                                CType(ToolStrip3.Items(buttonNames(i)), ToolStripButton).Checked = False
                            End If
                        End If
                    Else
                        ' A command that is supported but currently unavailable greys out its
                        ' button.
                        ToolStrip3.Items(buttonNames(i)).Enabled = False
                    End If
                End If
            Next i

            ' These buttons are not in the arrays. When an element rather than text is selected,
            ' inserting an internal link, a table or a line is blocked.
            If WebBrowser1.Document.DomDocument.selection.type = "Control" Then
                ToolStripButtonInternalLink.Enabled = False
                ToolStripButtonTable.Enabled = False
                ToolStripButtonLine.Enabled = False
            Else
                ' Internal link insertion stays disabled while LinkNumber is 0.
                If LinkNumber = 0 Then
                    ToolStripButtonInternalLink.Enabled = False
                Else
                    ToolStripButtonInternalLink.Enabled = True
                End If
                ToolStripButtonTable.Enabled = True
                ToolStripButtonLine.Enabled = True
            End If

            ' The font combos are synced on every tick; UpdateFontCombos returns early while a
            ' drop-down is open, so an open list is not overwritten.
            UpdateFontCombos()

        End If

    End Sub

    Private Sub TabelleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TabelleToolStripMenuItem.Click
        ToolStripButtonTable_Click(sender, e)
    End Sub

    Private Sub DruckvorschauToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DruckvorschauToolStripMenuItem.Click
        ' If no node is selected, the title assignment fails and is skipped, and the preview still
        ' opens.
        On Error Resume Next
        ' The tree node text becomes the document title, so the print preview shows the chapter
        ' name.
        WebBrowser1.Document.Title = TreeView1.SelectedNode.Text
        ' Lets the title change be processed before the modal preview dialog opens.
        Application.DoEvents()
        WebBrowser1.ShowPrintPreviewDialog()
        Application.DoEvents()
        ' After the preview, focus goes back to the browser when editing, otherwise to the tree.
        If EditorActive Then
            If WebBrowser1.Focused = False Then
                If WebBrowser1.CanFocus = True Then
                    WebBrowser1.Focus()
                End If
            End If
        Else
            TreeView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites htmltext in place, since it is ByRef. RTextUpdate calls it before storing the
    ''' edited text. Each placeholder is replaced by a current value, and Now is read separately for
    ''' each one.
    ''' </summary>
    Private Sub VariableEinsetzen(ByRef htmltext As String)

        Dim pta As Integer
        Dim ptb As Integer

        ' Short date: two-digit day and month and a four-digit year, separated by dots.
        Dim deutschesDatum As String = Format(Now, "dd.MM.yyyy")
        Dim zeit As String = Format(Now, "HH:mm:ss")

        htmltext = Replace(htmltext, "[Zeit]", zeit)
        htmltext = Replace(htmltext, "[Autor]", Autor)

        ' Start 1 and count 1 mean only the first charset declaration is rewritten,
        ' case-insensitively, to UTF-8, in the same way LadeDatei converts older files.
        htmltext = Replace(htmltext, "charset=ISO-8859-15"">", "charset=UTF-8"">", 1, 1, CompareMethod.Text)
        htmltext = Replace(htmltext, "charset=windows-1252"">", "charset=UTF-8"">", 1, 1, CompareMethod.Text)

        ' LCase is used only to find the match; the positions stay valid in the original text
        ' because LCase does not change the length.
        pta = InStr(LCase(htmltext), "href=""http")
        Do While pta > 0
            ' ptb is the closing '>' of the tag that starts at the link.
            ptb = InStr(pta, htmltext, ">")
            If ptb > 0 AndAlso ptb - pta + 1 > 10 Then
                ' The "target=" test is case-sensitive and only looks inside this tag, so a tag
                ' that already has a target is left alone.
                If InStr(Mid(htmltext, pta, ptb - pta + 1), "target=") = 0 Then
                    ' The attribute is inserted just before the '>', for example turning <a
                    ' href="http..."> into <a href="http..." target=_blank>.
                    htmltext = Mid(htmltext, 1, ptb - 1) & " target=_blank" & Mid(htmltext, ptb)
                End If
            End If
            ' The search resumes 14 characters on, past the 10-character match, so the same link
            ' is not found again. The insertion lies after the match, so pta stays valid.
            pta = InStr(pta + 14, LCase(htmltext), "href=""http")
        Loop

        ' Both the quoted and the unquoted form of the id attribute are accepted.
        pta = InStr(htmltext, "id=""BME_Changed")
        If pta = 0 Then pta = InStr(htmltext, "id=BME_Changed")
        If pta > 0 Then
            ptb = InStr(pta, htmltext, ">")
            If ptb > 0 Then
                pta = InStr(ptb, htmltext, "<")
                ' The element's existing text, running from its '>' to the next '<', is replaced
                ' by the date and time only when it is not empty. An element written as <span
                ' id=BME_Changed></span> therefore stays empty.
                If pta > ptb + 1 Then
                    htmltext = Mid(htmltext, 1, ptb) & deutschesDatum & " " & zeit & Mid(htmltext, pta)
                End If
            End If
            ' With the marker present, [Datum] gets the short numeric date; without it, [Datum]
            ' gets the long form with weekday and month name.
            htmltext = Replace(htmltext, "[Datum]", deutschesDatum)
        Else
            htmltext = Replace(htmltext, "[Datum]", Format(Now, "dddd, d. MMM yyyy"))
        End If

        Dim tmp As String
        ' Standardschrift is read by its first and last characters. The first is a 1-based size
        ' index into FontSizes, and the last is an index into FontNames, so "31" selects
        ' FontSizes(2) and FontNames(1). When the placeholder is directly followed by '">', it
        ' sits inside an attribute and becomes CSS; otherwise it becomes a basefont tag.
        If InStr(htmltext, "[Standardschrift]"">") > 0 Then
            tmp = "font-size:" & FontSizes(Val(Strings.Left(Standardschrift, 1)) - 1) & "pt; font-family:" & FontNames(Val(Strings.Right(Standardschrift, 1))) & ";"
        Else
            tmp = "<basefont size=""" & Strings.Left(Standardschrift, 1) & """ face=""" & FontNames(Val(Strings.Right(Standardschrift, 1))) & """>"
        End If
        htmltext = Replace(htmltext, "[Standardschrift]", tmp)
        htmltext = Replace(htmltext, "[PgmPfad]", My.Application.Info.DirectoryPath)
        htmltext = Replace(htmltext, "[PfadVorlagen]", PfadVorlagen)
        htmltext = Replace(htmltext, "[Jahr]", Format(Now, "yyyy"))
        htmltext = Replace(htmltext, "[Monat]", Format(Now, "MMM"))
        ' "%d" gives the day without a leading zero; a bare "d" would be read as the short-date
        ' standard format.
        htmltext = Replace(htmltext, "[Tag]", Format(Now, "%d"))

    End Sub

    Private Sub Löschen1ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles Löschen1ToolStripMenuItem1.Click
        KapitelOderDokumentLöschenToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonBackground_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripButtonBackground.MouseEnter
        ToolStripStatusLabel1.Text = "Hintergrundfarbe auswählen"
    End Sub

    Private Sub ToolStripButtonErweitern_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripButtonErweitern.MouseEnter
        ToolStripStatusLabel1.Text = "Alle Kapitel und Dokumente anzeigen"
    End Sub

    Private Sub ToolStripButtonReduzieren_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripButtonReduzieren.MouseEnter
        ToolStripStatusLabel1.Text = "Alle Kapitel und Dokumente unter der oberste Ebene anzeigen"
    End Sub

    ''' <summary>
    ''' Finds the highest existing bookme_anchorN number, then wraps the selected text in a new
    ''' anchor numbered one higher.
    ''' </summary>
    Private Sub ToolStripButtonAnchor_Click(sender As Object, e As EventArgs) Handles ToolStripButtonAnchor.Click

        Dim i As Integer
        Dim NextAnchor As Integer = 1

        ' HighestAnchor ermitteln

        If WebBrowser1.Document.GetElementsByTagName("A").Count > 0 Then
            Dim Elements As HtmlElementCollection = WebBrowser1.Document.GetElementsByTagName("A")
            For Each rawAnchor As HtmlElement In Elements
                Dim AName As String = rawAnchor.GetAttribute("name")
                ' The prefix test ignores case. Substring(13) takes everything after the
                ' 13-character prefix "bookme_anchor" and converts it to Integer on assignment.
                If AName IsNot Nothing And AName.Length <> 0 AndAlso AName.ToLower.StartsWith("bookme_anchor") Then
                    i = AName.Substring(13)
                    ' Existing anchors 1, 4 and 2 leave NextAnchor at 4, so the new one is 5. With
                    ' no anchors the start value 1 becomes 2.
                    If NextAnchor < i Then NextAnchor = i
                End If
            Next rawAnchor
        End If

        NextAnchor += 1
        Dim Range = WebBrowser1.Document.DomDocument.selection.createRange()
        ' Range.Text is plain text, so any formatting inside the selection is dropped. The
        ' ampersand is escaped first so that the &lt; and &gt; added later are not escaped twice.
        Dim OutText As String = "<A class=bmeAnchor name=bookme_anchor" & NextAnchor.ToString.TrimStart & ">" & Replace(Replace(Replace(Range.Text, "&", "&amp;"), "<", "&lt;"), ">", "&gt;") & "</A>"
        Range.pasteHTML(OutText)
        ' Pumps messages until the paste has been processed by the browser.
        While WebBrowser1.ReadyState <> Windows.Forms.WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

    Private Sub ToolStripButtonAnchor_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripButtonAnchor.MouseEnter
        ToolStripStatusLabel1.Text = "Markierten Text als Anker definieren"
    End Sub

    Private Sub AnkerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AnkerToolStripMenuItem.Click
        ' The selection type "None" means nothing is selected.
        If WebBrowser1.Document.DomDocument.selection.type = "None" Then
            MsgBox("Sie müssen zuerst einen Text markieren.", vbInformation, "Hinweis")
        Else
            ToolStripButtonAnchor_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text and returns them as uppercase hex pairs separated by
    ''' hyphens, in BitConverter.ToString format.
    ''' </summary>
    Private Function GetMD5Hash(sText As String) As String
        Dim oMD5 As New MD5CryptoServiceProvider
        oMD5.ComputeHash(Encoding.UTF8.GetBytes(sText))
        Return BitConverter.ToString(oMD5.Hash)
    End Function

    Private Sub BerechtigungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BerechtigungToolStripMenuItem.Click
        ' Pending edits are committed first, so the current text is stored before the flag
        ' changes.
        If EditorActive = True Then RTextUpdate()
        ' Toggles the file-wide read-only flag. LadeDatei sets NurLesen from the "!=!RO" marker in
        ' the file. Either way SaveIt is set and Save is enabled, so the change counts as unsaved.
        If NurLesen = 0 Then
            If MsgBox("Die Berechtigung bei allen Kapiteln und Dokumenten auf 'Nur Lesen' einschränken?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                NurLesen = 1
                ToolStripButtonCut.Enabled = False
                ToolStripButtonPaste.Enabled = False
                ToolStripButtonNewCap.Enabled = False
                ToolStripButtonNewDoc.Enabled = False
                ToolStripButtonIntLinkCopy.Enabled = False
                SpeichernToolStripMenuItem.Enabled = True
                ToolStripButtonSave.Enabled = True
                SaveIt = True
            End If
        Else
            If MsgBox("Die Einschränkung 'Nur Lesen' bei allen Kapiteln und Dokumenten aufheben?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                NurLesen = 0
                ToolStripButtonCut.Enabled = True
                ToolStripButtonPaste.Enabled = True
                ToolStripButtonNewCap.Enabled = True
                ToolStripButtonNewDoc.Enabled = True
                ToolStripButtonIntLinkCopy.Enabled = True
                SpeichernToolStripMenuItem.Enabled = True
                ToolStripButtonSave.Enabled = True
                SaveIt = True
            End If
        End If
    End Sub

    Private Sub WebBrowser1_StatusTextChanged(sender As Object, e As EventArgs) Handles WebBrowser1.StatusTextChanged
        ' An empty or "Fertig" status means the browser is idle, so a help hint is shown that
        ' depends on edit mode. Internal link targets are shown as a generic label instead of the
        ' raw link text.
        If WebBrowser1.StatusText.Length = 0 Or WebBrowser1.StatusText = "Fertig" Then
            If EditorActive Then
                ToolStripStatusLabel1.Text = "Drücken Sie F1 um Hilfe zu erhalten oder 'STRG-S' um die Änderungen zu speichern."
            Else
                ToolStripStatusLabel1.Text = "Drücken Sie F1 um Hilfe zu erhalten oder F5 um den Text zu bearbeiten."
            End If
        ElseIf WebBrowser1.StatusText.Contains("bookme:{{") Then
            ToolStripStatusLabel1.Text = "Interner Hyperlink"
        Else
            ToolStripStatusLabel1.Text = WebBrowser1.StatusText
        End If
    End Sub

    Private Sub LizenzToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LizenzToolStripMenuItem.Click
        With OpenFileDialog1
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "bmk"
            .DereferenceLinks = True
            .Filter = "BookME-Lizenzdatei (*.bmk)|*.bmk"
            .Multiselect = False
            .ShowHelp = False
            .ShowReadOnly = False
            .ReadOnlyChecked = False
            .Title = "Öffnen einer BookME-Lizenzdatei..."
            .FileName = ""
            .ValidateNames = True
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Try
                    If My.Computer.FileSystem.FileExists(.FileName) Then
                        ' Lizenz keeps only the file name; LizenzImportieren rebuilds the full
                        ' path from it under App\AppInfo.
                        Lizenz = System.IO.Path.GetFileName(.FileName)
                        Dim LizenzPath As String = My.Application.Info.DirectoryPath & "\App\AppInfo\" & Lizenz
                        ' The copy overwrites any license file of the same name.
                        My.Computer.FileSystem.CopyFile(.FileName, LizenzPath, True)
                        Application.DoEvents()
                        Sleep(1000)
                        LizenzImportieren()
                        WriteIni()
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' The file is expected to hold: an encrypted licensee line, CRLF, an encrypted logo link line,
    ''' CRLF, then image bytes. Both lines are decoded with EnDeCrypt using "#!" plus the first six
    ''' characters of the file name, so the key depends on the name. A name shorter than six
    ''' characters makes Substring throw, and the Catch shows the message.
    ''' </summary>
    Private Sub LizenzImportieren()
        Dim strLizenzPath As String = My.Application.Info.DirectoryPath & "\App\AppInfo\" & Lizenz
        Dim bytes As Byte()
        If My.Computer.FileSystem.FileExists(strLizenzPath) Then
            Try
                Dim fi As New FileInfo(strLizenzPath)
                bytes = IO.File.ReadAllBytes(strLizenzPath)

                Dim key As String = "#!" & Lizenz.Substring(0, 6)
                Dim s As String = Encoding.UTF8.GetString(bytes)

                Dim c1, c2 As Integer
                ' c1 is the 1-based position of CR, so Substring(0, c1 - 1) is the whole first
                ' line.
                c1 = InStr(s, vbCrLf)
                If c1 > 0 Then
                    frmAboutBox.LabelLicense.Text = "Lizensiert für " & EnDeCrypt(s.Substring(0, c1 - 1), key)
                    LizenzToolStripMenuItem.Visible = False
                    ' With c1 = 5 and c2 = 12, Substring(6, 5) takes the 1-based characters 7 to
                    ' 11, the text between the two CRLFs.
                    c2 = InStr(c1 + 2, s, vbCrLf)
                    If c2 > 0 Then
                        LogoLink = EnDeCrypt(s.Substring(c1 + 1, c2 - c1 - 2), key)
                    Else
                        LogoLink = "www.softwarehaus.example"
                    End If
                Else
                    ' Without any CRLF, the file is treated as unlicensed and the menu item stays
                    ' offered.
                    frmAboutBox.LabelLicense.Text = "Nicht lizensiert"
                    LizenzToolStripMenuItem.Visible = True
                End If

                ' The image is loaded only when a second line was found and the link differs from
                ' the default. Character positions from the decoded string are reused as byte
                ' offsets, which matches only while both text lines are single-byte in UTF-8.
                If LogoLink <> "www.softwarehaus.example" And c2 > 0 Then
                    Dim ImageBytes(bytes.Length - c2 - 1) As Byte
                    Array.Copy(bytes, c2 + 1, ImageBytes, 0, bytes.Length - c2 - 1)
                    Dim ms As New System.IO.MemoryStream(ImageBytes)
                    PictureBox1.Image = System.Drawing.Image.FromStream(ms)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
            End Try
        Else
            ' A configured license file that no longer exists is forgotten: Lizenz is cleared and
            ' written back so it is not looked for again.
            frmAboutBox.LabelLicense.Text = "Nicht lizensiert"
            LizenzToolStripMenuItem.Visible = True
            MsgBox("Die Lizenz '" & Lizenz & "' wurde nicht gefunden. Bitte wenden Sie sich an den Administrator.", vbInformation, Me.Text)
            Lizenz = ""
            WriteIni()
        End If

    End Sub

    ''' <summary>
    ''' Each UTF-16 character is XORed with the key character at the same position modulo the key
    ''' length. Applying it twice with the same key restores the text, so one function both encrypts
    ''' and decrypts. With an 8-character key, character 9 uses ky(1).
    ''' </summary>
    Private Function EnDeCrypt(ByVal txt As String, ByVal ky As String)
        Dim ch As New StringBuilder

        For i As Integer = 0 To txt.Length - 1
            ch.Append(ChrW(AscW(txt(i)) Xor AscW(ky(i Mod ky.Length))))
        Next
        Return ch.ToString
    End Function

    Private Sub ToolStripButtonLine_Click(sender As Object, e As EventArgs) Handles ToolStripButtonLine.Click
        HorizontaleLinieToolStripMenuItem_Click(sender, e)
    End Sub

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose. The base class is disposed in
        ' Finally, even if that step throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
