' Handles the left-hand tree of chapters and documents, the HTML editor's formatting buttons and a
' full-text search over the tree. Each tree node's Name has the form "K" plus a five-digit slot
' number plus a type digit: 1 for the root, 2 for a chapter, 3 for a document. The slot number
' indexes RText, which holds that node's page text. A slot holding two Chr(11) characters is free:
' nextKey reuses such slots, and deletion writes that marker back. InitTree must run first,
' because it creates the root node "K000011" and sizes RText and the click history in TreeMarks.
Imports Microsoft.Win32
Imports ADODB
Imports Ionic.Zip
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each formatting button sends one editing command to the current selection. It then pumps the
    ''' message loop until the browser reports Complete again, so other UI events can run inside
    ''' this handler while it waits.
    ''' </summary>
    Private Sub ToolStripButtonLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLeft.Click
        WebBrowser1.Document.ExecCommand("JustifyLeft", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Same pattern as the left-align button, with the centring command.
    ''' </summary>
    Private Sub ToolStripButtonMiddle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMiddle.Click
        WebBrowser1.Document.ExecCommand("JustifyCenter", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    Private Sub ToolStripButtonRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonRight.Click
        WebBrowser1.Document.ExecCommand("JustifyRight", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    Private Sub ToolStripButtonIndent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonIndent.Click
        WebBrowser1.Document.ExecCommand("Indent", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Outdent is the reverse of the Indent button above. It has no effect where the selection is
    ''' not indented.
    ''' </summary>
    Private Sub ToolStripButtonUndent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonUndent.Click
        WebBrowser1.Document.ExecCommand("Outdent", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Turns the selected paragraphs into a numbered list; the next button makes a bulleted list in
    ''' the same way.
    ''' </summary>
    Private Sub ToolStripButtonNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNumber.Click
        WebBrowser1.Document.ExecCommand("InsertOrderedList", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    Private Sub ToolStripButtonPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPoint.Click
        WebBrowser1.Document.ExecCommand("InsertUnorderedList", False, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' The check uses the MSHTML selection object. Without a selected text or image there is
    ''' nothing to attach a link to, so the dialog is not shown.
    ''' </summary>
    Private Sub ToolStripButtonHyperlink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonHyperlink.Click
        If WebBrowser1.Document.DomDocument.selection.type = "None" Then
            MsgBox("Sie müssen zuerst einen Text oder ein Bild markieren.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Hinweis")
            Exit Sub
        End If

        ' The range is only used to ask the browser whether a link may be created at this
        ' position.
        Dim r_range = WebBrowser1.Document.DomDocument.selection.createRange()
        ' While a modal dialog is open, TopMost is dropped when Vordergrund is 1, so the dialog is
        ' not covered by the main form. It is restored afterwards on both branches.
        If Vordergrund = 1 Then TopMost = False
        If r_range.queryCommandEnabled("CreateLink") Then
            frmHyperlink.ShowDialog()
        Else
            MsgBox("An dieser Stelle kann kein Hyperlink eingefügt werden.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Hinweis")
        End If
        If Vordergrund = 1 Then TopMost = True


    End Sub

    Private Sub ToolStripButtonPic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPic.Click
        ' Passing True for the UI argument lets the browser show its own image dialog instead of
        ' supplying a source here.
        WebBrowser1.Document.ExecCommand("InsertImage", True, Nothing)
        Do While Not WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    Private Sub ToolStripButtonTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonTable.Click
        ' TopMost is lowered and restored around the modal dialog, as in the hyperlink handler.
        If Vordergrund = 1 Then TopMost = False
        frmTabelleEinfügen.ShowDialog()
        If Vordergrund = 1 Then TopMost = True
    End Sub

    ''' <summary>
    ''' Records visited nodes in TreeMarks, used as a ring buffer. Clicking the node already at the
    ''' current position adds nothing, so repeated clicks do not fill the history. Nodes with an
    ''' empty Name are ignored.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        If e.Node.Name.Length > 0 Then
            If Not TreeMarks(TreeCtr) = e.Node.Name Then
                TreeCtr += 1
                ' Wraps around: if UBound(TreeMarks) is 9 and TreeCtr becomes 10, it restarts at 0
                ' and overwrites the oldest entry.
                If TreeCtr > UBound(TreeMarks) Then TreeCtr = 0
                TreeMarks(TreeCtr) = e.Node.Name
                ' TreeSelect always points at the newest entry after a click.
                TreeSelect = TreeCtr
            End If
        End If
    End Sub

    Public Sub InitTree()
        Dim NewNode As New TreeNode
        Dim i As Short

        ' BeginUpdate/EndUpdate around Clear avoids repainting each removed node.
        TreeView1.BeginUpdate()
        TreeView1.Nodes.Clear()
        TreeView1.EndUpdate()

        NewNode.Text = "Einleitung"
        NewNode.Name = "K000011"
        NewNode.ImageIndex = 0
        ' The selected-state icon sits three positions after the normal icon in the image list,
        ' giving 3 for the root.
        NewNode.SelectedImageIndex = NewNode.ImageIndex + 3
        TreeView1.Nodes.Add(NewNode)
        ' RText gets index 0 and 1. Slot 1 belongs to the root, because "K000011" carries slot
        ' number 00001.
        ReDim RText(1) : RText(1) = LeereSeite
        SaveIt = False
        EditorActive = False
        ToolbarUpdate()

        ' The history is emptied and then seeded with the root, so the first click on the root is
        ' not recorded a second time.
        For i = 0 To UBound(TreeMarks)
            TreeMarks(i) = ""
        Next
        TreeCtr = 0
        TreeSelect = 0
        TreeMarks(0) = "K000011"
    End Sub

    ''' <summary>
    ''' Finds a storage slot for a new node and fills it with starting text. It returns the key the
    ''' caller must use as the node's Name. The node's ImageIndex decides the kind: 1 gives a
    ''' chapter key ending in 2, anything else gives a document key ending in 3.
    ''' </summary>
    Public Function nextKey(newnode As TreeNode) As String
        Dim i, FreierIndex As Short
        FreierIndex = 0 : Dim leer As String = StrDup(2, Chr(11))
        ' Free slots are searched from index 1 upward, so the lowest freed slot is reused first.
        ' Slot 0 is never handed out.
        For i = 1 To UBound(RText)
            If RText(i) = leer Then
                FreierIndex = i
                Exit For
            End If
        Next
        If FreierIndex = 0 Then
            ' With no free slot the array grows by one, up to 20000 entries. Past that, "Stop" is
            ' returned and nothing is stored, so callers must check for that value. Example:
            ' UBound 5 and no free slot gives slot 6, and a chapter key "K000062".
            If UBound(RText) + 1 > 20000 Then
                nextKey = "Stop"
                Exit Function
            End If
            FreierIndex = UBound(RText) + 1 : ReDim Preserve RText(FreierIndex)
        End If

        Dim neueVorlage As String
        If newnode.ImageIndex = 1 Then
            nextKey = "K" & Format(FreierIndex, "00000") & "2"
            ' The chapter template is read as UTF-8 from PfadVorlagen. Its [Titel] placeholder is
            ' replaced by "[Neues Kapitel]" before VariableEinsetzen fills in the other variables.
            ' A missing template file falls back to LeereSeite after a notice.
            If Kapitelvorlage = "Keine ausgewählt" Then
                neueVorlage = LeereSeite
            Else
                If Not My.Computer.FileSystem.FileExists(PfadVorlagen & Kapitelvorlage) Then
                    MsgBox("Die Formatvorlage '" & Kapitelvorlage & "' wurde verschoben oder gelöscht." & vbNewLine & vbNewLine & "Passen Sie die Einstellung in den Optionen an.", MsgBoxStyle.Information, "Hinweis")
                    neueVorlage = LeereSeite
                Else
                    neueVorlage = My.Computer.FileSystem.ReadAllText(PfadVorlagen & Kapitelvorlage, System.Text.Encoding.UTF8)  'Neue Vorlage aufrufen
                    neueVorlage = Replace(neueVorlage, "[Titel]", "[Neues Kapitel]")
                    Call VariableEinsetzen(neueVorlage)
                End If
            End If
        Else
            nextKey = "K" & Format(FreierIndex, "00000") & "3"
            ' When epubVorlage is 1, documents always start from the built-in resource, and the
            ' document template setting is ignored.
            If epubVorlage = 1 Then
                neueVorlage = My.Resources.epubdoc
            Else
                If Dokumentenvorlage = "Keine ausgewählt" Then
                    neueVorlage = LeereSeite
                Else
                    If Not My.Computer.FileSystem.FileExists(PfadVorlagen & Dokumentenvorlage) Then
                        MsgBox("Die Formatvorlage '" & Dokumentenvorlage & "' wurde verschoben oder gelöscht." & vbNewLine & vbNewLine & "Passen Sie die Einstellung in den Optionen an.", MsgBoxStyle.Information, "Hinweis")
                        neueVorlage = LeereSeite
                    Else
                        neueVorlage = My.Computer.FileSystem.ReadAllText(PfadVorlagen & Dokumentenvorlage, System.Text.Encoding.UTF8)  'Neue Vorlage aufrufen
                        neueVorlage = Replace(neueVorlage, "[Titel]", "[Neues Dokument]")
                        Call VariableEinsetzen(neueVorlage)
                    End If
                End If
            End If
        End If
        ' The slot is filled right away, so a second call before the node is added cannot pick the
        ' same free slot.
        RText(FreierIndex) = neueVorlage
    End Function


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Try
            ' Process.Start hands LogoLink to the shell. Any failure, such as no registered
            ' browser, only produces a message.
            Process.Start(LogoLink)
        Catch ex As Exception
            MsgBox("Der Internet-Browser konnte nicht gestartet werden.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Hinweis")
        End Try
    End Sub

    Public Sub AlleNodesDurchsuchen(ByRef n As TreeNode, ByRef Nummer As String, ByRef NodeName As String)
        ' The search stops at the first node whose five-digit index equals Nummer. NodeName must
        ' be empty on entry, or the loop quits after the first child.
        If Mid(n.Name, 2, 5) = Nummer Then
            NodeName = n.Name
        Else
            Dim node As TreeNode
            ' NodeName is passed ByRef down the recursion, so a match deep in the tree becomes
            ' visible here and stops the loop over siblings.
            For Each node In n.Nodes
                AlleNodesDurchsuchen(node, Nummer, NodeName)
                If NodeName.Length > 0 Then Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' Counts chapters (key ending 2) and documents (key ending 3) in n and all its descendants. k
    ''' and d are only increased, so the caller must set them to zero first. The root, ending in 1,
    ''' is counted in neither.
    ''' </summary>
    Public Sub DocUndKapZählen(ByRef n As TreeNode, ByRef k As Short, ByRef d As Short)
        If Microsoft.VisualBasic.Right(n.Name, 1) = "2" Then
            k += 1
        ElseIf Microsoft.VisualBasic.Right(n.Name, 1) = "3" Then
            d += 1
        End If
        Dim node As TreeNode
        For Each node In n.Nodes
            DocUndKapZählen(node, k, d)
        Next
    End Sub

    Private Sub ButtonSuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSuchen.Click
        ' Pending editor changes are written back to RText first, so the search sees the current
        ' text.
        If EditorActive Then RTextUpdate()
        Dim n As TreeNode = TreeView1.Nodes(0)
        Suchtext = TextBoxSuchen.Text
        ListView1.Items.Clear()

        ' SuchModus is passed to InStr as the compare mode. 0 is a binary, case-sensitive
        ' comparison and 1 is a text comparison, so AuswahlGS2 makes the search case-sensitive.
        If AuswahlGS2 = True Then SuchModus = 0 Else SuchModus = 1
        Cursor.Current = Cursors.WaitCursor
        ' A space inside the trimmed text switches to the AND search, where every word must occur.
        If InStr(Suchtext.Trim, " ", CompareMethod.Text) > 0 Then
            'InStr wurde in einer oder mehreren Zeilen  gefunden. Es findet die "UND-Suche" statt.
            Array.Clear(SuchtextUND, 0, UBound(SuchtextUND) + 1)
            Dim s, i As Short
            Dim Suchwörter() As String = Split(Suchtext, " ", -1, CompareMethod.Text)
            i = -1
            For s = 0 To UBound(Suchwörter)
                ' Empty pieces from repeated spaces are skipped. Words beyond the capacity of
                ' SuchtextUND are dropped: with UBound 4, only the first five words are used.
                If Suchwörter(s).Length > 0 Then i += 1 : SuchtextUND(i) = Suchwörter(s)
                If i = UBound(SuchtextUND) Then Exit For
            Next
            Call SucheTextUND(n)
        Else
            Call SucheText(n)
        End If


        'Ausgabefelder
        Cursor.Current = Cursors.Default
        If ListView1.Items.Count = 0 Then
            Label2.Text = "Kein Eintrag gefunden"
            ToolStripButtonIntLinkCopy.Enabled = False
            MsgBox("Der Suchvorgang ist abgeschlossen.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Hinweis")
        Else
            Select Case ListView1.Items.Count
                Case 1 : Label2.Text = "1 Eintrag gefunden"
                ' Str puts a leading space in front of positive numbers, which separates the count
                ' from the start of the label.
                Case > 1 : Label2.Text = Str(ListView1.Items.Count) & " Einträge gefunden"
            End Select
            ' Selecting the first hit and focusing the list lets the user continue with the
            ' keyboard. The copy button is only enabled when there is at least one hit.
            ListView1.Items(0).Selected = True
            ToolStripButtonIntLinkCopy.Enabled = True
        End If
        ListView1.Focus()
    End Sub

    ''' <summary>
    ''' Tests one node and then recurses into all its children. A node is listed if its title or,
    ''' failing that, its page text contains Suchtext.
    ''' </summary>
    Private Sub SucheText(ByVal n As TreeNode)
        'Für jeden Text wird ein neues ListView-Objekt erzeugt.
        Dim Gefunden As Boolean = False
        Dim start, ed As Integer
        Dim ts As String = n.Text
        Dim i, z As Short

        ' The title is tried first. When AuswahlGS1 is set, Checkit decides whether the hit at
        ' start with length z counts. Only this first occurrence in the title is tested.
        start = InStr(1, ts, Suchtext, SuchModus)   'Erstes Vorkommen
        If start > 0 Then
            If AuswahlGS1 = True Then
                z = Suchtext.Length
                Gefunden = Checkit(ts, start, z)
            Else
                Gefunden = True
            End If
        Else
            'Nichts gefunden. Eventuell ist etwas dazwischen (wie html codes)
            ts = Regex.Replace(RText(Val(Mid(n.Name, 2, 5))), "<.*?>", " ", RegexOptions.Singleline) 'Alles zwischen <> löschen und also nur den reinen text suchen.
            ' "&amp;" is replaced last, so "&amp;lt;" ends up as the literal "&lt;" and is not
            ' decoded twice into "<".
            ts = Replace(ts, "&nbsp;", " ") : ts = Replace(ts, "&lt;", "<") : ts = Replace(ts, "&gt;", ">") : ts = Replace(ts, "&quot;", Chr(34)) : ts = Replace(ts, "&amp;", "&")

            ' ed is the search start position. After a hit that Checkit rejects, the search
            ' resumes one character after it, so every occurrence gets a chance until one is
            ' accepted or the text is exhausted.
            ed = 1
            Do
                start = InStr(ed, ts, Suchtext, SuchModus)
                If start > 0 Then
                    If AuswahlGS1 = True Then
                        z = Suchtext.Length
                        Gefunden = Checkit(ts, start, z)
                        ed = start + 1
                    Else
                        Gefunden = True
                    End If
                Else
                    Gefunden = False : ed = ts.Length + 1   'Muss raus
                End If
            Loop Until Gefunden Or ed > ts.Length
        End If

        If Gefunden Then
            ' The list icon is the type digit minus one: the root gets 0, a chapter 1 and a
            ' document 2.
            i = Val(Microsoft.VisualBasic.Right(n.Name, 1)) - 1
            Dim lvi As New ListViewItem(n.Text, i)
            lvi.Name = n.Name
            Me.ListView1.Items.AddRange(New ListViewItem() {lvi})
        End If

        Dim node As TreeNode
        For Each node In n.Nodes
            SucheText(node)
        Next
    End Sub

    'Suchtext1, 2, 3....--> Text soll an der Stelle suchtext1, 2, 3. vorkommen..
    'ohne Rücksicht auf eine besondere Reihenfolge
    Private Sub SucheTextUND(ByVal n As TreeNode)
        ' Same two-stage test as SucheText, but every non-empty entry of SuchtextUND must match.
        ' Title and page text are tested separately, so words found partly in the title and partly
        ' in the page do not make a hit.
        Dim start As Integer, z, i As Short
        Dim Gefunden As Boolean = False
        Dim ed As Integer
        Dim ts As String = n.Text

        'erste gefundene Position bestimmen
        i = -1 : Gefunden = False
        ' Stops at the first word that is missing from the title. Empty slots are skipped and keep
        ' the previous result.
        Do
            i += 1
            If SuchtextUND(i) <> Nothing Then
                start = InStr(1, ts, SuchtextUND(i), SuchModus)   'Erstes Vorkommen
                If start > 0 Then
                    If AuswahlGS1 = True Then
                        z = SuchtextUND(i).Length
                        Gefunden = Checkit(ts, start, z)
                    Else
                        Gefunden = True
                    End If
                Else
                    Gefunden = False
                End If
            End If
        Loop Until Not Gefunden Or i = UBound(SuchtextUND)

        If Not Gefunden Then        'Nichts gefunden. Eventuell ist etwas dazwischen (wie html codes)
            ' The page text is prepared as in SucheText, and the whole word list is tested again
            ' against it.
            ts = Regex.Replace(RText(Val(Mid(n.Name, 2, 5))), "<.*?>", " ", RegexOptions.Singleline) 'Alles zwischen <> löschen und also nur den reinen text suchen.
            ts = Replace(ts, "&nbsp;", " ") : ts = Replace(ts, "&lt;", "<") : ts = Replace(ts, "&gt;", ">") : ts = Replace(ts, "&quot;", Chr(34)) : ts = Replace(ts, "&amp;", "&")
            i = -1
            Do
                i += 1
                If SuchtextUND(i) <> Nothing Then
                    ed = 1
                    ' For each word, occurrences are tried in turn, as in SucheText, until Checkit
                    ' accepts one. A word with no accepted occurrence ends the outer loop with
                    ' Gefunden False.
                    Do
                        start = InStr(ed, ts, SuchtextUND(i), SuchModus)
                        If start > 0 Then
                            If AuswahlGS1 = True Then
                                z = SuchtextUND(i).Length
                                Gefunden = Checkit(ts, start, z)
                                ed = start + 1
                            Else
                                Gefunden = True
                            End If
                        Else
                            Gefunden = False : ed = ts.Length + 1   'Muss raus
                        End If
                    Loop Until Gefunden Or ed > ts.Length
                End If
            Loop Until Not Gefunden Or i = UBound(SuchtextUND)
        End If
        If Gefunden Then
            i = Val(Microsoft.VisualBasic.Right(n.Name, 1)) - 1
            Dim lvi As New ListViewItem(n.Text, i)
            lvi.Name = n.Name
            Me.ListView1.Items.AddRange(New ListViewItem() {lvi})
        End If

        Dim node As TreeNode
        For Each node In n.Nodes
            SucheTextUND(node)
        Next
    End Sub

    Private Sub KapitelOderDokumentLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KapitelOderDokumentLöschenToolStripMenuItem.Click
        ' Deletion is refused while a label is being renamed or while the editor is open, so no
        ' text held in the editor is lost.
        If TreeView1.SelectedNode Is Nothing Then Exit Sub
        If TreeView1.SelectedNode.IsEditing = True Then Exit Sub
        If EditorActive = True Then Exit Sub                    'Kein Löschen, wenn Editor aktiv ist. Sonst geht eventuell der Text im Editor verloren.
        Try
            If Microsoft.VisualBasic.Right(TreeView1.SelectedNode.Name, 1) = "2" Then         'Kapitel löschen?
                Dim AnzUnterknoten, Antwort, NodeIndex As Short
                ' GetNodeCount(True) counts all descendants, not only direct children. It chooses
                ' the warning text and whether the slots are freed recursively.
                AnzUnterknoten = TreeView1.SelectedNode.GetNodeCount(True)
                If AnzUnterknoten > 0 Then
                    Antwort = MsgBox("Das Kapitel und alle darin enthaltenen Dokumente werden gelöscht." & vbCr & vbCr & "Wollen Sie fortfahren?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                Else
                    Antwort = MsgBox("Wollen Sie das Kapitel wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                End If
                ' MsgBox returns vbNo (7) for No. Any other answer proceeds with the deletion.
                If Antwort = vbNo Then Exit Sub
                If AnzUnterknoten = 0 Then           'kein Unterknoten
                    NodeIndex = Val(Mid(TreeView1.SelectedNode.Name, 2, 5))
                    ' Writing the two-Chr(11) marker frees the slot, so nextKey can hand it out
                    ' again.
                    RText(NodeIndex) = New String(Chr(11), 2)
                    TreeView1.SelectedNode.Remove()
                Else
                    ' Frees the chapter's own slot and the slots of every node below it before the
                    ' subtree is removed.
                    Call InitRText(TreeView1.SelectedNode)
                    TreeView1.SelectedNode.Remove()
                End If
            Else                                                        'Es wird ein Dokument gelöscht
                Dim Antwort, NodeIndex As Short
                Antwort = MsgBox("Wollen Sie das Dokument wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                If Antwort = vbNo Then Exit Sub
                NodeIndex = Val(Mid(TreeView1.SelectedNode.Name, 2, 5))
                RText(NodeIndex) = New String(Chr(11), 2)
                TreeView1.SelectedNode.Remove()
            End If
            ' Search results and TreeViewNodeKopie are cleared, since they may refer to the node
            ' just removed. SaveIt marks the project as changed.
            ListView1.Items.Clear() : Label2.Text = "Keine Einträge gefunden" : TreeViewNodeKopie = ""
            SaveIt = True
            ToolbarUpdate()
            TreeView1.Focus()
        Catch ex As Exception
            MsgBox("Beim Löschen ist ein Fehler aufgetreten.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Hinweis")
        End Try
    End Sub

    ''' <summary>
    ''' Frees the slot of n and, recursively, of every descendant by writing the free marker.
    ''' </summary>
    Public Sub InitRText(ByRef n As TreeNode)             'Alle Unternodes löschen.
        RText(Val(Mid(n.Name, 2, 5))) = New String(Chr(11), 2)
        Dim node As TreeNode
        For Each node In n.Nodes
            InitRText(node)
        Next
    End Sub

    Private Sub ToolStripButtonErweitern_Click(sender As Object, e As EventArgs) Handles ToolStripButtonErweitern.Click
        On Error Resume Next
        ' If the root has no descendant, there is nothing to expand or collapse.
        If TreeView1.Nodes(0).GetNodeCount(True) = 0 Then Exit Sub
        TreeView1.BeginUpdate()
        Dim objNode As TreeNode
        For Each objNode In TreeView1.Nodes
            Call TreeErweitern(objNode)
        Next
        TreeView1.EndUpdate()
        ' Expanding can scroll the selection out of view, so it is scrolled back into view.
        If Not TreeView1.SelectedNode Is Nothing Then TreeView1.SelectedNode.EnsureVisible()
    End Sub

    Private Sub ToolStripButtonReduzieren_Click(sender As Object, e As EventArgs) Handles ToolStripButtonReduzieren.Click
        On Error Resume Next
        If TreeView1.Nodes(0).GetNodeCount(True) = 0 Then Exit Sub
        ' The root is selected before collapsing, so the selection is not left on a node that
        ' collapsing would hide. DoEvents lets the selection change be processed before the update
        ' block.
        TreeView1.SelectedNode = TreeView1.Nodes(0) : Application.DoEvents()

        TreeView1.BeginUpdate()
        Dim objNode As TreeNode
        For Each objNode In TreeView1.Nodes
            Call TreeReduzieren(objNode)
        Next
        TreeView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Expands n and every node below it. TreeReduzieren does the same with Collapse.
    ''' </summary>
    Public Sub TreeErweitern(ByRef n As TreeNode)
        n.Expand()
        Dim node As TreeNode
        For Each node In n.Nodes
            TreeErweitern(node)
        Next
    End Sub

    Public Sub TreeReduzieren(ByRef n As TreeNode)
        n.Collapse()
        Dim node As TreeNode
        For Each node In n.Nodes
            TreeReduzieren(node)
        Next
    End Sub

    Private Sub ContextMenuStrip2_Opened(sender As Object, e As EventArgs) Handles ContextMenuStrip2.Opened
        ' Without a selected node, or in read-only mode (NurLesen 1), every tree command in the
        ' menu is disabled.
        If TreeView1.SelectedNode Is Nothing Or NurLesen = 1 Then
            NeuesKapitel1ToolStripMenuItem1.Enabled = False
            NeuesDokument1ToolStripMenuItem1.Enabled = False
            Löschen1ToolStripMenuItem1.Enabled = False
            Kopieren1ToolStripMenuItem1.Enabled = False
            Einfügen1ToolStripMenuItem1.Enabled = False
            Umbenennen1ToolStripMenuItem1.Enabled = False
            InternenHyperlinkKopieren1ToolStripMenuItem1.Enabled = False
            Exit Sub
        End If
        ' New chapters are offered only when epubVorlage is 0, matching nextKey, which ignores the
        ' chapter template in epub mode.
        If epubVorlage = 0 Then NeuesKapitel1ToolStripMenuItem1.Enabled = True Else NeuesKapitel1ToolStripMenuItem1.Enabled = False
        NeuesDokument1ToolStripMenuItem1.Enabled = True
        Umbenennen1ToolStripMenuItem1.Enabled = True
        InternenHyperlinkKopieren1ToolStripMenuItem1.Enabled = True

        ' Paste is offered only when NodeRText holds copied text.
        If NodeRText.Length > 0 Then Einfügen1ToolStripMenuItem1.Enabled = True Else Einfügen1ToolStripMenuItem1.Enabled = False
        ' The root "K000011" can be neither deleted nor copied. All other nodes can.
        If TreeView1.SelectedNode.Name = "K000011" Then
            Löschen1ToolStripMenuItem1.Enabled = False
            Kopieren1ToolStripMenuItem1.Enabled = False
        Else
            Löschen1ToolStripMenuItem1.Enabled = True
            Kopieren1ToolStripMenuItem1.Enabled = True
        End If
    End Sub

End Class
