Option Strict Off
Option Explicit On

Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Click handler for the page in read mode, attached in WebBrowser1_DocumentCompleted. Links
    ''' carrying the "bookme:{{" marker select a node in TreeView1. Other links are handed to the
    ''' shell. Links whose href contains "#bookme_anchor" are left to the browser.
    ''' </summary>
    Public Sub HandleWB1_click(sender As Object, e As EventArgs)
        StatuszeileAktualisieren()

        ' In the editor a click only places the caret, so no link is followed.
        If EditorActive = True Then Exit Sub

        ' Any runtime error in the steps below lands at Errhandler, which shows the
        ' invalid-address message.
        On Error GoTo Errhandler

        If WebBrowser1.Document.ActiveElement.TagName = "A" Then
            ' This returns before the default action is cancelled, so the browser follows the
            ' anchor itself.
            If WebBrowser1.Document.ActiveElement.GetAttribute("href").Contains("#bookme_anchor") Then
                Exit Sub
            End If

            ' Cancels the browser's own navigation, so the page stays put and the code below
            ' decides what the click does.
            WebBrowser1.Document.DomDocument.parentWindow.event.returnValue = False

            ' DoEvents keeps the message loop running while waiting, so other events can run
            ' inside this handler.
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While

            If InStr(WebBrowser1.Document.ActiveElement.OuterHtml, "bookme:{{") > 0 Then

                Dim HE As String = WebBrowser1.Document.ActiveElement.OuterHtml
                Dim I As Integer = InStr(HE, "bookme:{{")
                ' "bookme:{{" is 9 characters long, so I + 9 is the first character after it. If
                ' the marker starts at position 20, the key is read from positions 29 to 33. It is
                ' shorter only if the text ends first.
                Dim Suche As String = Mid(HE, I + 9, 5)
                Dim NodeName As String = ""

                Cursor.Current = Cursors.WaitCursor

                ' Only top-level nodes are iterated here. The loop stops at the first one after
                ' which AlleNodesDurchsuchen has left NodeName non-empty.
                For Each tn As TreeNode In TreeView1.Nodes
                    AlleNodesDurchsuchen(tn, Suche, NodeName)
                    If NodeName.Length > 0 Then Exit For
                Next
                Cursor.Current = Cursors.Default

                If NodeName = "" Then
                    MsgBox("Der interne Hyperlink enthält keine gültige Adresse." & vbCr & vbCr & _
                           "Eventuell wurde das betreffende Kapitel oder Dokument gelöscht.")
                    Exit Sub
                Else
                    ' Find with True searches every level by node Name, and only the first match
                    ' is used.
                    Dim Nodes As TreeNode() = TreeView1.Nodes.Find(NodeName, True)
                    ' UBound of an empty result is -1, so this skips the selection when no node
                    ' has that name.
                    If UBound(Nodes) > -1 Then
                        TreeView1.SelectedNode = Nodes(0)
                        TreeView1.SelectedNode.EnsureVisible()
                        WebBrowser1.Update()
                        ' TreeMarks is used as a ring. With UBound 9, the eleventh jump wraps
                        ' TreeCtr to 0 and overwrites the oldest entry. TreeSelect then points at
                        ' the slot just written.
                        TreeCtr = TreeCtr + 1
                        If TreeCtr > UBound(TreeMarks) Then TreeCtr = 0
                        TreeMarks(TreeCtr) = TreeView1.SelectedNode.Name
                        TreeSelect = TreeCtr
                    End If
                End If

            Else

                Dim S As String = WebBrowser1.Document.ActiveElement.OuterHtml
                ' The address is the first quoted value from href= on, not that of an attribute before it.
                Dim I As Integer = InStr(InStr(LCase(S), "href=") + 1, S, """")
                ' A zero here means no double quote follows href=, for example in a single-quoted
                ' or unquoted attribute.
                If I = 0 Then
                    MsgBox("Der Hyperlink enthält keine gültige Adresse.")
                    Exit Sub
                End If
                Dim I2 As Integer = InStr(I + 1, S, """")
                If I2 = 0 Then
                    MsgBox("Der Hyperlink enthält keine gültige Adresse.")
                    Exit Sub
                End If
                Dim Lnk As String = Mid(S, I + 1, I2 - I - 1)
                ' Addresses of 7 characters or fewer are not opened and no message is shown.
                If Lnk.Length > 7 Then
                    If LCase(Strings.Left(Lnk, 7)) = "file://" Then
                        Lnk = """" & Mid(Lnk, 8) & """"
                    End If
                    ' Other addresses, such as http ones, are passed unchanged to the shell to
                    ' open.
                    System.Diagnostics.Process.Start(Lnk)
                End If
            End If

        End If

        ' Leaves before the error label so a successful click shows no message.
        Exit Sub

Errhandler:
        MsgBox("Der Hyperlink enthält keine gültige Adresse.")

    End Sub

    ''' <summary>
    ''' Switches WebBrowser1 into the editor. It rewrites the page from RText(RTextPtr) and turns on
    ''' designMode. It then either selects the placeholder text or returns to the previous scroll
    ''' position. It is reached from F5 in PreviewKeyDown and from ListView1_KeyDown.
    ''' </summary>
    Private Sub WBEditMode()
        Dim LScroll As Integer

        TreeView1.TabStop = False
        WebBrowser1.TabStop = False

        ' Read before the document is rewritten, because OpenNew and Write start a fresh page. The
        ' value is restored only when no placeholder is found.
        LScroll = WebBrowser1.Document.Body.ScrollTop

        ' Set before the rewrite, so DocumentCompleted and HandleWB1_click already see the editor
        ' as active.
        EditorActive = True
        TimerToolbar.Enabled = True
        ToolStripStatusLabel2.Text = "Editor aktiv"
        StatuszeileAktualisieren()
        ToolStripButtonUndo.Enabled = True
        ToolStripButtonRedo.Enabled = True
        ToolStripButtonBackground.Enabled = True
        ToolStripButtonLine.Enabled = True
        RückgängigToolStripMenuItem.Enabled = True
        WiederholenToolStripMenuItem.Enabled = True

        ' The inserted text, lower-cased, contains "css>a.bmeanchor", so the style is added at
        ' most once to each stored text.
        If InStr(RText(RTextPtr).ToLower, "css>a.bmeanchor") = 0 Then
            ' Start 1, count 1 and CompareMethod.Text insert before the first </HEAD> in any
            ' letter case. Text without </HEAD> is left unchanged.
            RText(RTextPtr) = Replace(RText(RTextPtr), "</HEAD>", "<STYLE type=text/css>a.bmeAnchor { background-color:#4682b4; color:white; }</STYLE>" & vbCrLf & "</HEAD>", 1, 1, CompareMethod.Text)
        End If

        ' True replaces the current history entry instead of adding a new one.
        WebBrowser1.Document.OpenNew(True)

        WebBrowser1.Document.Write(RText(RTextPtr))
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While

        ' designMode makes the whole document editable. The following wait lets the switch finish
        ' before a text range is taken.
        WebBrowser1.Document.DomDocument.designMode = "On"
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
        Dim SelRange As Object = WebBrowser1.Document.DomDocument.body.createtextrange
        ' If the placeholder is still on the page, it is selected and scrolled to, so typing
        ' replaces it.
        If SelRange.findText("Hier Text eingeben...") = True Then
            SelRange.Select(True)
            SelRange.scrollIntoView(True)
            Sleep(50)
        Else
            ' Collapses the range to its end point; the view then goes back to the scroll offset
            ' saved before the rewrite.
            SelRange.collapse(False)
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
            WebBrowser1.Document.Body.ScrollTop = LScroll
        End If

    End Sub

    ''' <summary>
    ''' Sets DHTMLEditInitialized each time a page finishes loading. In read mode it attaches
    ''' HandleWB1_click to the new document, since a handler attached to an earlier document does
    ''' not carry over.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(sender As Object, _
                                              e As WebBrowserDocumentCompletedEventArgs) _
                                              Handles WebBrowser1.DocumentCompleted

        DHTMLEditInitialized = True
        If EditorActive = False Then
            WebBrowser1.Document.AttachEventHandler("onclick", AddressOf HandleWB1_click)
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While

        End If

        StatuszeileAktualisieren()

    End Sub

    Private Sub WebBrowser1_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) _
                                                                                 Handles WebBrowser1.PreviewKeyDown
        ' Errors are skipped statement by statement, so a failed DOM call or file delete does not
        ' stop the key handling.
        On Error Resume Next

        If e.KeyCode = Keys.F1 Then
            e.IsInputKey = True
            ToolStripButtonHelp_Click(sender, New System.EventArgs)
        ElseIf e.KeyCode = Keys.F5 Then ' Toggle modes
            e.IsInputKey = True
            ' The read-only check comes first, so with NurLesen = 1 F5 neither enters the editor
            ' nor runs RTextUpdate.
            If NurLesen = 1 Then Exit Sub
            If EditorActive = True Then
                RTextUpdate()
                TreeView1.SelectedNode.EnsureVisible()
                Exit Sub
            End If
            WBEditMode()
            Exit Sub
        End If

        ' A picture can be selected only in the editor, so Delete on it is handled there; outside
        ' the editor nothing else is done here.
        If EditorActive = False Or e.KeyCode = Keys.Delete Then
            If e.KeyCode = Keys.Delete And EditorActive Then
                ' A "Control" selection is a selected element such as a picture, not a text span.
                If WebBrowser1.Document.DomDocument.selection.type = "Control" Then
                    e.IsInputKey = True
                    Dim cntrl = WebBrowser1.Document.DomDocument.selection.createRange
                    If Strings.Left(LCase(cntrl.commonParentElement.outerHTML), 5) = "<img " Then
                        Dim Pic As String = cntrl.commonParentElement.outerHTML
                        ' For <img src="C:\p.png">, P1 becomes 6 and then 10. P2 becomes 11, the
                        ' closing quote puts P1 at 19, and Mid gives C:\p.png. P1 is reused for
                        ' the closing quote.
                        Dim P1 As Short = InStr(LCase(Pic), "src=")
                        If P1 > 0 Then
                            P1 = P1 + 4
                            Dim P2 As Short = InStr(P1, Pic, """")
                            If P2 > 0 Then
                                P2 = P2 + 1
                                P1 = InStr(P2, Pic, """")
                                If P1 > 0 Then
                                    Pic = Mid(Pic, P2, P1 - P2)
                                    ' Only local sources are offered for deletion: a file: scheme,
                                    ' a drive letter with ":" as the second character, or a
                                    ' leading separator. http: has its colon at position 5, so web
                                    ' images are skipped.
                                    If Strings.Left(LCase(Pic), 5) = "file:" Or Mid(Pic, 2, 1) = ":" Or Strings.Left(Pic, 1) = IO.Path.DirectorySeparatorChar Then
                                        ' Answering No deletes the file from disk. With either
                                        ' answer, the element itself is removed from the page
                                        ' below.
                                        If MsgBox("Soll das Bild '" & Pic & "'" & vbCr & "zur weiteren Verwendung gespeichert bleiben?", _
                                                  MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.No Then
                                            ' A file URL names the file after its scheme, as in the exports.
                                            If Strings.Left(LCase(Pic), 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                                                Pic = Mid(Pic, 9)
                                            ElseIf Strings.Left(LCase(Pic), 7) = "file://" Then
                                                Pic = Mid(Pic, 8)
                                            End If
                                            ' Only %20 is turned back into a space; other percent
                                            ' escapes stay as written.
                                            Kill(Replace(Pic, "%20", " "))
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' This runs for every Control selection, picture or not, and only after the
                    ' file prompt above.
                    WebBrowser1.Document.ExecCommand("Delete", False, Nothing)
                End If
            End If
            ' Outside the editor every key other than F1 and F5 ends here, so the Ctrl shortcuts
            ' below act only while editing.
            Exit Sub
        End If

        If e.Control Then ' Ctrl key combination

            If e.KeyCode = Keys.S Then
                e.IsInputKey = True
                RTextUpdate()
                TreeView1.SelectedNode.EnsureVisible()

            ElseIf e.KeyCode = Keys.V Then ' Ctrl-V
                e.IsInputKey = True
                ' Images bypass the browser's Paste command and go to PicInsert.
                If Clipboard.ContainsImage Then
                    PicInsert()
                Else
                    If Clipboard.ContainsText(TextDataFormat.Html) Then
                        ' HTML containing an iframe returns without pasting anything.
                        If Clipboard.GetText(TextDataFormat.Html).ToLower.Contains("<iframe") Then
                            Exit Sub
                        ElseIf epubVorlage = 1 Then
                            ' Round-tripping through TextBox1 replaces the clipboard with its
                            ' plain text alone, so Paste below inserts no formatting.
                            TextBox1.Text = Clipboard.GetText
                            Clipboard.SetText(TextBox1.Text)
                        End If
                    End If

                    WebBrowser1.Document.ExecCommand("Paste", False, Nothing)

                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                    ' PicLinkCheck runs after the paste has finished loading, and only when
                    ' epubVorlage is 0.
                    If epubVorlage = 0 Then
                        PicLinkCheck()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets up the context menu before it opens. In the editor, item states follow the browser's
    ''' queryCommandEnabled results. In read mode the editing items are disabled or hidden.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, _
                                          e As CancelEventArgs) _
                                          Handles ContextMenuStrip1.Opening
        ' A failing DOM query does not stop the remaining items from being set.
        On Error Resume Next

        If EditorActive = True Then
            EditierenToolStripMenuItem.Text = "Speichern"

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("Cut") = True Then
                Ausschneiden2ToolStripMenuItem1.Enabled = True
            Else
                Ausschneiden2ToolStripMenuItem1.Enabled = False
            End If

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("Copy") = True Then
                Kopieren2ToolStripMenuItem1.Enabled = True
            Else
                Kopieren2ToolStripMenuItem1.Enabled = False
            End If

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("Paste") = True Then

                ' With epubVorlage other than 0, normal Paste stays off while the plain-text paste
                ' item can still be enabled.
                If epubVorlage = 0 Then
                    Einfügen2ToolStripMenuItem1.Enabled = True
                Else
                    Einfügen2ToolStripMenuItem1.Enabled = False
                End If

                TextBox1.Text = Clipboard.GetText
                If TextBox1.Text.Length = 0 Then
                    NurTextEinfügen2ToolStripMenuItem1.Enabled = False
                Else
                    NurTextEinfügen2ToolStripMenuItem1.Enabled = True
                End If
                ' Inserting an internal link needs LinkNumber other than 0. It is also blocked
                ' when Unlink is enabled or a control is selected.
                If LinkNumber = 0 Then
                    InternenHyperlinkEinfügen2ToolStripMenuItem1.Enabled = False
                Else
                    If WebBrowser1.Document.DomDocument.queryCommandEnabled("Unlink") = True Then
                        InternenHyperlinkEinfügen2ToolStripMenuItem1.Enabled = False
                    Else
                        InternenHyperlinkEinfügen2ToolStripMenuItem1.Enabled = True
                    End If
                    If WebBrowser1.Document.DomDocument.selection.type = "Control" Then _
                                                           InternenHyperlinkEinfügen2ToolStripMenuItem1.Enabled = False
                End If
            Else
                ' Paste may report disabled while an image is on the clipboard; the item stays
                ' usable because Ctrl+V inserts images through PicInsert.
                If Clipboard.ContainsImage Then
                    Einfügen2ToolStripMenuItem1.Enabled = True
                Else
                    Einfügen2ToolStripMenuItem1.Enabled = False
                End If
                NurTextEinfügen2ToolStripMenuItem1.Enabled = False
                InternenHyperlinkEinfügen2ToolStripMenuItem1.Enabled = False
            End If

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("SelectAll") = True Then
                AllesMarkieren2ToolStripMenuItem1.Enabled = True
            Else
                AllesMarkieren2ToolStripMenuItem1.Enabled = False
            End If

            ToolStripSeparator36.Visible = True
            Schrift2ToolStripMenuItem1.Visible = True
            Hyperlink2ToolStripMenuItem1.Visible = True
            Bild2ToolStripMenuItem1.Visible = True
            HGFToolStripMenuItem1.Visible = True

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("FontName") = True Then
                Schrift2ToolStripMenuItem1.Enabled = True
            Else
                Schrift2ToolStripMenuItem1.Enabled = False
            End If

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("Unlink") = True Then

                If WebBrowser1.Document.DomDocument.selection.type = "Text" Then

                    Dim range = WebBrowser1.Document.DomDocument.selection.createRange
                    ' A text selection that already holds an internal link marker cannot get a
                    ' hyperlink through this item.
                    If InStr(range.HTMLText, "bookme:{{") = 0 Then
                        Hyperlink2ToolStripMenuItem1.Enabled = True
                    Else
                        Hyperlink2ToolStripMenuItem1.Enabled = False
                    End If
                    Bild2ToolStripMenuItem1.Enabled = False

                ElseIf WebBrowser1.Document.DomDocument.selection.type = "Control" Then
                    Hyperlink2ToolStripMenuItem1.Enabled = True
                    Bild2ToolStripMenuItem1.Enabled = True
                Else
                    Hyperlink2ToolStripMenuItem1.Enabled = False
                    Bild2ToolStripMenuItem1.Enabled = False
                End If

            Else

                ' Without a link at the selection, these two items mirror their toolbar buttons.
                If ToolStripButtonPic.Enabled = True Then
                    Bild2ToolStripMenuItem1.Enabled = True
                Else
                    Bild2ToolStripMenuItem1.Enabled = False
                End If
                If ToolStripButtonHyperlink.Enabled = True Then
                    Hyperlink2ToolStripMenuItem1.Enabled = True
                Else
                    Hyperlink2ToolStripMenuItem1.Enabled = False
                End If
            End If
        Else
            EditierenToolStripMenuItem.Text = "Editieren"

            Ausschneiden2ToolStripMenuItem1.Enabled = False

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("Copy") = True Then
                Kopieren2ToolStripMenuItem1.Enabled = True
            Else
                Kopieren2ToolStripMenuItem1.Enabled = False
            End If

            Einfügen2ToolStripMenuItem1.Enabled = False
            NurTextEinfügen2ToolStripMenuItem1.Enabled = False
            InternenHyperlinkEinfügen2ToolStripMenuItem1.Enabled = False

            If WebBrowser1.Document.DomDocument.queryCommandEnabled("SelectAll") = True Then
                AllesMarkieren2ToolStripMenuItem1.Enabled = True
            Else
                AllesMarkieren2ToolStripMenuItem1.Enabled = False
            End If

            ToolStripSeparator36.Visible = False
            Schrift2ToolStripMenuItem1.Visible = False
            Hyperlink2ToolStripMenuItem1.Visible = False
            Bild2ToolStripMenuItem1.Visible = False
            HGFToolStripMenuItem1.Visible = False
        End If

        ' Any NurLesen other than 0 disables the edit toggle in both modes.
        If NurLesen = 0 Then
            EditierenToolStripMenuItem.Enabled = True
        Else
            EditierenToolStripMenuItem.Enabled = False
        End If


    End Sub

End Class
