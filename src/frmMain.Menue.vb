' Connects the main form's menu items, toolbar buttons and search box to two targets: an HTML
' editor hosted in WebBrowser1 and a content tree in TreeView1. Many menu handlers simply call the
' matching toolbar click handler, so each action has a single implementation. Editor actions run a
' command through Document.ExecCommand and then pump Application.DoEvents until ReadyState reaches
' Complete. Shared form state ties the pieces together: RText holds each entry's HTML in the slot
' given by RTextPtr, SaveIt marks unsaved changes, and ToolbarUpdate refreshes the toolbar
' afterwards. Many handlers call RTextUpdate first whenever EditorActive is set, before they read
' RTextPtr or change the tree.
Imports System.Drawing.Printing
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "InitToolbarTable"
    Private Sub InitToolbarTable()
        ' buttonNames and buttonCmds are parallel tables with one shared index, 0 to 14, so both
        ' arrays need at least 15 elements. Entry i links a toolbar button name to an editor
        ' command name. For example, index 9 pairs ToolStripButtonNumber with InsertOrderedList.
        buttonNames(0) = "ToolStripButtonBold"
        buttonNames(1) = "ToolStripButtonItalic"
        buttonNames(2) = "ToolStripButtonUnderline"
        buttonNames(3) = "ToolStripButtonFontColor"
        buttonNames(4) = "ToolStripButtonLeft"
        buttonNames(5) = "ToolStripButtonMiddle"
        buttonNames(6) = "ToolStripButtonRight"
        buttonNames(7) = "ToolStripButtonIndent"
        buttonNames(8) = "ToolStripButtonUndent"
        buttonNames(9) = "ToolStripButtonNumber"
        buttonNames(10) = "ToolStripButtonPoint"
        buttonNames(11) = "ToolStripButtonHyperlink"
        buttonNames(12) = "ToolStripButtonPic"
        buttonNames(13) = "ToolStripButtonAnchor"
        buttonNames(14) = "ToolStripButtonLine"


        ' The command names follow the same index order as buttonNames above. Reordering or
        ' inserting an entry in one table without the other links buttons to the wrong commands.
        buttonCmds(0) = "Bold"
        buttonCmds(1) = "Italic"
        buttonCmds(2) = "Underline"
        buttonCmds(3) = "ForeColor"
        buttonCmds(4) = "JustifyLeft"
        buttonCmds(5) = "JustifyCenter"
        buttonCmds(6) = "JustifyRight"
        buttonCmds(7) = "Indent"
        buttonCmds(8) = "Outdent"
        buttonCmds(9) = "InsertOrderedList"
        buttonCmds(10) = "InsertUnorderedList"
        buttonCmds(11) = "CreateLink"
        buttonCmds(12) = "InsertImage"
        buttonCmds(13) = "CreateBookmark"
        buttonCmds(14) = "HorizontalLine"
    End Sub
#End Region

#Region "Toolbar und erweiterte Kontextmenüs"

