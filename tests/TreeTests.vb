Imports System.Reflection

''' <summary>
''' The tree of chapters and documents, search over all pages, history and read only, through
''' frmMain's own buttons and menu entries, then the rules beneath them.
''' </summary>
<Collection("BookME")>
Public Class TreeTests
    Implements IDisposable
    ''' <summary>
    ''' Two Chr(11) signs: the text a page slot holds once its node is deleted, and the mark nextKey
    ''' treats as a free slot.
    ''' </summary>
    Private Const Free As String = ChrW(11) & ChrW(11)

    Public Sub New()
        ' xUnit calls Dispose after each test, so every test starts from AppHost.Start and ends by
        ' leaving a fresh book.
        AppHost.Start()
    End Sub

    ''' <summary>Leaves a new unnamed book for the next test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs on the program's thread because Fresh touches the window's controls.
        Ui(AddressOf Fresh)
    End Sub

#Region "Helpers (run on the program's thread)"
    ''' <summary>Calls a member of frmMain that the form's events call (handlers, private subs).</summary>
    Private Shared Function Run(Name As String, ParamArray Args() As Object) As Object
        ' Public is included as well, so members are found whichever access they were declared
        ' with; an exception inside arrives wrapped in a TargetInvocationException.
        Return GetType(frmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Window, Args)
    End Function

    ''' <summary>Raises what the pointer raises on a control or menu entry (OnMouseEnter, OnClick, OnOpened).</summary>
    Private Shared Sub Raise(Target As Object, Name As String)
        ' The single-EventArgs signature picks the overload taking plain EventArgs among the
        ' protected On* methods, which NonPublic reaches.
        Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(Target, {EventArgs.Empty})
    End Sub

    ''' <summary>Clicks a tree context menu entry or a menu entry after the pointer opened its menu.</summary>
    Private Shared Sub Pick(Menu As Object, Item As ToolStripItem)
        ' Menus set their entries' Enabled state in these handlers, so the event is raised before
        ' the click, as a pointer would.
        Raise(Menu, If(TypeOf Menu Is ContextMenuStrip, "OnOpened", "OnMouseEnter"))
        Item.PerformClick()
    End Sub

    ''' <summary>A new blank book from the shipped templates, tree shown, writable, search options off.</summary>
    Private Shared Sub Fresh()
        ' If the search list is showing, the FlipFlop button brings the tree back; its text reads
        ' "Suchen" while the tree is shown.
        If Window.ToolStripButtonFlipFlop.Text <> "Suchen" Then Window.ToolStripButtonFlipFlop.PerformClick()
        ' Clears NurLesen, AuswahlGS1 and AuswahlGS2 so no earlier test's state carries over.
        NurLesen = 0 : AuswahlGS1 = False : AuswahlGS2 = False
        ' The shipped templates, with one template for chapters and documents alike, make the page
        ' text of new nodes known to the tests.
        PfadVorlagen = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "BookME", "Formatvorlagen") & "/"
        Kapitelvorlage = "Dokumentenvorlage 3.htm" : Dokumentenvorlage = "Dokumentenvorlage 3.htm"
        Window.CheckBox1Suchen.Checked = False : Window.CheckBox2Suchen.Checked = False
        ' InitNeueBookMEDatei is the private start of a blank book, reached through Run after the
        ' settings above are in place.
        Run("InitNeueBookMEDatei")
    End Sub

    ''' <summary>Types Name into the open rename box and presses Enter.</summary>
    Private Shared Sub Rename(Name As String)
        ' While a node is being renamed the label editor is a TextBox child of TreeView1; First
        ' throws if no rename box is open.
        Dim Box As TextBox = Window.TreeView1.Controls.OfType(Of TextBox)().First()
        Box.Text = Name
        ' OnKeyDown is protected, hence reflection; Enter ends the edit and commits the text as a
        ' key press would.
        Box.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, {New KeyEventArgs(Keys.Enter)})
    End Sub

    ''' <summary>New chapter or document at Target by toolbar, named Name; Text replaces the template's text.</summary>
    Private Shared Function Add(Target As TreeNode, Chapter As Boolean, Name As String, Optional Text As String = Nothing) As TreeNode
        Window.TreeView1.SelectedNode = Target
        ' Both buttons select the new node and open its rename box, which Rename closes at once.
        If Chapter Then Window.ToolStripButtonNewCap.PerformClick() Else Window.ToolStripButtonNewDoc.PerformClick()
        Rename(Name)
        Dim n As TreeNode = Window.TreeView1.SelectedNode
        ' Slot(n) locates the node's page in RText; only the template placeholder is replaced, so
        ' searches find Text inside an otherwise unchanged template page.
        If Text IsNot Nothing Then RText(Slot(n)) = RText(Slot(n)).Replace("Hier Text eingeben...", Text)
        Return n
    End Function

    ''' <summary>Einleitung(1) > Tiere(2) [Hund(3), Katze(4)], Steine(5) [Marmor(6), Granit(7)].</summary>
    Private Shared Sub Book()
        ' Each Add takes the next slot in creation order, so Tiere is 2, Hund 3 and so on up to
        ' Granit 7, as in the summary.
        Fresh()
        Dim Root As TreeNode = Window.TreeView1.Nodes(0)
        Dim Tiere = Add(Root, True, "Tiere", "Hunde und Katzen sind Tiere.")
        Add(Tiere, False, "Hund", "Der Hund ist kein Stein.")
        Add(Tiere, False, "Katze", "Die Katze jagt.")
        Dim Steine = Add(Root, True, "Steine")
        Add(Steine, False, "Marmor", "Marmor ist ein harter Stein.")
        Add(Steine, False, "Granit", "Granit ist grau.")
    End Sub

    Private Shared Function Slot(n As TreeNode) As Integer
        ' Characters 2 to 6 of the name: for K000033 that is "00003", slot 3; the last digit is 2
        ' for a chapter and 3 for a document.
        Return CInt(Mid(n.Name, 2, 5))
    End Function

    Private Shared Function All(Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        ' Pre-order: each node, then all its descendants, before the next sibling.
        Return Nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(All(n.Nodes)))
    End Function

    Private Shared Function Find(Text As String) As TreeNode
        ' First throws when no node carries the text, so looking up a deleted node fails the test
        ' at once.
        Return All(Window.TreeView1.Nodes).First(Function(n) n.Text = Text)
    End Function

    ''' <summary>
    ''' Texts of the direct children in tree order, joined by commas; empty for a node without
    ''' children.
    ''' </summary>
    Private Shared Function Names(Parent As TreeNode) As String
        Return String.Join(",", Parent.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
    End Function

    Private Shared Function Hits() As String
        ' Hit labels in list order, then "|" and the status label, which for several hits starts
        ' with a space (" 3 Einträge gefunden") and for one does not.
        Return String.Join(",", Window.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)) & "|" & Window.Label2.Text
    End Function

    Private Shared Sub Search(Text As String)
        Window.TextBoxSuchen.Text = Text
        ' The search runs within the click, so results are ready on return unless a message box is
        ' shown.
        Window.ButtonSuchen.PerformClick()
    End Sub
