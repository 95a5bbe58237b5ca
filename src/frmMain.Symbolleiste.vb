' Implements the main form's toolbar for a book editor that keeps chapters and documents as nodes
' of TreeView1 and shows the selected node's HTML in WebBrowser1. Most handlers first call
' RTextUpdate while EditorActive is set, so browser edits are committed before the tree, the
' selection or the file changes. After a change they set SaveIt and call ToolbarUpdate to refresh
' the button states. Node kinds are told apart by SelectedImageIndex (3 root, 4 chapter, 5
' document), and that value decides whether a new or dropped node goes inside the target or before
' it. Back and Forward walk the TreeMarks history between 0 and TreeCtr, and the MouseEnter
' handlers write hints into ToolStripStatusLabel1.
Option Explicit On

Imports Ionic.Zip
Imports ADODB
Imports CDO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets all per-file state, rebuilds the tree through InitTree, puts the chapter template
    ''' into RText(1) and shows it, then selects the top node and starts the history with it. Any
    ''' exception ends in one generic message, so the state may be only partly reset.
    ''' </summary>
    Private Sub InitNeueBookMEDatei()
        Try
            '===> Initialisierung einer neuen BookME_BME4
            Dateiname = ""

            'Passwort löschen
            VPwt = New String(Chr(11), 20)

            'Vorlage entsperren
            epubVorlage = 0

            'Hyperlink-Variablen initialisieren
            LinkNumber = 0
            ' LinkNumber 0 is the value that makes ToolStripButtonInternalLink_Click do nothing.
            LinkText = ""

            'Selektion initialisieren
            TreeSelect = 0

            'Suchfenster initialisieren
            ListView1.Items.Clear()
            ' The search pane is emptied and hidden so the tree is shown, matching the "Inhalt"
            ' state that ToolStripButtonFlipFlop_Click expects.
            Label2.Text = "Keine Einträge gefunden"
            ListView1.Visible = False
            Label2.Visible = False
            TextBoxSuchen.Visible = False
            ButtonSuchen.Visible = False

            'TreeView-Visible/Sort
            TreeView1.Visible = True
            TreeView1.Sorted = False
            ToolStripButtonUp.Enabled = False
            ToolStripButtonDown.Enabled = False
            ToolStripButtonSort.Checked = False

            'Tree erzeugen
            InitTree()

            ' Text-Array initalisieren
            ReDim RText(1)
            ' ReDim RText(1) leaves slots 0 and 1, and the first page's HTML is kept in slot 1.
            RTextPtr = 1

            Dim tmp As String

            'Kapitelvorlage laden
            If Kapitelvorlage = "Keine ausgewählt" Then
                tmp = LeereSeite
            ElseIf Not My.Computer.FileSystem.FileExists(PfadVorlagen & Kapitelvorlage) Then
                MsgBox("Die Formatvorlage '" & Kapitelvorlage & "' wurde verschoben oder gelöscht." & vbCrLf + vbCrLf & _
                           "Passen Sie die Einstellung in den Optionen an.", MsgBoxStyle.Information, "Hinweis")
                tmp = LeereSeite
            Else
                ' The template is read as UTF-8 from PfadVorlagen joined with its name.
                tmp = My.Computer.FileSystem.ReadAllText(PfadVorlagen & Kapitelvorlage, System.Text.Encoding.UTF8)
                ' With start 1 and count 1, Replace removes only the first "Kapitel: ", while
                ' every "[Titel]" becomes "Einleitung".
                tmp = Replace(tmp, "Kapitel: ", "", 1, 1)
                tmp = Replace(tmp, "[Titel]", "Einleitung")
                VariableEinsetzen(tmp)
            End If

            RText(RTextPtr) = tmp

            ' Setting DocumentText loads asynchronously, so the loop below pumps messages until
            ' ReadyState is Complete and later steps see the loaded page.
            WebBrowser1.DocumentText = RText(RTextPtr)

            'Warten, bis Seite geladen ist
            While (Me.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete)
                Application.DoEvents()
            End While

            'Save-Status anpassen
            SaveIt = False
            ' SaveIt is False because a fresh book has nothing to save, and the title shows a
            ' placeholder name because Dateiname is empty.
            Me.Text = "BookME Portable - [unbenannt.bme]"

            'Textfensterdarstellung anpassen
            If ToolStripButtonTwo.Enabled = True Then
                ' Calls the two-pane handler with dummy arguments to switch the layout as if the
                ' button were pressed, but only while that button is enabled.
                ToolStripButtonTwo_Click(New Object, New System.EventArgs)
            End If

            'Die Selektion 
            TreeView1.Focus() ' Ohne Focus funzt nicht, wenn eine gewisse Seitenzahl überschritten ist.
            ' The tree must have focus before the selection is set, which the comment above
            ' explains.
            TreeView1.SelectedNode = TreeView1.TopNode
            ' History slot 0 holds the key (Name) of the top node, and TreeCtr 0 makes it the only
            ' entry, so Back and Forward both wrap onto it.
            TreeMarks(0) = TreeView1.SelectedNode.Name
            TreeCtr = 0

            'Toolbar updaten
            ToolStripButtonNewCap.Enabled = True
            NurLesen = 0 ' a new book is never read-only, even after a read-only one
            ' Re-enables the editing buttons, which the read-only state or the search pane may
            ' have disabled.
            ToolStripButtonCut.Enabled = True : ToolStripButtonPaste.Enabled = True : ToolStripButtonNewDoc.Enabled = True : ToolStripButtonIntLinkCopy.Enabled = True

            ToolbarUpdate()

        Catch ex As Exception
            MsgBox("Beim Initialisieren einer neuen BookME-Datei ist ein Problem aufgetreten.", MsgBoxStyle.Information, "Hinweis")
        End Try

    End Sub
    ''' <summary>
    ''' Adds a chapter node (ImageIndex 1) and selects it. When the selection is the root or a
    ''' chapter, the node is appended as its last child. When the selection is a document, the node
    ''' is inserted just before it in the same parent. The handler then expands the node, marks the
    ''' book changed and opens the rename prompt.
    ''' </summary>
    Private Sub ToolStripButtonNewCap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewCap.Click

        ' Does nothing without a selection or while the book is read-only (NurLesen = 1).
        If (TreeView1.SelectedNode Is Nothing) Or (NurLesen = 1) Then Exit Sub

        'Kapitelobjekt erzeugen
        Dim NewNode As New TreeNode

        'Texterfassung deaktivieren
        ' From here on, a failing step does not stop the handler, so the rename prompt still
        ' opens.
        On Error Resume Next

        ' Commits the editor text before the selection moves to the new node.
        If EditorActive Then RTextUpdate()

        '===> NewCap
        With NewNode
            .Text = "Neues Kapitel"
            .ImageIndex = 1
            ' Selected index is ImageIndex plus 3, so a chapter gets 4 and a document (ImageIndex
            ' 2) gets 5, the values every kind test in this file checks.
            .SelectedImageIndex = .ImageIndex + 3
            ' nextKey yields "Stop" when no key is free, and the check below turns that into the
            ' 20,000-entry message.
            .Name = nextKey(NewNode)
        End With


        'Key darf nicht doppelt vergeben sein
        If NewNode.Name = "Stop" Then
            MsgBox("Die maximale Anzahl von 20.000 Einträgen kann nicht überschritten werden.", MsgBoxStyle.Information, "Kapitel einfügen")
            Exit Sub
        End If


        '===> Kapitel an aktuelle Position im Tree einfügen
        Dim Index As Short

        ' Root (3) or chapter (4): the new node becomes the last child of the selection.
        If TreeView1.SelectedNode.SelectedImageIndex = 3 Or TreeView1.SelectedNode.SelectedImageIndex = 4 Then
            TreeView1.SelectedNode.Nodes.Add(NewNode)
            ' Find searches all levels by Name; because the key is unique, element 0 is the node
            ' just added.
            TreeView1.SelectedNode = TreeView1.Nodes.Find(NewNode.Name, True)(0)

        ElseIf TreeView1.SelectedNode.SelectedImageIndex = 5 Then
            Index = TreeView1.SelectedNode.Index
            ' Inserting at the document's own index puts the new node directly before it: for a
            ' document at index 2, the new chapter takes index 2 and the document moves to 3.
            TreeView1.SelectedNode.Parent.Nodes.Insert(Index, NewNode)
            TreeView1.SelectedNode = TreeView1.Nodes.Find(NewNode.Name, True)(0)
        End If

        'Chapter ausklappen
        If TreeView1.SelectedNode.IsExpanded = False Then TreeView1.SelectedNode.Expand()

        'Save-Status anpassen
        SaveIt = True

        'Toolbar updaten
        ToolbarUpdate()

        'Nutzer soll den Knotentext noch gleich vergeben
        KapitelOderDokumentUmbenennenToolStripMenuItem_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Same flow as ToolStripButtonNewCap_Click, but creates a document node with ImageIndex 2
    ''' (selected 5) and the text "Neues Dokument".
    ''' </summary>
    Private Sub ToolStripButtonNewDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewDoc.Click

        If (TreeView1.SelectedNode Is Nothing) Or (NurLesen = 1) Then Exit Sub

        'Kapitelobjekt erzeugen
        Dim NewNode As New TreeNode

        'Texterfassung deaktivieren
        On Error Resume Next

        ' Commits the editor text before the new document is selected.
        If EditorActive Then RTextUpdate()

        '===> NewDoc
        With NewNode
            .Text = "Neues Dokument"
            .ImageIndex = 2
            .SelectedImageIndex = .ImageIndex + 3
            ' "Stop" from nextKey means the key space is exhausted, and the check below stops the
            ' insert.
            .Name = nextKey(NewNode)
        End With


        'Key darf nicht doppelt vergeben sein
        If NewNode.Name = "Stop" Then
            MsgBox("Die maximale Anzahl von 20.000 Einträgen kann nicht überschritten werden.", MsgBoxStyle.Information, "Dokument einfügen")
            Exit Sub
        End If


        '===> Kapitel an aktuelle Position im Tree einfügen
        Dim Index As Short

        If TreeView1.SelectedNode.SelectedImageIndex = 3 Or TreeView1.SelectedNode.SelectedImageIndex = 4 Then
            TreeView1.SelectedNode.Nodes.Add(NewNode)
            TreeView1.SelectedNode = TreeView1.Nodes.Find(NewNode.Name, True)(0)

        ElseIf TreeView1.SelectedNode.SelectedImageIndex = 5 Then
            Index = TreeView1.SelectedNode.Index
            TreeView1.SelectedNode.Parent.Nodes.Insert(Index, NewNode)
            ' After this, the new document is the selection that the rename prompt at the end
            ' works on.
            TreeView1.SelectedNode = TreeView1.Nodes.Find(NewNode.Name, True)(0)
        End If

        'Chapter ausklappen
        If TreeView1.SelectedNode.IsExpanded = False Then TreeView1.SelectedNode.Expand()

        'Save-Status anpassen
        SaveIt = True

        'Toolbar updaten
        ToolbarUpdate()

        'Nutzer soll den Knotentext noch gleich vergeben
        KapitelOderDokumentUmbenennenToolStripMenuItem_Click(sender, e)


    End Sub

    ''' <summary>
    ''' Moves the selected node one step up. With a previous sibling, the node takes that sibling's
    ''' index, so the two swap. As the first child, it leaves its chapter and is placed directly
    ''' before that chapter in the grandparent.
    ''' </summary>
    Private Sub ToolStripButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonUp.Click
        If (TreeView1.SelectedNode Is Nothing) Then Exit Sub

        'Knotenobjekt erzeugen
        Dim SelNode As New TreeNode
        Dim PrevNode As New TreeNode

        On Error Resume Next

        If EditorActive Then RTextUpdate()

        ' The root (3) never moves.
        If TreeView1.SelectedNode.SelectedImageIndex = 3 Then Exit Sub 'ROOT darf nicht verschoben werden
        ' A first child directly under the root has no higher place inside the root, so it stays.
        If IsNothing(TreeView1.SelectedNode.PrevNode) And TreeView1.SelectedNode.Parent.SelectedImageIndex = 3 Then Exit Sub 'Der niedrigste Knoten soll unterhalb des höchsten bleiben.

        'Selektierte Objekte zwischenspeichern
        SelNode = TreeView1.SelectedNode

        ' PrevNode is the sibling to swap with, or the parent chapter to climb out of.
        If IsNothing(TreeView1.SelectedNode.PrevNode) Then PrevNode = TreeView1.SelectedNode.Parent Else PrevNode = TreeView1.SelectedNode.PrevNode

        'Objekte vertauschen
        TreeView1.SelectedNode.Remove()

        Dim Index As Short
        ' The index is read after Remove; PrevNode lies before the removed node or in another
        ' collection, so its index is unchanged. Example: siblings A(0), B(1) with B selected;
        ' after Remove, A is still 0, and inserting B at 0 gives B, A.
        Index = PrevNode.Index
        PrevNode.Parent.Nodes.Insert(Index, SelNode)

        ' Expands the receiving parent so the moved node is visible.
        PrevNode.Parent.Expand()

        TreeView1.SelectedNode = SelNode
        TreeView1.SelectedNode.EnsureVisible()
        SaveIt = True : ToolbarUpdate()

    End Sub
    ''' <summary>
    ''' Moves the selected node one step down. With a next sibling, that sibling is moved above the
    ''' node. As the last child, the node leaves its chapter and goes before the chapter's next
    ''' sibling.
    ''' </summary>
    Private Sub ToolStripButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDown.Click
        If (TreeView1.SelectedNode Is Nothing) Then Exit Sub

        'Knotenobjekt erzeugen
        Dim SelNode As New TreeNode
        Dim NextNode As New TreeNode
        On Error Resume Next

        If EditorActive Then RTextUpdate()

        If TreeView1.SelectedNode.SelectedImageIndex = 3 Then Exit Sub 'ROOT darf nicht verschoben werden
        ' A last child whose parent has no next sibling has nowhere lower to go.
        If IsNothing(TreeView1.SelectedNode.NextNode) And IsNothing(TreeView1.SelectedNode.Parent.NextNode) Then Exit Sub

        Dim Index As Short

        ' Example: parent P at index 1 with next sibling Q at 2. The node is inserted at 2 in
        ' their parent, so it lands between P and Q.
        If IsNothing(TreeView1.SelectedNode.NextNode) Then
            'Die letzte Position wird weiter noch unten getauscht
            SelNode = TreeView1.SelectedNode
            NextNode = TreeView1.SelectedNode.Parent.NextNode
            TreeView1.SelectedNode.Remove()
            Index = NextNode.Index
            NextNode.Parent.Nodes.Insert(Index, SelNode)
            NextNode.Parent.Expand()
            TreeView1.SelectedNode = SelNode

        Else
            ' Swap case: the next sibling is taken out and reinserted at the selected node's
            ' index. Example: A(0) selected, B(1): B goes to 0 and A ends at 1, then A is selected
            ' again.
            SelNode = TreeView1.SelectedNode.NextNode
            NextNode = TreeView1.SelectedNode
            ' The selection is moved to the sibling first because the next line removes whatever
            ' TreeView1.SelectedNode is.
            TreeView1.SelectedNode = SelNode

            TreeView1.SelectedNode.Remove()

            Index = NextNode.Index
            NextNode.Parent.Nodes.Insert(Index, SelNode)
            NextNode.Parent.Expand()

            TreeView1.SelectedNode = NextNode
        End If
        SaveIt = True : ToolbarUpdate()
    End Sub
    Private Sub frmMain_MenuComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MenuComplete
        ' Restores the default status text once a menu closes.
        StatuszeileAktualisieren()
    End Sub

    ''' <summary>
    ''' Steps back through the TreeMarks history. Going below 0 wraps to TreeCtr; for example, with
    ''' TreeCtr 3, index 0 goes to 3.
    ''' </summary>
    Private Sub ToolStripButtonBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBack.Click
        On Error Resume Next

        If EditorActive Then RTextUpdate()

        'Ein Schritt zurück gehen
        TreeSelect = TreeSelect - 1
        ' Empty slots are skipped without a selection change, and a key that Find no longer
        ' matches leaves the selection as it is.
        If TreeSelect < 0 Then TreeSelect = TreeCtr

        'Wenn der Einstieg bereits gemacht ist, dann...
        If Len(TreeMarks(TreeSelect)) > 0 Then
            'SelectedNode bestimmen
            Dim Nodes() As TreeNode = TreeView1.Nodes.Find(TreeMarks(TreeSelect), True)
            ' UBound of an empty Find result is -1, so a deleted node is ignored.
            If UBound(Nodes) > -1 Then TreeView1.SelectedNode = Nodes(0)
            Application.DoEvents()
        End If

    End Sub

    Private Sub ToolStripButtonBack_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBack.MouseEnter
        ToolStripStatusLabel1.Text = "Zurück im Verlauf"
    End Sub
    ''' <summary>
    ''' Steps forward through TreeMarks, wrapping to 0 past TreeCtr; for example, with TreeCtr 3,
    ''' index 3 goes to 0.
    ''' </summary>
    Private Sub ToolStripButtonForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonForward.Click
        On Error Resume Next

        If EditorActive Then RTextUpdate()

        'Ein Schritt vorwärts
        TreeSelect = TreeSelect + 1
        ' The same empty-slot and missing-node rules as in ToolStripButtonBack_Click apply here.
        If TreeSelect > TreeCtr Then TreeSelect = 0

        'Wenn der Einstieg bereits gemacht ist, dann...
        If Len(TreeMarks(TreeSelect)) > 0 Then
            'SelectedNode bestimmen
            Dim Nodes() As TreeNode = TreeView1.Nodes.Find(TreeMarks(TreeSelect), True)
            If UBound(Nodes) > -1 Then TreeView1.SelectedNode = Nodes(0)
            Application.DoEvents()
        End If

    End Sub

    Private Sub ToolStripButtonForward_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonForward.MouseEnter
        ToolStripStatusLabel1.Text = "Vorwärts im Verlauf"
    End Sub
    Private Sub ToolStripButtonBold_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonBold.MouseEnter
        ToolStripStatusLabel1.Text = "Text fett darstellen"
    End Sub

    Private Sub ToolStripButtonCopy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonCopy.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt in die Zwischenablage kopieren"
    End Sub

    Private Sub ToolStripButtonCut_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonCut.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt löschen und in die Zwischenablage kopieren"
    End Sub

    Private Sub ToolStripButtonDown_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonDown.MouseEnter
        ToolStripStatusLabel1.Text = "Kapitel oder Dokument nach unten verschieben"
    End Sub
    Private Sub ToolStripButtonUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonUp.MouseEnter
        ToolStripStatusLabel1.Text = "Kapitel oder Dokument nach oben verschieben"
    End Sub
    Private Sub ToolStripButtonFind_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonFind.MouseEnter
        ToolStripStatusLabel1.Text = "Im Textfenster suchen"
    End Sub

    ''' <summary>
    ''' Switches between the search pane and the tree, using the button's Text as the current state:
    ''' "Suchen" means the tree is showing. Entering search disables ToolStrip2 items from index 1
    ''' up, and leaving search enables them again; item 0 is never touched.
    ''' </summary>
    Private Sub ToolStripButtonFlipFlop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonFlipFlop.Click
        Dim I As Short
        On Error Resume Next

        If EditorActive Then RTextUpdate()

        'Suchen anzeigen
        If ToolStripButtonFlipFlop.Text = "Suchen" Then

            ListView1.Visible = True
            ' The result column follows the splitter width, less 30 pixels.
            ListView1.Columns(0).Width = SplitContainer1.SplitterDistance - 30
            Label2.Visible = True
            TextBoxSuchen.Visible = True
            ButtonSuchen.Visible = True
            CheckBox1Suchen.Visible = True
            CheckBox2Suchen.Visible = True
            TreeView1.Visible = False

            'Menüs anpassen
            ToolStripButtonFlipFlop.Text = "Inhalt"
            ToolStripButtonFlipFlop.Image = ImageList1.Images(4)
            ToolStripButtonFlipFlop.ToolTipText = "Inhaltsverzeichnis anzeigen"

            'Alle zur Suche relevanten Menüeinträge disablen
            Dim ctr As Short
            ctr = ToolStrip2.Items.Count - 1
            For I = 1 To ctr
                ToolStrip2.Items(I).Enabled = False
            Next I

            TextBoxSuchen.Text = Suchtext
            ' Selecting the previous search text lets typing replace it at once.
            TextBoxSuchen.SelectionLength = Len(Suchtext)
            TextBoxSuchen.Focus()

            'Letzte Suche auflisten
            If ListView1.Items.Count > 0 Then
                ' Replays a click on the list so the last search hit is shown again.
                ListView1_Click(sender, e)
                ToolStripButtonIntLinkCopy.Enabled = True
            Else
                ToolStripButtonIntLinkCopy.Enabled = False
            End If


        Else
            ListView1.Visible = False
            Label2.Visible = False
            TextBoxSuchen.Visible = False
            ButtonSuchen.Visible = False
            CheckBox1Suchen.Visible = False
            CheckBox2Suchen.Visible = False

            'Alle zur Suche relevanten Menüeinträge enablen
            Dim ctr As Short
            ctr = ToolStrip2.Items.Count - 1
            For I = 1 To ctr
                ToolStrip2.Items(I).Enabled = True
            Next I

            ' Re-enabling every item would turn on new chapters, so they are switched off again
            ' while epubVorlage is 1.
            If epubVorlage = 1 Then ToolStripButtonNewCap.Enabled = False
            TreeView1.Visible = True

            'Menüs anpassen
            ToolStripButtonFlipFlop.Text = "Suchen"
            ToolStripButtonFlipFlop.Image = ImageList1.Images(6)
            ToolStripButtonFlipFlop.ToolTipText = "Alles durchsuchen"
            ' Scrolls the tree back to the node that was selected before the search.
            TreeView1.SelectedNode.EnsureVisible()

        End If

    End Sub
    Private Sub ToolStripButtonFlipFlop_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonFlipFlop.MouseEnter
        If ToolStripButtonFlipFlop.Text = "Suchen" Then _
        ToolStripStatusLabel1.Text = "Alle Kapitel und Dokumente durchsuchen" _
        Else _
        ToolStripStatusLabel1.Text = "Inhaltsverzeichnis anzeigen"
    End Sub

    Private Sub ToolStripButtonHelp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonHelp.MouseEnter
        ToolStripStatusLabel1.Text = "Hilfe anzeigen"
    End Sub
    Private Sub ToolStripButtonHyperlink_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonHyperlink.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt als Hyperlink formatieren bzw. Hyperlink einfügen"
    End Sub

    Private Sub ToolStripButtonIndent_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonIndent.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt nach rechts einrücken"
    End Sub

    ''' <summary>
    ''' Inserts an internal link "bookme:{{nnnnn}}" at the browser's selection, through the
    ''' late-bound DOM selection range. Format pads the number to five digits, so LinkNumber 42
    ''' gives {{00042}}. LinkNumber 0 means no target and does nothing.
    ''' </summary>
    Private Sub ToolStripButtonInternalLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonInternalLink.Click
        Dim objRange
        Dim Dokumenttext As String
        If LinkNumber = 0 Then Exit Sub

        objRange = WebBrowser1.Document.DomDocument.selection.createRange

        ' With no selection, the stored LinkText becomes the link text. Otherwise the selected
        ' text is wrapped, with "&" escaped before "<" and ">" so the entities made for those are
        ' not escaped a second time.
        If Len(objRange.Text) = 0 Then
            'nur einfügen
            Dokumenttext = "<A href=" & Chr(34) & "bookme:" & "{{" & Format(LinkNumber, "00000") & "}}" & Chr(34) & ">" & LinkText & "</A>"
        Else
            'Markierten Text formatieren
            Dokumenttext = "<A href=" & Chr(34) & "bookme:" & "{{" & Format(LinkNumber, "00000") & "}}" & Chr(34) & ">" & Replace(Replace(Replace(objRange.Text, "&", "&amp;"), "<", "&lt;"), ">", "&gt;") & "</A>"
        End If
        ' pasteHTML replaces the selection with the link, and the loop then waits until the
        ' browser has finished.
        objRange.pasteHTML(Dokumenttext)
        Do Until WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
    End Sub

    Private Sub ToolStripButtonInternalLink_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonInternalLink.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt als internen Hyerlink formatieren bzw. internen Hyperlink einfügen"
    End Sub
    Private Sub ToolStripButtonItalic_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonItalic.MouseEnter
        ToolStripStatusLabel1.Text = "Text kursiv darstellen"
    End Sub
    Private Sub ToolStripButtonLeft_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonLeft.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt linksbündig ausrichten"
    End Sub

    Private Sub ToolStripButtonMiddle_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonMiddle.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt zentrieren"
    End Sub
    Private Sub ToolStripButtonNew_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNew.MouseEnter
        ToolStripStatusLabel1.Text = "Neue Datei erstellen"
    End Sub
    Private Sub ToolStripButtonNewCap_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewCap.MouseEnter
        ToolStripStatusLabel1.Text = "Neues Kapitel anlegen"
    End Sub
    Private Sub ToolStripButtonNewDoc_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewDoc.MouseEnter
        ToolStripStatusLabel1.Text = "Neues Dokument anlegen"
    End Sub
    Private Sub ToolStripButtonNumber_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonNumber.MouseEnter
        ToolStripStatusLabel1.Text = "Markierten Text nummerieren"
    End Sub
    ''' <summary>
    ''' Asks whether to save unsaved changes, shows the open dialog and, when KopieAnlegen is 1,
    ''' first copies the chosen file. It then loads the file into the tree with LadeDatei and resets
    ''' search and editor state. Every exception ends in the outer message box.
    ''' </summary>
    Private Sub ToolStripButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpen.Click
        Dim Position As Short
        Dim Response As Short

        If EditorActive Then RTextUpdate()

        Try

            'Sourcedatei speichern ?
            If SaveIt Then
                ' Yes saves first, Cancel stops the open, and No falls through and opens without
                ' saving.
                Response = MsgBox("Die Datei wurde geändert." + vbCr + vbCr + "Aktuelle Änderungen speichern?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1)
                ' Yes runs the normal save path, which falls back to Save As while there is no
                ' file name.
                If Response = MsgBoxResult.Yes Then
                    ToolStripButtonSave_Click(sender, New System.EventArgs)
                ElseIf Response = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            With OpenFileDialog1
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = "bme"
                .DereferenceLinks = True
                .Filter = "BookME-Dateien (*.bme)|*.bme|Alle Dateien (*.*)|*.*"
                .Multiselect = False
                .RestoreDirectory = True
                .ShowHelp = False
                .ShowReadOnly = False
                .ReadOnlyChecked = False
                .Title = "Öffnen"
                .FileName = ""
                .ValidateNames = True

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                    Try

                        If My.Computer.FileSystem.FileExists(.FileName) Then

                            ' Copy mode writes "Kopie von <name>" next to the chosen file and
                            ' overwrites any existing copy.
                            If KopieAnlegen = 1 Then
                                'Kopie anlegen

                                Position = InStrRev(Replace(.FileName, "/", "\"), "\")
                                ' Position is the last separator after "/" is turned into "\"; 0
                                ' means there is no folder part, and then no copy is made.
                                If Position > 0 Then
                                    ' The copy is skipped when the name plus 10 characters would
                                    ' exceed 200; for example, a 195-character name gives 205.
                                    If Len(Mid(.FileName, Position + 1)) + 10 <= 200 Then
                                        Dateiname = Microsoft.VisualBasic.Left(.FileName, Position) & "Kopie von " & Mid(.FileName, Position + 1)
                                        My.Computer.FileSystem.CopyFile(.FileName, Dateiname, True)
                                    End If
                                End If

                            End If

                        End If

                        'Dateiname zuweisen
                        VPwt = New String(Chr(11), 20)
                        ' Dateiname is set to the chosen file even after a copy, so the chosen
                        ' file is what gets loaded and saved.
                        Dateiname = .FileName
                        LadeDatei(.FileName, TreeView1)

                        'Suchfenster initialisieren
                        ListView1.Items.Clear()
                        Label2.Text = "Keine Einträge gefunden"

                        ' The loaded page starts out of edit mode, so later handlers do not commit
                        ' its text through RTextUpdate.
                        EditorActive = False

                        'Toolbar updaten
                        ToolbarUpdate()

                        If ToolStripButtonTwo.Enabled = True Then
                            ToolStripButtonTwo_Click(sender, e)
                        End If

                        Application.DoEvents()

                    Catch ex As Exception
                        ' Re-raising sends the error to the outer Catch, which shows its message.
                        Throw ex
                    End Try
                End If
            End With

            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End Try

    End Sub
    Private Sub ToolStripButtonOpen_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpen.MouseEnter
        ToolStripStatusLabel1.Text = "Datei öffnen"
    End Sub
    Private Sub ToolStripButtonPaste_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPaste.MouseEnter
        ToolStripStatusLabel1.Text = "Objekt aus Zwischenablage einfügen"
    End Sub

    Private Sub ToolStripButtonPic_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPic.MouseEnter
        ToolStripStatusLabel1.Text = "Dialogbox zum Einfügen eines Bildes anzeigen"
    End Sub

    Private Sub ToolStripButtonPoint_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPoint.MouseEnter
        ToolStripStatusLabel1.Text = "Markierten Text auflisten"
    End Sub

    ''' <summary>
    ''' Gives the page the selected node's text as its title, opens the print dialog, then returns
    ''' focus to the browser while editing or to the tree otherwise.
    ''' </summary>
    Private Sub ToolStripButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPrint.Click
        On Error Resume Next

        WebBrowser1.Document.Title = TreeView1.SelectedNode.Text
        Application.DoEvents()

        'Drucke den Inhalt des Rich-Text-Editors
        WebBrowser1.ShowPrintDialog()
        Application.DoEvents()

        If EditorActive Then
            If Not WebBrowser1.Focused Then
                If WebBrowser1.CanFocus Then WebBrowser1.Focus()
            End If
        Else
            TreeView1.Focus()
        End If

    End Sub

    Private Sub ToolStripButtonPrint_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPrint.MouseEnter
        ToolStripStatusLabel1.Text = "Inhalt des Textfensters drucken"
    End Sub

    Private Sub ToolStripButtonRedo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonRedo.MouseEnter
        ToolStripStatusLabel1.Text = "Letzte Aktion wiederholen"
    End Sub

    Private Sub ToolStripButtonRight_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonRight.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt rechtsbündig ausrichten"
    End Sub

    ''' <summary>
    ''' Commits pending edits, then uses Save As while there is no file name, otherwise saves to
    ''' Dateiname.
    ''' </summary>
    Private Sub ToolStripButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSave.Click
        On Error Resume Next

        If EditorActive Then RTextUpdate()

        If Dateiname = "" Then
            SpeichernUnterToolStripMenuItem_Click(sender, e)
        Else
            DateiSpeichern(Dateiname)
        End If

        'Toolbar updaten
        ToolbarUpdate()

    End Sub

    Private Sub ToolStripButtonSave_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonSave.MouseEnter
        ToolStripStatusLabel1.Text = "BookME-Datei speichern"
    End Sub
    Private Sub ToolStripButtonTable_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonTable.MouseEnter
        ToolStripStatusLabel1.Text = "An aktueller Cursorposition eine Tabelle einfügen"
    End Sub
    Private Sub ToolStripButtonUndent_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonUndent.MouseEnter
        ToolStripStatusLabel1.Text = "Markiertes Objekt nach links einrücken"
    End Sub

    Private Sub ToolStripButtonUnderline_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonUnderline.MouseEnter
        ToolStripStatusLabel1.Text = "Text unterstrichen darstellen"
    End Sub

    Private Sub ToolStripButtonUndo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonUndo.MouseEnter
        ToolStripStatusLabel1.Text = "Letzte Aktion rückgängig machen"
    End Sub

    Private Sub ToolStripButtonOne_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonOne.MouseEnter
        ToolStripStatusLabel1.Text = "Nur das Textfenster anzeigen"
    End Sub
    Private Sub ToolStripButtonTwo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonTwo.MouseEnter
        ToolStripStatusLabel1.Text = "Das Inhaltsverzeichnis und das Textfenster anzeigen"
    End Sub
    Private Sub ToolStrip1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseEnter
        ' Entering a toolbar resets the status line that a button's MouseEnter may have changed.
        StatuszeileAktualisieren()
    End Sub
    Private Sub ToolStrip2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip2.MouseEnter
        StatuszeileAktualisieren()
    End Sub
    Private Sub ToolStrip3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip3.MouseEnter
        StatuszeileAktualisieren()
    End Sub
    ''' <summary>
    ''' Shows the default hint, which differs between edit mode and view mode.
    ''' </summary>
    Private Sub StatuszeileAktualisieren()
        If EditorActive Then
            ToolStripStatusLabel1.Text = "Drücken Sie F1 um Hilfe zu erhalten oder 'STRG-S' um die Änderungen zu speichern."
        Else
            ToolStripStatusLabel1.Text = "Drücken Sie F1 um Hilfe zu erhalten oder F5 um den Text zu bearbeiten."
        End If
    End Sub

    Private Sub TreeView1_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.BeforeLabelEdit
        ' Read-only books cannot rename nodes in place.
        If NurLesen = 1 Then e.CancelEdit = True
    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        ' A double-click commits the pending editor text.
        If EditorActive Then RTextUpdate()
    End Sub

    ''' <summary>
    ''' Moves the dragged TreeNode relative to the current selection (the target). Root or chapter
    ''' targets take it as last child, and document targets take it just before them. The node is
    ''' then selected, the drag state cleared and the book marked changed.
    ''' </summary>
    Private Sub TreeView1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        Dim SelNode As TreeNode
        On Error Resume Next

        If Not e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then Exit Sub

        ' Knoten auslesen
        dropNode = e.Data.GetData("System.Windows.Forms.TreeNode")
        SelNode = TreeView1.SelectedNode 'Ziel
        ' Without a selected target the drop is ignored.
        If SelNode Is Nothing Then Exit Sub

        ' A target that is the node itself or lies below it leaves the node where it is: detached,
        ' it could not be added into its own subtree, and the subtree would be lost.
        Dim Ziel As TreeNode = SelNode
        ' Climbs from the target to the top; reaching dropNode means the target is the node itself
        ' or lies in its subtree. Example: dragging chapter K onto its document D finds K as D's
        ' parent, so nothing moves.
        Do Until Ziel Is Nothing OrElse Ziel Is dropNode
            Ziel = Ziel.Parent
        Loop

        If Ziel Is Nothing Then
            dropNode.Remove()

            ' The target's kind decides where the node goes, and any other kind leaves it detached
            ' after Remove.
            If SelNode.SelectedImageIndex = 3 Or SelNode.SelectedImageIndex = 4 Then '3-ROOT oder 4-Kapitel
                SelNode.Nodes.Add(dropNode)
            ElseIf SelNode.SelectedImageIndex = 5 Then '5->Dokument
                SelNode.Parent.Nodes.Insert(SelNode.Index, dropNode)
            End If
        End If

        ' The dragged node is selected and scrolled into view whether or not it moved.
        dropNode.EnsureVisible()
        TreeView1.SelectedNode = dropNode
        ' Clearing the flag keeps TreeView1_DragLeave from reselecting the node after a drop.
        DragAndDrop = 0

        SaveIt = True
        ToolbarUpdate()

    End Sub

    ''' <summary>
    ''' A drag is accepted only while Ctrl and the left mouse button are held, and only for TreeNode
    ''' data. DragAndDrop -1 marks an accepted drag for TreeView1_DragLeave.
    ''' </summary>
    Private Sub TreeView1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        On Error Resume Next

        ' Without that key and button combination the handler leaves e.Effect unchanged.
        If Not (ModifierKeys = Keys.Control And MouseButtons = MouseButtons.Left) Then Exit Sub ' KeyState 9; Mono passes 0

        ' Prüfen, ob das Objekt das benötigte Format hat
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
            DragAndDrop = -1
        Else
            e.Effect = DragDropEffects.None
            DragAndDrop = 0
        End If

    End Sub

    ''' <summary>
    ''' When an accepted drag leaves the tree, the dragged node is selected and shown again, and the
    ''' flag is cleared.
    ''' </summary>
    Private Sub TreeView1_DragLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DragLeave
        On Error Resume Next

        If DragAndDrop = 0 Then Exit Sub
        TreeView1.SelectedNode = dropNode
        TreeView1.SelectedNode.EnsureVisible()
        DragAndDrop = 0

    End Sub


End Class