#Region "ToolStripButtons"
    '#####################################################################################################
    Private Sub ToolStripButtonIntLinkCopy_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonIntLinkCopy.Click
        'Internen Hyperlink für spätres einfügen im Textfenster kopieren
        On Error Resume Next
        ' The caption of ToolStripButtonFlipFlop decides where the link label comes from. When it
        ' reads "Suchen", the label is taken from the tree selection; otherwise it comes from the
        ' first selected item in the search result list.
        If ToolStripButtonFlipFlop.Text = "Suchen" Then
            If TreeView1.SelectedNode Is Nothing Then
                Exit Sub
            End If
            If EditorActive Then RTextUpdate()
            ' LinkNumber is set from RTextPtr, the text slot current after RTextUpdate, not from
            ' anything stored on the selected node. LinkText takes only the visible label.
            LinkNumber = RTextPtr
            LinkText = TreeView1.SelectedNode.Text
        Else
            If ListView1.SelectedItems.Count = 0 Then
                Exit Sub
            End If
            If EditorActive Then RTextUpdate()
            LinkNumber = RTextPtr
            ' With no selection in the active source the sub exits early, so LinkNumber and
            ' LinkText keep the values from the previous copy.
            LinkText = ListView1.SelectedItems(0).Text
        End If
    End Sub

    Private Sub ToolStripButtonIntLinkCopy_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonIntLinkCopy.MouseEnter
        ToolStripStatusLabel1.Text = "Internen Hyperlink für späteres Einfügen im Textfenster kopieren"
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonSort_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonSort.Click
        'Alle Kapitel und Dokumente des Zweigs sortieren
        On Error Resume Next
        ' Sorting works on one level only. If the selected node has children, those children are
        ' sorted; otherwise the siblings of the selected node are sorted, through its parent.
        ' Deeper levels are left in their order.
        If TreeView1.SelectedNode Is Nothing Then
            Exit Sub
        End If
        If EditorActive Then RTextUpdate()
        Dim Wurzelknoten As TreeNode
        If TreeView1.SelectedNode.GetNodeCount(False) > 0 Then
            Wurzelknoten = TreeView1.SelectedNode
        Else
            Wurzelknoten = TreeView1.SelectedNode.Parent
        End If
        Dim KnotenOben As TreeNode
        Dim KnotenUnten As TreeNode
        Dim j As Short
        Dim i As Short
        ' AnzNodes and the loop counters are Short, which limits a branch this routine can sort to
        ' 32767 children.
        Dim AnzNodes As Short = Wurzelknoten.Nodes.Count

        ' Zero or one child is already in order, so the sort is skipped without marking the file
        ' changed.
        If AnzNodes < 2 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor
        ' BeginUpdate and EndUpdate suppress repainting while many remove/insert pairs run, and
        ' the wait cursor covers the time this takes.
        TreeView1.BeginUpdate()
        ' This is a bubble sort. After pass j the last j+1 children hold their final places, so
        ' the inner bound shrinks by one each pass.
        For j = 0 To AnzNodes - 2
            For i = 0 To AnzNodes - j - 2
                ' String.Compare uses the current culture, so the order follows the system's
                ' language rules rather than raw character codes.
                If String.Compare(Wurzelknoten.Nodes.Item(i).Text, Wurzelknoten.Nodes.Item(i + 1).Text) > 0 Then
                    KnotenOben = Wurzelknoten.Nodes.Item(i)
                    Dim ZeigerOben As Integer = Wurzelknoten.Nodes.Item(i).Index
                    KnotenUnten = Wurzelknoten.Nodes.Item(i + 1)
                    ' Both removals use index i. After the first removal the former i+1 node moves
                    ' down to i, so the second call removes it.
                    Wurzelknoten.Nodes.Remove(Wurzelknoten.Nodes.Item(i))
                    Wurzelknoten.Nodes.Remove(Wurzelknoten.Nodes.Item(i))
                    ' The lower node goes back in at the upper node's index, followed by the upper
                    ' node. For example, "B" at 0 and "A" at 1 compare greater than zero; both are
                    ' removed, then "A" is inserted at 0 and "B" at 1.
                    Wurzelknoten.Nodes.Insert(ZeigerOben, KnotenUnten)
                    Wurzelknoten.Nodes.Insert(ZeigerOben + 1, KnotenOben)
                End If
            Next
        Next
        TreeView1.EndUpdate()
        Cursor.Current = Cursors.Default
        ' Reordering counts as a change to the book, so the file is flagged for saving and the
        ' toolbar state is refreshed.
        SaveIt = True
        ToolbarUpdate()
    End Sub

    Private Sub ToolStripButtonSort_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonSort.MouseEnter
        ToolStripStatusLabel1.Text = "Alle Kapitel und Dokumente des Zweiges sortieren"
    End Sub

#End Region