#End Region

#Region "Buttons and menu entries"
    <Fact>
    Public Sub NewChapterAndDocumentComeFromTemplatesAndOpenTheRenameBox()
        Ui(Sub()
               Fresh()
               Dim Root As TreeNode = Window.TreeView1.Nodes(0)
               Window.ToolStripButtonNewCap.PerformClick()                 ' on the root: its last child
               Dim Cap As TreeNode = Window.TreeView1.SelectedNode
               Assert.True(Cap.IsEditing)
               ' The root is slot 1, so the first new node takes slot 2; a chapter's key ends in
               ' 2.
               Assert.Equal("K000022 Neues Kapitel", Cap.Name & " " & Cap.Text)
               Assert.Contains("<h1 id=""BME_Title"">[Neues Kapitel]</h1>", RText(2))
               Rename("Tiere")
               Pick(Window.EinfügenToolStripMenuItem, Window.DokumentToolStripMenuItem)             ' Einfügen menu, on a chapter: its last child
               Assert.Contains("[Neues Dokument]", RText(3))
               Rename("Hund")
               Pick(Window.ContextMenuStrip2, Window.NeuesDokument1ToolStripMenuItem1)      ' context menu, on a document: just before it
               ' Slot 4 after Tiere 2 and Hund 3; the final 3 marks a document.
               Assert.Equal("K000043", Window.TreeView1.SelectedNode.Name)
               Rename("Katze")
               Window.TreeView1.SelectedNode = Root
               Pick(Window.ContextMenuStrip2, Window.NeuesKapitel1ToolStripMenuItem1)
               Rename("Steine")
               Assert.Equal("Tiere,Steine", Names(Root))
               ' Katze went in front of Hund, so the chapter's order is the reverse of creation.
               Assert.Equal("Katze,Hund", Names(Cap))
               ' Every insertion marks the book as changed.
               Assert.True(SaveIt)
           End Sub)
    End Sub

    <Fact>
    Public Sub EBookBookGivesNewDocumentsTheEpubPageAndNoNewChapters()
        ' The e-book mode is checked after loading a book whose first page carries the epub mark,
        ' which the Replace below adds.
        Dim File As String = Path.Combine(AppHost.Folder, "ebook.bme")
        Ui(Sub()
               Fresh()
               RText(1) = RText(1).Replace("<body", "<!-- epub --><body")
               Dateiname = File
               ' Saves under Dateiname without a dialog, since the name is already set.
               Window.ToolStripButtonSave.PerformClick()
               Run("LadeDatei", File, Window.TreeView1)                      ' as Open does
               Assert.Equal(1S, epubVorlage)
               Assert.False(Window.ToolStripButtonNewCap.Enabled)
               Raise(Window.EinfügenToolStripMenuItem, "OnMouseEnter")
               ' In e-book mode the Einfügen menu offers documents only.
               Assert.False(Window.KapitelToolStripMenuItem.Enabled)
               Assert.True(Window.DokumentToolStripMenuItem.Enabled)
               Window.ToolStripButtonNewDoc.PerformClick()
               Dim Doc As TreeNode = Window.TreeView1.SelectedNode
               ' A new document takes the whole epubdoc resource as its page instead of the
               ' document template.
               Assert.Equal(WindowsApplication1.My.Resources.epubdoc, RText(Slot(Doc)))
               Assert.Contains("<!-- epub-Kapitel -->", RText(Slot(Doc)))
               Rename("Basalt")
               ' Renaming writes the label into the page's title and its h1 heading.
               Assert.Contains("<title>Basalt</title>", RText(Slot(Doc)))
               Assert.Contains("<h1>Basalt</h1>", RText(Slot(Doc)))
           End Sub)
    End Sub

    <Fact>
    Public Sub RenameSetsLabelTitleElementAndTitleAndRefusesAnEmptyLabel()
        Ui(Sub()
               Book()
               Window.TreeView1.SelectedNode = Find("Hund")
               ' Bearbeiten's rename entry opens the rename box, as the context menu entry does
               ' further down.
               Pick(Window.BearbeitenToolStripMenuItem, Window.KapitelOderDokumentUmbenennenToolStripMenuItem)
               Rename("Dogge")
               Assert.Equal("Dogge", Find("Dogge").Text)
               ' Rename updates the title and the h1 with id BME_Title on Hund's page, slot 3.
               Assert.Contains("<title>Dogge</title>", RText(3))
               Assert.Contains("<h1 id=""BME_Title"">Dogge</h1>", RText(3))
               Pick(Window.ContextMenuStrip2, Window.Umbenennen1ToolStripMenuItem1)
               ' An empty label is refused: the node text and the page heading keep Dogge.
               Rename("")
               Assert.Equal("Dogge", Window.TreeView1.SelectedNode.Text)
               Assert.Contains("<h1 id=""BME_Title"">Dogge</h1>", RText(3))
           End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAsksFreesTheSlotsAndTheNextNodeReusesThem()
        Ui(Sub()
               Book()
               Window.TreeView1.SelectedNode = Find("Hund")
           End Sub)
        ' The delete question is a modal message box, so the click runs as its own step and is
        ' answered from the test thread.
        Dim Step1 = UiAsync(Sub() Pick(Window.ContextMenuStrip2, Window.Löschen1ToolStripMenuItem1))
        ' No leaves the tree and the pages untouched.
        Assert.Contains("Wollen Sie das Dokument wirklich löschen?", Answer("No"))
        Finish(Step1)
        Assert.Equal("Hund,Katze", Ui(Function() Names(Find("Tiere"))))
        Dim Step2 = UiAsync(Sub() Pick(Window.ContextMenuStrip2, Window.Löschen1ToolStripMenuItem1))
        Answer("Yes")
        Finish(Step2)
        Ui(Sub() Window.TreeView1.SelectedNode = Find("Steine"))
        Dim Step3 = UiAsync(Sub() Pick(Window.BearbeitenToolStripMenuItem, Window.KapitelOderDokumentLöschenToolStripMenuItem))
        ' A chapter with children gets a warning that its documents go too; Yes removes Steine
        ' with Marmor and Granit.
        Assert.Contains("Das Kapitel und alle darin enthaltenen Dokumente werden gelöscht.", Answer("Yes"))
        Finish(Step3)
        Ui(Sub()
               Assert.Equal("Tiere", Names(Window.TreeView1.Nodes(0)))
               ' Hund's slot 3 and the slots 5, 6 and 7 of Steine and its two documents now hold
               ' Free.
               Assert.Equal({Free, Free, Free, Free}, {RText(3), RText(5), RText(6), RText(7)})
               ' A new chapter takes the lowest Free slot, 3, and its key ends in 2 for a chapter.
               Add(Find("Tiere"), True, "Leer")
               Assert.Equal("K000032", Find("Leer").Name)                 ' the lowest freed slot
           End Sub)
        Dim Step4 = UiAsync(Sub() Pick(Window.BearbeitenToolStripMenuItem, Window.KapitelOderDokumentLöschenToolStripMenuItem))
        ' An empty chapter gets the plain question instead of the warning.
        Assert.Contains("Wollen Sie das Kapitel wirklich löschen?", Answer("Yes"))
        Finish(Step4)
        Assert.Equal("Katze", Ui(Function() Names(Find("Tiere"))))
    End Sub

    <Fact>
    Public Sub MoveUpAndDownWithinAndOutOfAChapter()
        Ui(Sub()
               Book()
               Dim Root As TreeNode = Window.TreeView1.Nodes(0)
               ' Cleared so the assertion below proves the move marked the book as changed.
               SaveIt = False
               Window.TreeView1.SelectedNode = Find("Granit")
               ' Moving up inside a chapter swaps the node with the sibling above.
               Window.ToolStripButtonUp.PerformClick()
               Assert.Equal("Granit,Marmor", Names(Find("Steine")))
               Assert.True(SaveIt)
               Window.ToolStripButtonUp.PerformClick()                     ' first child: out before its chapter
               Assert.Equal("Tiere,Granit,Steine", Names(Root))
               ' On the root level Down swaps with the next sibling; the document does not drop
               ' into the chapter Steine.
               Window.ToolStripButtonDown.PerformClick()
               Assert.Equal("Tiere,Steine,Granit", Names(Root))
               Window.TreeView1.SelectedNode = Find("Katze")
               Window.ToolStripButtonDown.PerformClick()                   ' last child: out after its chapter
               Assert.Equal("Tiere,Katze,Steine,Granit", Names(Root))
               Window.TreeView1.SelectedNode = Find("Tiere")
               Window.ToolStripButtonUp.PerformClick()                     ' stays below the root
               Assert.Equal("Tiere,Katze,Steine,Granit", Names(Root))
               ' The moved node stays selected.
               Assert.Same(Find("Tiere"), Window.TreeView1.SelectedNode)
           End Sub)
    End Sub

    <Fact>
    Public Sub DragAndDropNeedsCtrlAndDropsIntoAChapterOrBeforeADocument()
        Ui(Sub()
               Book()
               ' DragEventArgs takes data, key state, x, y, allowed effect and effect; key state 0
               ' means neither Ctrl nor a mouse button.
               Dim Enter As New DragEventArgs(New DataObject(Find("Granit")), 0, 0, 0, DragDropEffects.Move, DragDropEffects.None)
               Run("TreeView1_DragEnter", Window.TreeView1, Enter)         ' no Ctrl held here
               Assert.Equal(DragDropEffects.None, Enter.Effect)
               Window.TreeView1.SelectedNode = Find("Tiere")                ' DragOver selects the node under the pointer
               ' Key state 9 is the left button (1) plus Ctrl (8); dropped on a chapter, Granit
               ' becomes its last child.
               Run("TreeView1_DragDrop", Window.TreeView1, New DragEventArgs(New DataObject(Find("Granit")), 9, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
               Assert.Equal("Hund,Katze,Granit", Names(Find("Tiere")))
               Window.TreeView1.SelectedNode = Find("Hund")
               ' Dropped on a document, Marmor goes just before Hund and becomes the selected
               ' node.
               Run("TreeView1_DragDrop", Window.TreeView1, New DragEventArgs(New DataObject(Find("Marmor")), 9, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
               Assert.Equal("Marmor,Hund,Katze,Granit", Names(Find("Tiere")))
               Assert.Same(Find("Marmor"), Window.TreeView1.SelectedNode)
               For Each Target In {"Tiere", "Hund"}                          ' onto itself or below it: stays
                   Window.TreeView1.SelectedNode = Find(Target)
                   Run("TreeView1_DragDrop", Window.TreeView1, New DragEventArgs(New DataObject(Find("Tiere")), 9, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                   Assert.Equal("Tiere,Steine|Marmor,Hund,Katze,Granit", Names(Window.TreeView1.Nodes(0)) & "|" & Names(Find("Tiere")))
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub CopyAndPasteANodeCarriesItsPage()
        Ui(Sub()
               Book()
               Window.TreeView1.SelectedNode = Find("Marmor")
               Window.ToolStripButtonCopy.PerformClick()
               Window.TreeView1.SelectedNode = Find("Tiere")
               SaveIt = False
               Window.ToolStripButtonPaste.PerformClick()                  ' into a chapter: its last child
               Dim Copy As TreeNode = Find("Tiere").LastNode
               ' The copy keeps the label and gets a new key: slot 8, after the seven used, ending
               ' in 3 for a document.
               Assert.Equal("Marmor K000083", Copy.Text & " " & Copy.Name)
               ' The copy's page, slot 8, equals Marmor's page, slot 6.
               Assert.Equal(RText(6), RText(8))
               Assert.True(SaveIt)
               Window.TreeView1.SelectedNode = Find("Hund")
               Pick(Window.ContextMenuStrip2, Window.Kopieren1ToolStripMenuItem1)
               Window.TreeView1.SelectedNode = Find("Katze")
               Pick(Window.ContextMenuStrip2, Window.Einfügen1ToolStripMenuItem1)           ' on a document: just before it
               Assert.Equal("Hund,Hund,Katze,Marmor", Names(Find("Tiere")))
               ' The pasted node is selected, and its page is Hund's page.
               Assert.Contains("Der Hund ist kein Stein.", RText(Slot(Window.TreeView1.SelectedNode)))
           End Sub)
    End Sub

    <Fact>
    Public Sub SortExpandCollapseAndViews()
        Ui(Sub()
               Book()
               Dim Root As TreeNode = Window.TreeView1.Nodes(0)
               Window.TreeView1.SelectedNode = Find("Steine")              ' a chapter: its children
               Window.ToolStripButtonSort.PerformClick()
               Assert.Equal("Granit,Marmor", Names(Find("Steine")))
               ' Affe is added last so that sorting from a sibling has something to move.
               Add(Find("Tiere"), False, "Affe")
               Window.TreeView1.SelectedNode = Find("Katze")              ' a document: its siblings
               Pick(Window.AnsichtToolStripMenuItem, Window.KapitelSortierenToolStripMenuItem)
               Assert.Equal("Affe,Hund,Katze", Names(Find("Tiere")))
               ' Reduzieren collapses every node that has children and selects the root.
               Window.ToolStripButtonReduzieren.PerformClick()
               Assert.Equal("", String.Join(",", All(Window.TreeView1.Nodes).Where(Function(n) n.IsExpanded And n.Nodes.Count > 0).Select(Function(n) n.Text)))
               Assert.Same(Root, Window.TreeView1.SelectedNode)
               Pick(Window.AnsichtToolStripMenuItem, Window.AllesErweiternToolStripMenuItem)
               ' Expanding all opens the root and both chapters; documents have no children, so
               ' the filter leaves them out.
               Assert.Equal("Einleitung,Tiere,Steine", String.Join(",", All(Window.TreeView1.Nodes).Where(Function(n) n.IsExpanded And n.Nodes.Count > 0).Select(Function(n) n.Text)))
               Window.ToolStripButtonOne.PerformClick()
               ' ToolStripButtonOne hides the tree panel; the menu then offers the tree-and-text
               ' view and disables the text-only entry.
               Assert.Equal("True True False", $"{Window.SplitContainer1.Panel1Collapsed} {Window.InhaltsverzeichnisUndTextfensterToolStripMenuItem.Enabled} {Window.NurTextfensterToolStripMenuItem.Enabled}")
               Pick(Window.AnsichtToolStripMenuItem, Window.InhaltsverzeichnisUndTextfensterToolStripMenuItem)
               ' The tree-and-text entry shows the panel again, with ToolStripButtonOne enabled
               ' and ToolStripButtonTwo disabled.
               Assert.Equal("False True False", $"{Window.SplitContainer1.Panel1Collapsed} {Window.ToolStripButtonOne.Enabled} {Window.ToolStripButtonTwo.Enabled}")
           End Sub)
    End Sub

    <Fact>
    Public Sub BackAndForwardWalkThePagesClicked()
        Ui(Sub()
               Book()
               For Each Name In {"Tiere", "Hund", "Steine"}
                   Dim n As TreeNode = Find(Name)
                   Window.TreeView1.SelectedNode = n                       ' what a click on the node does
                   ' NodeMouseClick puts the page into the history that Back and Forward walk.
                   Run("TreeView1_NodeMouseClick", Window.TreeView1, New TreeNodeMouseClickEventArgs(n, MouseButtons.Left, 1, 0, 0))
               Next
               Dim Walk As String = ""
               ' Two steps back, then three forward.
               For Each Button In {Window.ToolStripButtonBack, Window.ToolStripButtonBack, Window.ToolStripButtonForward, Window.ToolStripButtonForward, Window.ToolStripButtonForward}
                   Button.PerformClick()
                   Walk &= Window.TreeView1.SelectedNode.Text & ","
               Next
               ' Back goes from Steine to Hund and Tiere; forward returns Hund and Steine, and a
               ' third forward past the last entry lands on Einleitung.
               Assert.Equal("Hund,Tiere,Hund,Steine,Einleitung,", Walk)
               ' At the end of the walk the browser shows the root's page, slot 1.
               Assert.Equal(RText(1), Window.WebBrowser1.DocumentText)
           End Sub)
    End Sub

    <Fact>
    Public Sub SearchAllPagesListsHitsOpensAPageAndSelectsTheHit()
        Ui(Sub()
               Book()
               ' FlipFlop swaps the tree for the hit list and the search box.
               Window.ToolStripButtonFlipFlop.PerformClick()
               Assert.True(Window.ListView1.Visible And Window.TextBoxSuchen.Visible And Not Window.TreeView1.Visible)
               Search("Stein")                                               ' in labels and in page text
               ' Hund and Marmor match by their page text, Steine by its label; hits follow tree
               ' order.
               Assert.Equal("Hund,Steine,Marmor| 3 Einträge gefunden", Hits())
               Window.ListView1.SelectedItems.Clear()
               ' Selecting a hit selects its node, shows its page and marks the searched word in
               ' it.
               Window.ListView1.Items(2).Selected = True
               Assert.Same(Find("Marmor"), Window.TreeView1.SelectedNode)
               Assert.Equal("Stein", Window.WebBrowser1.Document.DomDocument.selection.createRange().text)
               Raise(Window.CheckBox1Suchen, "OnClick")                     ' whole words
               Search("Stein")
               ' Whole words drop Steine, whose label holds Stein only as part of a longer word.
               Assert.Equal("Hund,Marmor| 2 Einträge gefunden", Hits())
               Raise(Window.CheckBox1Suchen, "OnClick")
               Window.TextBoxSuchen.Text = "hart  Stein"                     ' all words, Enter in the box
               Run("TextBoxSuchen_KeyDown", Window.TextBoxSuchen, New KeyEventArgs(Keys.Enter))
               ' The two spaces only separate the words; Marmor's page holds "harter", which
               ' contains "hart".
               Assert.Equal("Marmor|1 Eintrag gefunden", Hits())
               Raise(Window.CheckBox2Suchen, "OnClick")                     ' case
               Window.TextBoxSuchen.Text = "stein"
           End Sub)
        ' With case on, "stein" finds nothing and a message box reports the end, so this search
        ' runs as its own step.
        Dim Started = UiAsync(Sub() Window.ButtonSuchen.PerformClick())
        Assert.Equal("Der Suchvorgang ist abgeschlossen.", Answer())
        Finish(Started)
        ' No items, and the label says nothing was found.
        Assert.Equal("|Kein Eintrag gefunden", Ui(Function() Hits()))
        Ui(Sub()
               Window.ToolStripButtonFlipFlop.PerformClick()
               Assert.True(Window.TreeView1.Visible And Not Window.ListView1.Visible)
           End Sub)
    End Sub

    <Fact>
    Public Sub ReadOnlyTogglesTheButtonsAndIsSavedWithTheBook()
        Dim File As String = Path.Combine(AppHost.Folder, "readonly.bme")
        Ui(Sub() Book())
        ' The read-only question is a modal message box, so the menu click is its own step.
        Dim Started = UiAsync(Sub() Pick(Window.DateiToolStripMenuItem, Window.BerechtigungToolStripMenuItem))
        Answer("Yes")
        Finish(Started)
        Ui(Sub()
               Assert.Equal(1S, NurLesen)
               Assert.False({Window.ToolStripButtonNewCap, Window.ToolStripButtonNewDoc, Window.ToolStripButtonCut, Window.ToolStripButtonPaste, Window.ToolStripButtonIntLinkCopy}.Any(Function(b) b.Enabled))
               Window.TreeView1.SelectedNode = Find("Hund")
               ' The disabled button's click adds nothing; Tiere keeps its two documents.
               Window.ToolStripButtonNewDoc.PerformClick()
               Assert.Equal("Hund,Katze", Names(Find("Tiere")))
               Dateiname = File
               Window.ToolStripButtonSave.PerformClick()
               ' The saved file ends with the RO mark before the encoding name.
               Assert.EndsWith("!=!RO" & Free & "UTF-8", IO.File.ReadAllText(File))
               ' Cleared first so that only the load can set it back to 1.
               NurLesen = 0
               Run("LadeDatei", File, Window.TreeView1)
               Assert.Equal(1S, NurLesen)
               Assert.False(Window.ToolStripButtonNewCap.Enabled)
           End Sub)
        Started = UiAsync(Sub() Pick(Window.DateiToolStripMenuItem, Window.BerechtigungToolStripMenuItem))
        ' With read-only on, the same entry asks to lift it; Yes enables the editing buttons
        ' again.
        Assert.Contains("aufheben?", Answer("Yes"))
        Finish(Started)
        Ui(Sub()
               Assert.Equal(0S, NurLesen)
               Assert.Equal("True,True,True,True", String.Join(",", {Window.ToolStripButtonNewCap, Window.ToolStripButtonNewDoc, Window.ToolStripButtonCut, Window.ToolStripButtonPaste}.Select(Function(b) b.Enabled)))
           End Sub)
    End Sub

    <Fact>
    Public Sub MenuEntriesFollowTheState()
        Ui(Sub()
               Book()
               Dim Menu = Window.ContextMenuStrip2
               ' The root can be renamed but not deleted or copied.
               Window.TreeView1.SelectedNode = Window.TreeView1.Nodes(0)
               Raise(Window.BearbeitenToolStripMenuItem, "OnMouseEnter")
               Assert.False(Window.KapitelOderDokumentLöschenToolStripMenuItem.Enabled Or Window.KopierenToolStripMenuItem.Enabled)
               Assert.True(Window.KapitelOderDokumentUmbenennenToolStripMenuItem.Enabled)
               Raise(Menu, "OnOpened")
               Assert.False(Window.Löschen1ToolStripMenuItem1.Enabled Or Window.Kopieren1ToolStripMenuItem1.Enabled)
               Window.TreeView1.SelectedNode = Find("Hund")
               ' Copying Hund gives the paste entries something to paste, so they are enabled too.
               Window.ToolStripButtonCopy.PerformClick()
               Raise(Window.BearbeitenToolStripMenuItem, "OnMouseEnter")
               Assert.True(Window.KapitelOderDokumentLöschenToolStripMenuItem.Enabled And Window.KopierenToolStripMenuItem.Enabled And Window.EinfügenToolStripMenuItem1.Enabled)
               Raise(Menu, "OnOpened")
               ' On a document every entry of the context menu is enabled.
               Assert.True(Menu.Items.OfType(Of ToolStripMenuItem)().All(Function(i) i.Enabled))
               Raise(Window.AnsichtToolStripMenuItem, "OnMouseEnter")
               Assert.True(Window.AllesErweiternToolStripMenuItem.Enabled And Window.KapitelSortierenToolStripMenuItem.Enabled)
               Window.ToolStripButtonFlipFlop.PerformClick()                ' the search list replaces the tree
               Raise(Window.AnsichtToolStripMenuItem, "OnMouseEnter")
               Raise(Window.EinfügenToolStripMenuItem, "OnMouseEnter")
               ' In the search view neither sorting nor new chapters or documents are offered.
               Assert.False(Window.KapitelSortierenToolStripMenuItem.Enabled Or Window.KapitelToolStripMenuItem.Enabled Or Window.DokumentToolStripMenuItem.Enabled)
               Window.ToolStripButtonFlipFlop.PerformClick()
               NurLesen = 1
               Raise(Menu, "OnOpened")
               ' Read-only disables every entry of the context menu; NurLesen is put back so the
               ' next steps are writable.
               Assert.False(Menu.Items.OfType(Of ToolStripMenuItem)().Any(Function(i) i.Enabled))
               NurLesen = 0
           End Sub)
    End Sub
#End Region

#Region "Rules"
    <Fact>
    Public Sub NextKeyReusesTheLowestFreedSlotAndStopsAt20000()
        Ui(Sub()
               Book()
               ' Frees slots 0, 4 and 6; slot 0 is not handed out, as the first answer shows.
               RText(0) = Free : RText(6) = Free : RText(4) = Free
               ' nextKey takes the slot it names: a document gets 4, a chapter then 6, and the
               ' next document 8, past Granit's 7.
               Assert.Equal("K000043", Window.nextKey(New TreeNode With {.ImageIndex = 2}))
               Assert.Equal("K000062", Window.nextKey(New TreeNode With {.ImageIndex = 1}))
               Assert.Equal("K000083", Window.nextKey(New TreeNode With {.ImageIndex = 2}))
               ' Slots 9 to 19999 now hold Nothing, not Free, so none of them counts as free.
               ReDim Preserve RText(20000)
               RText(20000) = "voll"
               Window.TreeView1.SelectedNode = Find("Tiere")
           End Sub)
        Dim Started = UiAsync(Sub() Window.ToolStripButtonNewDoc.PerformClick())
        ' The new document is refused with a message about the 20,000-entry limit.
        Assert.Contains("20.000 Einträgen", Answer())
        Finish(Started)
        Ui(Sub()
               ' The refusal leaves RText's size and Tiere's children unchanged.
               Assert.Equal(20000, UBound(RText))
               Assert.Equal("Hund,Katze", Names(Find("Tiere")))
               RText(9) = Free                                               ' a freed slot still goes at the limit
               Assert.Equal("K000093", Window.nextKey(New TreeNode With {.ImageIndex = 2}))
           End Sub)
    End Sub

    <Fact>
    Public Sub CheckitTakesAHitAsWholeWordByTheSignsAroundIt()
        ' Pos is 1-based and Len the hit's length; the result says whether the signs around the
        ' hit make it a whole word.
        Dim Check = Function(Text As String, Pos As Integer, Len As Short) Ui(Function() CBool(Run("Checkit", Text, Pos, Len)))
        Assert.True(Check("Stein ist hart", 1, 5))                          ' at the start: the sign after
        ' A letter after the hit, the e at position 6, makes it part of a longer word.
        Assert.False(Check("Steine sind hart", 1, 5))
        Assert.True(Check("ein (Stein).", 6, 5))                            ' inside: both signs
        ' A letter before the hit does the same.
        Assert.False(Check("Bergstein ist hart", 5, 5))
        Assert.False(Check("ein Steinbruch", 5, 5))
        Assert.True(Check("der Stein" & vbNewLine, 5, 5))                   ' at the end, trailing line break dropped
        Assert.False(Check("Bergstein", 5, 5))                              ' at the end: the sign before
    End Sub

    <Fact>
    Public Sub AndSearchNeedsEveryWordInAnyOrderUpToFourWords()
        Ui(Sub()
               Book()
               Window.ToolStripButtonFlipFlop.PerformClick()
               ' Only Hund's page has both words; Marmor's page has Stein but no Hund.
               Search("Stein Hund")
               Assert.Equal("Hund|1 Eintrag gefunden", Hits())
               Search("Katze Hund")                                          ' each word anywhere in the page
               ' Tiere's page holds "Hunde" and "Katzen", which contain both words, and no other
               ' page holds both.
               Assert.Equal("Tiere|1 Eintrag gefunden", Hits())
               Search("  ist   Stein  ")                                    ' spaces only separate
               ' The pages of Hund and Marmor have both "ist" and "Stein"; Steine, matched by its
               ' label alone in the single-word search, lacks "ist".
               Assert.Equal("Hund,Marmor| 2 Einträge gefunden", Hits())
               Search("Der Hund kein Stein Katze")                          ' a fifth word is not looked for
               ' Katze is not looked for; otherwise Hund, whose page has no Katze, would not
               ' match.
               Assert.Equal("Hund|1 Eintrag gefunden", Hits())
               Window.ToolStripButtonFlipFlop.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub InitRTextFreesAChapterAndEverythingBelowIt()
        Ui(Sub()
               Book()
               Dim Sub1 = Add(Find("Steine"), True, "Vulkane")
               Add(Sub1, False, "Basalt")
               ' InitRText on a chapter frees its own slot and those of every node below it,
               ' however deep: Steine 5, Marmor 6, Granit 7, Vulkane 8 and Basalt 9.
               Window.InitRText(Find("Steine"))
               Assert.True({5, 6, 7, 8, 9}.All(Function(i) RText(i) = Free))
               ' The root, Tiere and its documents keep their pages.
               Assert.False({1, 2, 3, 4}.Any(Function(i) RText(i) = Free))
           End Sub)
    End Sub
#End Region
End Class