#Region "Textbox Suchen"
    '#####################################################################################################
    Private Sub TextBoxSuchen_GotFocus(sender As System.Object, e As System.EventArgs) Handles TextBoxSuchen.GotFocus
        If EditorActive Then RTextUpdate()
        ' The search button is usable only while the box holds text. Entering the box applies the
        ' same rule as TextChanged, so the button is correct even before the first keystroke.
        If TextBoxSuchen.Text.Length = 0 Then
            ButtonSuchen.Enabled = False
        Else
            ButtonSuchen.Enabled = True
        End If
    End Sub

    '#####################################################################################################
    Private Sub TextBoxSuchen_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxSuchen.KeyDown
        'Suche starten wenn Eingabe mit Return abgeschlossen wurde
        If EditorActive Then RTextUpdate()
        ' Enter runs the search by calling the button's click handler directly, with a new empty
        ' EventArgs. An empty box does nothing, which matches the disabled button.
        If e.KeyCode = Keys.Enter And TextBoxSuchen.Text.Length > 0 Then
            Call ButtonSuchen_Click(sender, New System.EventArgs())
        End If
    End Sub

    '#####################################################################################################
    Private Sub TextBoxSuchen_PreviewKeyDown(sender As System.Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TextBoxSuchen.PreviewKeyDown
        If EditorActive Then RTextUpdate()
        'Delete-Key still verarbeiten
        If e.KeyCode = Keys.Delete Then
            ' Marking Delete as an input key makes the text box receive it as ordinary editing
            ' input instead of having it handled as a dialog key.
            e.IsInputKey = True
        End If
    End Sub

    '#####################################################################################################
    Private Sub TextBoxSuchen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSuchen.TextChanged
        If EditorActive Then RTextUpdate()
        If TextBoxSuchen.Text.Length = 0 Then
            ButtonSuchen.Enabled = False
        Else
            ButtonSuchen.Enabled = True
        End If
    End Sub

#End Region

#Region "Datei"
    '#####################################################################################################
    Private Sub OeffnenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles OeffnenToolStripMenuItem.Click
        ToolStripButtonOpen_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub SpeichernToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpeichernToolStripMenuItem.Click
        ToolStripButtonSave_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub PasswortToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PasswortToolStripMenuItem.Click
        ' The cancel flag is reset before the dialog opens. The dialog is expected to set
        ' VPwtAbbruch and VPwt, and OldPwt keeps the value from before so a change can be
        ' detected.
        VPwtAbbruch = False
        Dim OldPwt As String = VPwt
        frmVPwt.ShowDialog()
        ' The file is marked changed only when the dialog was not cancelled and the password
        ' really differs. Confirming the same password leaves SaveIt alone.
        If Not VPwtAbbruch And (OldPwt <> VPwt) Then
            SaveIt = True
            ToolbarUpdate()
        End If
    End Sub

    '#####################################################################################################
    Private Sub ImportierenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ImportierenToolStripMenuItem.Click
        'HTML-Datei importieren
        On Error Resume Next
        Dim Antwort As Short
        ' Confirmation is needed only when the editor shows something other than the empty page
        ' LeereSeite; a blank entry is overwritten without asking.
        If WebBrowser1.DocumentText <> LeereSeite Then
            Antwort = MsgBox("Der Inhalt des Kapitels oder Dokumentes wird überschrieben." & vbCr & vbCr & "Wollen Sie fortfahren?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo)
            If Antwort = vbNo Then Exit Sub
        End If

        'Datei suchen
        With OpenFileDialog1
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "htm"
            .DereferenceLinks = True
            ' The pattern *.htm* matches both .htm and .html files.
            .Filter = "HTML-Dateien (*.htm)|*.htm*|Alle Dateien (*.*)|*.*"
            .Multiselect = False
            .RestoreDirectory = True
            .ShowHelp = False
            .ShowReadOnly = False
            .ReadOnlyChecked = False
            .Title = "Importieren"
            .FileName = ""
            .ValidateNames = True
            If .ShowDialog() = DialogResult.OK Then 'Datei lesen
                ' The file is read as UTF-8. Because the sub runs under On Error Resume Next, a
                ' failed read does not throw; it leaves Err.Number set, which the next check
                ' tests.
                Dim Importtext As String = My.Computer.FileSystem.ReadAllText(.FileName, System.Text.Encoding.UTF8)
                ' On a read failure the else branch below writes the empty page into the editor
                ' and its RText slot instead of the imported text.
                If Err.Number = 0 Then
                    'Die Datei muss <HTML> und <BODY> Anweisungen enthalten und
                    'darf keine <IFRAME>-Anweisung enthalten
                    If Not Importtext.ToLower.Contains("<html") Or Not Importtext.ToLower.Contains("<body") Then
                        MsgBox("Die Datei enthält keine <html> und <body>-Instruktionen" & vbCr & "und kann daher nicht importiert werden.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Hinweis")
                        Exit Sub
                    Else
                        If Importtext.ToLower.Contains("<iframe") Then
                            MsgBox("Die Datei enthält die unzulässige HTML-Instruktion <iframe>" & vbCr & "und kann daher nicht importiert werden.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Hinweis")
                            Exit Sub
                        End If
                    End If
                    'Den Text der Treeview-Node dem Titel zuweisen
                    Importtext = Replace(Importtext, "[Titel]", TreeView1.SelectedNode.Text)
                    'Die Macros einsetzen
                    VariableEinsetzen(Importtext)
                    ' OpenNew and Write replace the whole document. The wait loop lets the control
                    ' finish loading before PicLinkCheck runs and before DocumentText is copied
                    ' into the current RText slot.
                    WebBrowser1.Document.OpenNew(False)
                    WebBrowser1.Document.Write(Importtext)
                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                    PicLinkCheck()
                    RText(RTextPtr) = WebBrowser1.DocumentText
                Else
                    WebBrowser1.Document.OpenNew(False)
                    WebBrowser1.Document.Write(LeereSeite)
                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                    RText(RTextPtr) = WebBrowser1.DocumentText
                End If

                'Den Cursor ins Textfeld setzen und an den Anfang scrollen
                Dim SelRange As Object = WebBrowser1.Document.DomDocument.body.createtextrange()
                If SelRange.findText("Hier Text eingeben...") = True Then
                    SelRange.Select(True)
                    SelRange.scrollIntoView(True)
                End If
            End If
        End With
    End Sub

    '#####################################################################################################
    Private Sub ExportierenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportierenToolStripMenuItem.Click
        ' Export needs a file name, which is set only after saving, and a selected chapter or
        ' document. Each missing condition produces its own message.
        If Dateiname.Length = 0 Then
            'Datei muss zuerst gespeichert werden
            MsgBox("Vor dem Export muss die aktuelle Datei gespeichert werden.", MsgBoxStyle.Information, "Hinweis")
        Else
            If TreeView1.SelectedNode Is Nothing Then
                'kein Kapitel oder Dokument ausgewählt
                MsgBox("Bitte selektieren Sie zuerst ein Kapitel oder Dokument.", MsgBoxStyle.Information, "Hinweis")
            Else
                ' When Vordergrund is 1, TopMost is dropped while the modal dialog is open and
                ' restored after it closes, so the dialog is not held behind the main window.
                ' Other dialogs in this form follow the same pattern.
                If Vordergrund = 1 Then TopMost = False
                frmExportieren.ShowDialog()
                If Vordergrund = 1 Then TopMost = True
            End If
        End If
    End Sub

    '#####################################################################################################
    Private Sub EigenschaftenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EigenschaftenToolStripMenuItem.Click
        'Eigenschaften von BookME anzeigen
        Dim Text As String
        ' Both counters start at zero and are handed to DocUndKapZählen for every root node. The
        ' message shows whatever they hold afterwards.
        Dim AnzDocs As Short
        Dim AnzChaps As Short
        For Each Node As TreeNode In TreeView1.Nodes
            DocUndKapZählen(Node, AnzChaps, AnzDocs)
        Next
        Text = "Die BookME-Datei enthält folgende Elemente:" & vbCr & vbCr
        ' The introduction is always reported as exactly one entry; it is not counted from the
        ' tree.
        Text &= Format(1, "####0") & " Einleitung" & vbCr
        ' The format "#,###0" adds thousands separators and shows 0 for an empty count.
        Text &= Format(AnzChaps, "#,###0") & " Kapitel" & vbCr
        Text &= Format(AnzDocs, "#,###0") & " Dokument(e)" & vbCr
        ' File size is shown only for a file that has a name, since DateiLänge refers to the saved
        ' file.
        If Len(Dateiname) > 0 Then
            Text &= vbCr & "Dateigröße: " & Format(DateiLänge, "##,###,###,##0") & " Bytes"
        End If
        MsgBox(Text, MsgBoxStyle.Information, "Eigenschaften")
        ' After the message box closes, focus goes back to the editor when it is active, otherwise
        ' to the tree. The page setup handler below does the same.
        If EditorActive Then
            If Not WebBrowser1.Focused Then
                If WebBrowser1.CanFocus Then WebBrowser1.Focus()
            End If
        Else
            TreeView1.Focus()
        End If
    End Sub

    '#####################################################################################################
    Private Sub SeiteEinrichtenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SeiteEinrichtenToolStripMenuItem.Click
        On Error Resume Next
        WebBrowser1.ShowPageSetupDialog()
        If EditorActive Then
            If Not WebBrowser1.Focused Then
                If WebBrowser1.CanFocus Then WebBrowser1.Focus()
            End If
        Else
            TreeView1.Focus()
        End If
    End Sub

    '#####################################################################################################
    Private Sub DruckenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem.Click
        ToolStripButtonPrint_Click(sender, e)
    End Sub

#End Region

#Region "Bearbeiten"
    '#####################################################################################################
    Private Sub RückgängigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RückgängigToolStripMenuItem.Click
        ToolStripButtonUndo_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub WiederholenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WiederholenToolStripMenuItem.Click
        ToolStripButtonRedo_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub AusschneidenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AusschneidenToolStripMenuItem.Click
        ToolStripButtonCut_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub KopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KopierenToolStripMenuItem.Click
        ToolStripButtonCopy_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub InternenHyperlinkKopierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InternenHyperlinkKopierenToolStripMenuItem.Click
        ToolStripButtonIntLinkCopy_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub EinfügenToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EinfügenToolStripMenuItem1.Click
        ToolStripButtonPaste_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub NurTextEinfügenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NurTextEinfügenToolStripMenuItem.Click
        'nur Text aus der Zwischenablage einfügen und alle Hyperlinks entfernen
        ' Paste takes no text argument; the clipboard is set to its plain text first, as the
        ' e-book paste does, so the formatted content with its links is not pasted.
        TextBox1.Text = Clipboard.GetText()
        ' Clipboard.SetText throws on an empty string, so the clipboard is rewritten only when
        ' plain text exists.
        If TextBox1.Text.Length > 0 Then Clipboard.SetText(TextBox1.Text)
        WebBrowser1.Document.ExecCommand("Paste", False, TextBox1.Text)
        ' The DoEvents loop lets the browser finish processing the command before the handler
        ' returns. Every ExecCommand call in this form is followed by the same loop.
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

    '#####################################################################################################
    Private Sub AllesMarkierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllesMarkierenToolStripMenuItem.Click
        ' SelectAll selects the editor's whole document. It does not check EditorActive.
        WebBrowser1.Document.ExecCommand("SelectAll", False, Nothing)
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

#End Region

#Region "Suchen"
    '#####################################################################################################
    Private Sub SuchenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SuchenToolStripMenuItem.Click
        ToolStripButtonFind_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub SuchenUndErsetzenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SuchenUndErsetzenToolStripMenuItem.Click
        If Vordergrund = 1 Then TopMost = False
        frmSuchenErsetzen.ShowDialog()
        If Vordergrund = 1 Then TopMost = True
    End Sub

#End Region

#Region "Format"
    '#####################################################################################################
    Private Sub KapitelOderDokumentUmbenennenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KapitelOderDokumentUmbenennenToolStripMenuItem.Click
        If Not (TreeView1.SelectedNode Is Nothing) Then
            ' LabelEdit has to be switched on before BeginEdit can open the inline editor.
            ' Starting an edit also clears the search result list and resets its label.
            TreeView1.LabelEdit = True
            If Not TreeView1.SelectedNode.IsEditing Then
                TreeView1.SelectedNode.BeginEdit()
                ListView1.Items.Clear()
                Label2.Text = "Keine Einträge gefunden"
            End If
        End If
    End Sub

    '#####################################################################################################
    Private Sub SchriftformatierungEntfernenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SchriftformatierungEntfernenToolStripMenuItem.Click
        ' The command runs only if the late-bound queryCommandEnabled reports it available for the
        ' current selection, so nothing is sent when there is no formatting to remove.
        If WebBrowser1.Document.DomDocument.queryCommandEnabled("RemoveFormat") = True Then
            WebBrowser1.Document.ExecCommand("RemoveFormat", False, Nothing)
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
        End If
    End Sub

    '#####################################################################################################
    Private Sub HyperlinkEntfernenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles HyperlinkEntfernenToolStripMenuItem.Click
        ' UnLink is guarded the same way and runs only when the selection actually touches a link.
        If WebBrowser1.Document.DomDocument.queryCommandEnabled("UnLink") = True Then
            WebBrowser1.Document.ExecCommand("UnLink", False, Nothing)
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
        End If
    End Sub

#End Region

#Region "Einfügen"
    '#####################################################################################################
    Private Sub BildToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BildToolStripMenuItem.Click
        ToolStripButtonPic_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub HyperlinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HyperlinkToolStripMenuItem.Click
        ToolStripButtonHyperlink_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub InternerHyperlinkToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles InternerHyperlinkToolStripMenuItem.Click
        ToolStripButtonInternalLink_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub HorizontaleLinieToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HorizontaleLinieToolStripMenuItem.Click
        ' pasteHTML works on a range created from the current selection, so the rule replaces any
        ' selected content rather than being added after it.
        WebBrowser1.Document.DomDocument.selection.createRange().pasteHTML("<hr noshade size=1>")
    End Sub

    '#####################################################################################################
    Private Sub KapitelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KapitelToolStripMenuItem.Click
        ToolStripButtonNewCap_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub DokumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DokumentToolStripMenuItem.Click
        ToolStripButtonNewDoc_Click(sender, e)
    End Sub

#End Region

#Region "Ansicht"
    '#####################################################################################################
    Private Sub AllesErweiternToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllesErweiternToolStripMenuItem.Click
        ToolStripButtonErweitern_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub AllesReduzierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllesReduzierenToolStripMenuItem.Click
        ToolStripButtonReduzieren_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub InhaltsverzeichnisUndTextfensterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InhaltsverzeichnisUndTextfensterToolStripMenuItem.Click
        ToolStripButtonTwo_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub NurTextfensterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NurTextfensterToolStripMenuItem.Click
        ToolStripButtonOne_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub KapitelSortierenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KapitelSortierenToolStripMenuItem.Click
        ToolStripButtonSort_Click(sender, e)
    End Sub

#End Region

#Region "Extras"
    '#####################################################################################################
    Private Sub OptionenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionenToolStripMenuItem.Click
        If Vordergrund = 1 Then TopMost = False
        frmOptionen.ShowDialog()
        If Vordergrund = 1 Then TopMost = True
    End Sub

#End Region

#Region "Hilfe"
    '#####################################################################################################
    Private Sub InhaltToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InhaltToolStripMenuItem.Click
        ToolStripButtonHelp_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub TippDesTagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TippDesTagesToolStripMenuItem.Click
        If Vordergrund = 1 Then TopMost = False
        frmTip.ShowDialog()
        If Vordergrund = 1 Then TopMost = True
    End Sub

    '#####################################################################################################
    Private Sub BookMEImWebToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BookMEImWebToolStripMenuItem.Click
        PictureBox1_Click(sender, e)
    End Sub

    '#####################################################################################################
    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        If Vordergrund = 1 Then TopMost = False
        frmAboutBox.ShowDialog()
        If Vordergrund = 1 Then TopMost = True
    End Sub

#End Region

#End Region

#Region "Toolbar"
    '#####################################################################################################
    Private Sub ToolStripButtonFind_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonFind.Click
        ' The browser is focused and allowed to settle first. SendWait then sends Ctrl+F to
        ' whichever control has focus, which opens the browser's own find dialog. If the browser
        ' cannot take focus, the keystroke goes to the focused control instead.
        If Not WebBrowser1.Focused Then
            If WebBrowser1.CanFocus Then
                WebBrowser1.Focus()
                While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                    Application.DoEvents()
                End While
            End If
        End If
        SendKeys.SendWait("^f")
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCut.Click
        ' Cut is sent only while the editor is active; otherwise the button does nothing.
        If EditorActive Then
            WebBrowser1.Document.ExecCommand("Cut", False, Nothing)
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
        End If
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCopy.Click
        ' With the browser focused, Copy acts on the editor selection. Otherwise it copies a tree
        ' entry for a later Paste.
        If WebBrowser1.Focused Then
            WebBrowser1.Document.ExecCommand("Copy", False, Nothing)
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
        Else
            If TreeView1.Visible And (Not TreeView1.SelectedNode Is Nothing) Then
                ' NodeKopie holds a reference to the selected node, not a clone, so Paste reads
                ' its label and image at paste time. NodeRText takes the HTML in the current slot
                ' RText(RTextPtr), which becomes the new node's text.
                NodeKopie = TreeView1.SelectedNode
                NodeRText = RText(RTextPtr)
            End If
        End If
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPaste.Click
        ' Paste has two modes. With the editor active it inserts clipboard content into the
        ' document; otherwise it inserts a copy of the node remembered by Copy into the tree.
        On Error Resume Next
        If EditorActive Then
            'Nur wenn der Editor geöffnet ist, kann etwas eingefügt werden, 
            'ansonsten selektierten Node einfügen
            If Clipboard.ContainsImage Then
                PicInsert()
            Else
                If Clipboard.ContainsText(TextDataFormat.Html) Then 'Text aus der Zwischenablage
                    'Die Zwischenablage darf keine <IFRAME>-Anweisung enthalten, ansonsten nicht einfügen
                    If Clipboard.GetText(TextDataFormat.Html).ToLower.Contains("<iframe") Then
                        MsgBox("Die Zwischenablage enthält eine unzulässige HTML-Instruktion: <iframe>. Das Einfügen wird daher unterbunden.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Hinweis")
                        Exit Sub
                    Else
                        'die Bold-, Italic- Unterstreichungs und Manuel-Befehle
                        'dürfen nicht aus der Zwischenablage eingefügt werden,
                        'sonst kommt es zu falscher Formatierung im epub.
                        'Deshalb wird die Schriftformatierung entfernt
                        If epubVorlage = 1 Then
                            ' For the e-book template (epubVorlage = 1), the clipboard is replaced
                            ' with its plain text before pasting, which drops the formatting.
                            TextBox1.Text = Clipboard.GetText()
                            Clipboard.SetText(TextBox1.Text)
                        End If
                    End If
                End If
                'Text + Bilder einfügen
                WebBrowser1.Document.ExecCommand("Paste", False, Nothing)
                While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                    Application.DoEvents()
                End While
                ' PicLinkCheck runs after pasting only in the non-e-book mode; in e-book mode the
                ' pasted content is plain text.
                If epubVorlage = 0 Then
                    PicLinkCheck()
                End If
            End If
        Else
            If TreeView1.Visible And (Not TreeView1.SelectedNode Is Nothing) Then
                ' If the selected node's label is being edited, Paste finishes that edit instead.
                ' EndEdit(False) commits the typed label rather than cancelling it.
                If TreeView1.SelectedNode.IsEditing Then
                    TreeView1.SelectedNode.EndEdit(False)
                Else
                    Dim NeueNote As New TreeNode
                    With NeueNote
                        .Text = NodeKopie.Text
                        .ImageIndex = NodeKopie.ImageIndex
                        ' The selected image is set to the normal image index plus 3, the same
                        ' offset the placement checks below rely on.
                        .SelectedImageIndex = .ImageIndex + 3
                        ' nextKey returns "Stop" when no further key is available, so no node and
                        ' no RText slot are created.
                        .Name = nextKey(NeueNote)
                        If .Name = "Stop" Then
                            MsgBox("Die maximale Anzahl von 20.000 Einträgen kann nicht überschritten werden.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Kapitel einfügen")
                        Else
                            ' Characters 2 to 6 of the node name give the RText slot number. For
                            ' example, a name whose characters 2 to 6 are "00042" stores the
                            ' copied HTML in RText(42).
                            RText(Val(Mid$(.Name, 2, 5))) = NodeRText 'Rich Text 
                            'neuer Knoten anlegen
                            If TreeView1.SelectedNode.SelectedImageIndex = 3 Or TreeView1.SelectedNode.SelectedImageIndex = 4 Then
                                'Einfügen in einen Zweig
                                TreeView1.SelectedNode.Nodes.Add(NeueNote) ' Neuen Knoten einfügen
                            ElseIf TreeView1.SelectedNode.SelectedImageIndex = 5 Then
                                'Einfügen als Bruder
                                Dim intBruder As Integer = TreeView1.SelectedNode.Index ' Index des Selektierten Knotens ermitteln
                                ' Inserting at the selected node's own index places the copy in
                                ' front of it. For example, with the selection at 2, the copy
                                ' takes index 2 and the old node moves to 3.
                                TreeView1.SelectedNode.Parent.Nodes.Insert(intBruder, NeueNote) ' Neuen Knoten einfügen
                                ' Because the copy now occupies intBruder, selecting
                                ' Parent.Nodes(intBruder) selects the new node rather than the old
                                ' one.
                                TreeView1.SelectedNode = TreeView1.SelectedNode.Parent.Nodes(intBruder)
                            End If
                            ' The selection is expanded so a copy pasted as a child is visible
                            ' right away.
                            If Not TreeView1.SelectedNode.IsExpanded Then
                                TreeView1.SelectedNode.Expand()
                            End If
                            SaveIt = True : ToolbarUpdate()
                        End If
                    End With
                End If
            End If
        End If
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUndo.Click
        ' Undo and Redo use the browser's own edit history, so they cover only changes made in the
        ' current document.
        WebBrowser1.Document.ExecCommand("Undo", False, Nothing)
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRedo.Click
        WebBrowser1.Document.ExecCommand("Redo", False, Nothing)
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonTwo.Click
        ' Showing both panes unhides the tree panel. The buttons and menu items are then enabled
        ' so only the opposite layout can be chosen.
        SplitContainer1.Panel1Collapsed = False
        ' Refresh repaints the form at once so the new layout appears before the button states
        ' change.
        Me.Refresh()
        ToolStripButtonOne.Enabled = True
        ToolStripButtonTwo.Enabled = False

        NurTextfensterToolStripMenuItem.Enabled = True
        InhaltsverzeichnisUndTextfensterToolStripMenuItem.Enabled = False
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOne.Click
        ' Collapsing Panel1 hides the tree and leaves only the text window. The button and menu
        ' states are the mirror image of the two-pane handler above.
        SplitContainer1.Panel1Collapsed = True
        Me.Refresh()
        ToolStripButtonOne.Enabled = False
        ToolStripButtonTwo.Enabled = True

        NurTextfensterToolStripMenuItem.Enabled = False
        InhaltsverzeichnisUndTextfensterToolStripMenuItem.Enabled = True
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonHelp.Click
        Try
            ' The help file is expected in the application folder and is opened with its
            ' associated viewer. Any exception from Process.Start, not only a missing file, shows
            ' the missing-file message.
            System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath & "\BookME.chm")
        Catch ex As System.Exception
            MsgBox("Die Hilfe-Datei 'BookME.chm' befindet sich nicht im Programmordner.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Hinweis")
        End Try
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonBold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBold.Click
        ' Bold, Italic and Underline toggle the style on the current editor selection. They match
        ' buttonCmds entries 0 to 2 from InitToolbarTable.
        WebBrowser1.Document.ExecCommand("Bold", False, Nothing)
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonItalic.Click
        ' Italic follows the same execute-and-wait pattern as Bold.
        WebBrowser1.Document.ExecCommand("Italic", False, Nothing)
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

    '#####################################################################################################
    Private Sub ToolStripButtonUnderline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUnderline.Click
        ' Underline follows the same execute-and-wait pattern and does not check EditorActive
        ' first.
        WebBrowser1.Document.ExecCommand("Underline", False, Nothing)
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
    End Sub

#End Region

End Class
