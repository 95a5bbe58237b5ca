Imports System.Reflection
Imports System.Drawing

''' <summary>Editor: each test edits the root page through frmMain as a user does.</summary>
<Collection("BookME")>
Public Class EditorTests
    ''' <summary>
    ''' "Wort" appears as "Wort", "wort" and inside "Wortlaut". A case-blind search for "wort"
    ''' therefore hits "Wort" first and "wort" second, and a whole-word search skips "Wortlaut".
    ''' </summary>
    Private Const Page As String = "<html>" & vbCrLf & "<head>" & vbCrLf & "<title>Alt</title>" & vbCrLf & "</head>" & vbCrLf &
        "<body>" & vbCrLf & "<p>Hier Text eingeben...</p>" & vbCrLf & "<p>Ein Wort, ein wort, Wortlaut.</p>" & vbCrLf & "</body>" & vbCrLf & "</html>"

    ''' <summary>
    ''' This is only used for its Clipboard, which the tests fill with text or data before a paste.
    ''' </summary>
    Private Shared ReadOnly Host As New Microsoft.VisualBasic.Devices.Computer

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts here: the program starts
    ''' once, then gets a fresh book, fresh file dialogs and enabled menu entries.
    ''' </summary>
    Public Sub New()
        AppHost.Start()
        NewBook()
        Ui(Sub()
               ForgetFileDialogs()
               ' A new dialog carries no file name or folder from an earlier test.
               Window.OpenFileDialog1 = New OpenFileDialog()
               ' The entries are on as at the start: a menu that another test opened (MouseEnter) may have turned them off.
               For Each Menu As ToolStripMenuItem In Window.MenuStrip1.Items
                   For Each Item As ToolStripItem In Menu.DropDownItems
                       Item.Enabled = True
                   Next
               Next
           End Sub)
    End Sub

    ''' <summary>Shows Html as the root page outside edit mode.</summary>
    Private Sub Show(Optional Html As String = Page)
        Ui(Sub()
               ' F5 toggles the editor, so it is pressed only when the editor is on; pressed
               ' otherwise it would start editing.
               If EditorActive Then Key(Keys.F5)
               Window.TreeView1.SelectedNode = Window.TreeView1.Nodes(0)
               ' The page is written both to the book's text at RTextPtr and to the browser, so
               ' the stored and shown text start out equal.
               RText(RTextPtr) = Html
               Window.WebBrowser1.DocumentText = Html
           End Sub)
    End Sub

    ''' <summary>Shows Html as the root page and starts the editor with F5.</summary>
    Private Sub Edit(Optional Html As String = Page)
        Show(Html)
        ' This runs in its own Ui step after Show's step has ended, so the page is already shown
        ' when the editor starts.
        Ui(Sub() Key(Keys.F5))
    End Sub

    ''' <summary>A key pressed in the page (the program reads it in WebBrowser1_PreviewKeyDown).</summary>
    Private Shared Sub Key(Data As Keys)
        Raise(Window.WebBrowser1, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Data))
    End Sub

    ''' <summary>Raises an event of a control as its input does (its On... method).</summary>
    Private Shared Sub Raise(Target As Object, Method As String, Args As EventArgs)
        ' The protected On... method is found by name and called directly. The program's handlers
        ' run as they would for real input, without needing a keyboard, mouse or focus.
        Target.GetType().GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    ''' <summary>Selects the first Text in the page (by the page's own text range).</summary>
    Private Shared Sub Mark(Text As String)
        ' The result of findText is not checked. When Text is missing, select applies the range
        ' just as createTextRange made it.
        Dim r = Window.WebBrowser1.Document.DomDocument.body.createTextRange()
        r.findText(Text)
        r.select()
    End Sub

    ''' <summary>Leaves the caret at the start of the selection, nothing selected.</summary>
    Private Shared Sub Caret()
        Dim r = Window.WebBrowser1.Document.DomDocument.selection.createRange()
        ' collapse's default is toStart True, so the caret lands at the selection's start.
        r.collapse()
        r.select()
    End Sub

    Private Shared Function Html() As String
        ' DocumentText is read on the program's thread, like every other step that touches the
        ' window.
        Return Ui(Function() Window.WebBrowser1.DocumentText)
    End Function

    <Fact>
    Public Sub EditModeStartsAndEndsByF5CtrlSAndContextMenu()
        ' [Autor], [Datum] and the bell character are put in place of "Ein Wort". They show that
        ' storing replaces the placeholders with values and drops the control character.
        Show(Page.Replace("Ein Wort", "[Autor] [Datum] " & Chr(7)))
        Ui(Sub()
               Window.TreeView1.Focus()
               ' The key is raised on the tree view, not the page, to show that F5 from the tree
               ' starts the editor as well.
               Raise(Window.TreeView1, "OnKeyUp", New KeyEventArgs(Keys.F5))
           End Sub)
        ' Starting the editor selects the placeholder paragraph's text, so it can be typed over at
        ' once.
        Assert.True(Ui(Function() EditorActive AndAlso Window.WebBrowser1.Document.DomDocument.selection.createRange().text = "Hier Text eingeben..."))
        ' The wait gives the program time to bring the toolbar's enabled states up to date with
        ' the new selection before they are read.
        Threading.Thread.Sleep(400)
        Assert.True(Ui(Function() Window.ToolStripButtonBold.Enabled AndAlso Window.ToolStripButtonHyperlink.Enabled))
        Ui(AddressOf Caret)
        Threading.Thread.Sleep(400)
        ' With only a caret and nothing selected, a hyperlink has nothing to wrap, so its button
        ' is off.
        Assert.False(Ui(Function() Window.ToolStripButtonHyperlink.Enabled))
        ' Ctrl+S stores the page and ends the editor in one step. SaveIt shows the book now counts
        ' as changed.
        Ui(Sub() Key(Keys.Control Or Keys.S))
        Assert.False(EditorActive)
        Assert.True(SaveIt)
        ' [Datum] becomes today's date in the form "d. MMM yyyy", for example "3. Mär 2024" under
        ' German culture.
        Assert.Contains(Format(Now, "d. MMM yyyy"), RText(RTextPtr))
        Assert.DoesNotContain("[Datum]", RText(RTextPtr))
        Assert.DoesNotContain(ChrW(7).ToString, RText(RTextPtr))
        ' The formatting buttons go off once the editor has ended.
        Assert.False(Ui(Function() Window.ToolStripButtonBold.Enabled))
        ' context menu "Editieren", then "Speichern"
        Ui(Sub()
               Window.ContextMenuStrip1.Show(Window.WebBrowser1, 10, 10)
               Window.EditierenToolStripMenuItem.PerformClick()
           End Sub)
        Assert.True(EditorActive)
        Ui(Sub()
               ' Opening the menu while the editor runs relabels the entry, so the same entry then
               ' stores the page and ends the editor.
               Window.ContextMenuStrip1.Show(Window.WebBrowser1, 10, 10)
               Window.ContextMenuStrip1.Close()
           End Sub)
        Assert.Equal("Speichern", Ui(Function() Window.EditierenToolStripMenuItem.Text))
        Ui(Sub() Window.EditierenToolStripMenuItem.PerformClick())
        Assert.False(EditorActive)
        ' without the placeholder what is inserted lands in the body
        Edit(Page.Replace("Hier Text eingeben...", "Frei"))
        Ui(Sub()
               Window.ToolStripButtonLine.PerformClick()
               ' F5 ends the editor and stores the page, so the inserted line can be checked in
               ' RText.
               Key(Keys.F5)
           End Sub)
        Assert.Contains("<body><hr noshade size=1>", RText(RTextPtr))
    End Sub

    ''' <summary>Answers the open colour dialog with Pick.</summary>
    Private Shared Sub PickColor(Pick As Color)
        Dim Dialog As Form = WaitForm("Color")
        Ui(Sub()
               ' The colour is set on the dialog's last panel and then confirmed with OK. This
               ' relies on that panel holding the colour the dialog returns.
               AllControls(Dialog).OfType(Of Panel)().Last().BackColor = Pick
               AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
           End Sub)
    End Sub

    Private Shared Sub Click(Item As ToolStripItem, Optional Word As String = Nothing)
        Ui(Sub()
               ' Marking and clicking run in one Ui step, so no other queued work can change the
               ' selection between them.
               If Word IsNot Nothing Then Mark(Word)
               Item.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub FormattingButtonsBoxesColoursAndFontDialog()
        ' Each formatting step gets its own word, so every result can be found by its own tag
        ' later.
        Edit(Page.Replace("Ein Wort, ein wort, Wortlaut.", "Eins Zwei Drei Vier Fuenf Sechs Sieben Acht Neun Zehn Elf Zwoelf Dreizehn"))
        Threading.Thread.Sleep(400)
        Click(Window.ToolStripButtonBold, "Eins")
        Click(Window.ToolStripButtonItalic, "Zwei")
        Click(Window.ToolStripButtonUnderline, "Drei")
        Click(Window.ToolStripButtonLeft, "Vier")
        Click(Window.ToolStripButtonMiddle, "Fuenf")
        Click(Window.ToolStripButtonRight, "Sechs")
        ' The indent wraps the selection in a blockquote. The Undent click right after it, with
        ' Sieben still selected, takes it off again, which is why the final check looks only for "
        ' Sieben ".
        Click(Window.ToolStripButtonIndent, "Sieben")
        Assert.Contains("<blockquote>Sieben</blockquote>", Html)
        Click(Window.ToolStripButtonUndent)
        Click(Window.ToolStripButtonNumber, "Acht")
        Click(Window.ToolStripButtonPoint, "Neun")
        For Each Box As ToolStripComboBox In {Window.ToolStripComboBox1, Window.ToolStripComboBox2}
            Ui(Sub()
                   Mark(If(Box Is Window.ToolStripComboBox1, "Zehn", "Elf"))
                   ' Index 3 is chosen in each box and the program applies it when the drop-down
                   ' closes. In the first box, index 3 must match FontNames(3) in the final check;
                   ' in the second, it must give size="4".
                   Box.SelectedIndex = 3
                   Raise(Box, "OnDropDownClosed", EventArgs.Empty)
               End Sub)
            Threading.Thread.Sleep(400)
            ' After the toolbar update, each box still shows index 3, read back from the new font
            ' run under the selection.
            Assert.Equal(3, Ui(Function() Box.SelectedIndex))
        Next
        ' a selection over two fonts and sizes disables both boxes
        Ui(Sub()
               Dim Source = CType(Window.WebBrowser1.Controls(0), TextBox)
               ' The length is IndexOf("Elf<") + 3 - IndexOf("Zehn"). With Zehn at p, that covers
               ' from "Zehn" through the "Elf" just before its closing tag. The selection thus
               ' spans the face run and the size run, so both values are mixed.
               Source.Select(Source.Text.IndexOf("Zehn"), Source.Text.IndexOf("Elf<") + 3 - Source.Text.IndexOf("Zehn"))
           End Sub)
        Threading.Thread.Sleep(400)
        Assert.False(Ui(Function() Window.ToolStripComboBox1.Enabled OrElse Window.ToolStripComboBox2.Enabled))
        Ui(Sub() Mark("Zwoelf"))
        ' The colour dialog is modal and would block the program's thread. The click is therefore
        ' started with UiAsync, answered by PickColor and then waited for with Finish.
        Dim Step1 = UiAsync(Sub() Window.ToolStripButtonFontColor.PerformClick())
        PickColor(Color.FromArgb(255, 0, 0))
        Finish(Step1)
        Dim Step2 = UiAsync(Sub() Window.ToolStripButtonBackground.PerformClick())
        ' The background colour goes on the body's bgcolor, not around the selected word, as the
        ' expected parts show.
        PickColor(Color.FromArgb(0, 255, 0))
        Finish(Step2)
        Ui(Sub() Mark("Dreizehn"))
        Dim Step3 = UiAsync(Sub() Window.Schrift2ToolStripMenuItem1.PerformClick())
        Dim Dialog As Form = WaitForm("Font")
        Ui(Sub()
               Dim Lists = AllControls(Dialog).OfType(Of ListBox)().ToList()
               ' In the result, 18 appears as HTML font size 5, the size that the usual
               ' point-to-size table gives 18 pt.
               Lists(0).SelectedItem = "18"
               Lists(1).SelectedIndex = 3
               AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
           End Sub)
        Finish(Step3)
        Dim Result As String = Html()
        For Each Part In {"<b>Eins</b>", "<i>Zwei</i>", "<u>Drei</u>", "<div align=""left"">Vier</div>", "<div align=""center"">Fuenf</div>",
                          "<div align=""right"">Sechs</div>", " Sieben ", "<ol>" & vbCrLf & "<li>Acht</li>", "<ul>" & vbCrLf & "<li>Neun</li>",
                          "<font face=""" & FontNames(3) & """>Zehn</font>", "<font size=""4"">Elf</font>", "<font color=""#FF0000"">Zwoelf</font>",
                          "<body bgcolor=""#00FF00"">", "<font size=""5"">Dreizehn</font>"}
            Assert.Contains(Part, Result)
        Next
        Dim Cancelled = UiAsync(Sub()                                        ' Cancel leaves the selection as it was
                                    Mark("Zwoelf")
                                    Window.Schrift2ToolStripMenuItem1.PerformClick()
                                End Sub)
        Dialog = WaitForm("Font")
        ' Cancelling the font dialog must leave the page exactly as Result shows it; Mark
        ' reselects a word that is already formatted.
        Ui(Sub() AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick())
        Finish(Cancelled)
        Assert.Equal(Result, Html)
        Click(Window.SchriftformatierungEntfernenToolStripMenuItem, "Eins")
        ' Removing formatting on "Eins" drops only its bold tag. The italic on the next word
        ' stays.
        Assert.Contains("<p>Eins <i>Zwei</i>", Html)
        Ui(Sub() Window.AllesMarkierenToolStripMenuItem.PerformClick())
        Ui(Sub() Window.SchriftformatierungEntfernenToolStripMenuItem.PerformClick())
        ' With everything selected, all inline formatting goes, but the div around Vier stays.
        Assert.Contains(">Eins Zwei Drei <div", Html)
    End Sub

    ''' <summary>Opens frmHyperlink over the selected Word, lets Answer fill it and clicks OK.</summary>
    Private Shared Sub Link(Word As String, Answer As Action(Of frmHyperlink))
        Dim Started = UiAsync(Sub()
                                  Mark(Word)
                                  Window.ToolStripButtonHyperlink.PerformClick()
                              End Sub)
        Dim Dialog = CType(WaitForm("frmHyperlink"), frmHyperlink)
        ' Answer runs on the test's thread, so any control access in it must go through Ui, as the
        ' callers below do.
        Answer(Dialog)
        Ui(Sub() Dialog.OKButton.PerformClick())
        Finish(Started)
    End Sub

    <Fact>
    Public Sub HyperlinkDialogTypesAnchorFileAndRemoveLink()
        ' An anchor of class bmeAnchor is put in the page, so the dialog's anchor list has an
        ' entry, Ziel, to offer.
        Edit(Page.Replace("Ein Wort", "<A class=bmeAnchor name=bookme_anchor2>Ziel</A> Eins Zwei Drei"))
        Link("Eins", Sub(d) Ui(Sub()
                                   Assert.Equal("Ziel", d.ComboAnker.Text)
                                   ' Type 4 with an http address gives a plain web link on Eins.
                                   d.ComboTyp.SelectedIndex = 4
                                   d.Dateiname.Text = "http://www.example.org"
                               End Sub))
        ' The second dialog starts at type 0, and OK with its default anchor links Zwei to
        ' "#bookme_anchor2".
        Link("Zwei", Sub(d) Assert.Equal(0, Ui(Function() d.ComboTyp.SelectedIndex)))
        Dim Name As String = Path.Combine(AppHost.Folder, "Anhang.txt")
        File.WriteAllText(Name, "x")
        Link("Drei", Sub(d)
                         Ui(Sub() d.ComboTyp.SelectedIndex = 1)
                         Dim Browse = UiAsync(Sub() d.DurchsuchenButton.PerformClick())
                         ChooseFile("Durchsuchen", Name)
                         Finish(Browse)
                     End Sub)
        Dim Result As String = Html()
        Assert.Contains("<a href=""http://www.example.org"">Eins</a>", Result)
        Assert.Contains("<a href=""#bookme_anchor2"">Zwei</a>", Result)
        Assert.Contains("<a href=""file://" & Name & """>Drei</a>", Result)
        Ui(Sub()
               Mark("Eins")
               Window.HyperlinkEntfernenToolStripMenuItem.PerformClick()
           End Sub)
        ' Removing the link from Eins leaves the anchor before it and Drei's link after it.
        Assert.Contains("</A> Eins <a", Html)
    End Sub

    ''' <summary>A left click in the page at the selection (the page raises its onclick there).</summary>
    Private Shared Sub ClickPage()
        Raise(Window.WebBrowser1.Controls(0), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>The mouse moved in the page onto the first Text.</summary>
    Private Shared Sub Hover(Text As String)
        Dim Source = CType(Window.WebBrowser1.Controls(0), TextBox)
        Dim At As Point = Source.GetPositionFromCharIndex(Source.Text.IndexOf(Text) + 1)
        ' The point is one character into Text, and 2 pixels below the top of its line, so the
        ' move lands inside that word.
        Raise(Source, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, At.X, At.Y + 2, 0))
    End Sub

    <Fact>
    Public Sub InternalLinkCopiedFromTreeAndListInsertedAndFollowed()
        Show()
        Dim Target As String = Ui(Function()
                                      Window.ToolStripButtonNewDoc.PerformClick()
                                      ' EndEdit(True) cancels the label edit that the new document
                                      ' opens, keeping its name "Neues Dokument", which is checked
                                      ' later.
                                      Window.TreeView1.SelectedNode.EndEdit(True)
                                      Window.ToolStripButtonIntLinkCopy.PerformClick()
                                      ' The new document's number is padded to five digits, as it
                                      ' appears in the link. For example, an RTextPtr of 7 gives
                                      ' "00007".
                                      Return Format(RTextPtr, "00000")
                                  End Function)
        Ui(Sub() Window.TreeView1.SelectedNode = Window.TreeView1.Nodes(0))
        Ui(Sub()
               Key(Keys.F5)
               Mark("Wortlaut")
               Window.ToolStripButtonInternalLink.PerformClick()
               ' Ctrl+S stores the page, so the link can be checked in RText right after.
               Key(Keys.Control Or Keys.S)
           End Sub)
        Assert.Contains("<A href=""bookme:{{" & Target & "}}"">Wortlaut</A>", RText(RTextPtr))
        Ui(Sub() Hover("Wortlaut"))
        ' Hovering over a link to a page in the book shows this text; hovering over plain text
        ' shows the F1 hint.
        Assert.Equal("Interner Hyperlink", Ui(Function() Window.ToolStripStatusLabel1.Text))
        Ui(Sub() Hover("Ein Wort"))
        Assert.StartsWith("Drücken Sie F1", Ui(Function() Window.ToolStripStatusLabel1.Text))
        Ui(Sub()
               Mark("Wortlaut")
               ClickPage()
           End Sub)
        ' Clicking the link moves the tree to the linked document.
        Assert.Equal("Neues Dokument", Ui(Function() Window.TreeView1.SelectedNode.Text))
        ' copied from the search list, inserted by the context menu
        Dim Listed As String = Ui(Function()
                                      ' FlipFlop switches to the search list and back, so the copy
                                      ' here is taken from the list's hit rather than from the
                                      ' tree.
                                      Window.ToolStripButtonFlipFlop.PerformClick()
                                      Window.TextBoxSuchen.Text = "Neues Dokument"
                                      Window.ButtonSuchen.PerformClick()
                                      Window.ToolStripButtonIntLinkCopy.PerformClick()
                                      Window.ToolStripButtonFlipFlop.PerformClick()
                                      Return Format(RTextPtr, "00000")
                                  End Function)
        Ui(Sub()
               Window.TreeView1.SelectedNode = Window.TreeView1.Nodes(0)
               Key(Keys.F5)
               Mark("Ein Wort")
               ' The clipboard gets unrelated text, so the link that lands must come from the copy
               ' made in the list, not from the clipboard.
               Host.Clipboard.SetText("x")
               Window.ContextMenuStrip1.Show(Window.WebBrowser1, 10, 10)
               Window.InternenHyperlinkEinfügen2ToolStripMenuItem1.PerformClick()
               Key(Keys.F5)
           End Sub)
        Assert.Contains("<A href=""bookme:{{" & Listed & "}}"">Ein Wort</A>", RText(RTextPtr))
        ' a link to a deleted page
        Dim Delete = UiAsync(Sub()
                                 ' Find with True searches the whole tree, and (0) throws if no
                                 ' node has this key.
                                 Window.TreeView1.SelectedNode = Window.TreeView1.Nodes.Find("K" & Target & "3", True)(0)
                                 Window.KapitelOderDokumentLöschenToolStripMenuItem.PerformClick()
                             End Sub)
        ' The deletion asks for confirmation, and Yes lets it go ahead.
        Answer("Yes")
        Finish(Delete)
        Dim Follow = UiAsync(Sub()
                                 Window.TreeView1.SelectedNode = Window.TreeView1.Nodes(0)
                                 Mark("Wortlaut")
                                 ClickPage()
                             End Sub)
        ' Following a link whose document was deleted shows a message box instead of moving the
        ' tree.
        Assert.StartsWith("Der interne Hyperlink enthält keine gültige Adresse.", Answer())
        Finish(Follow)
    End Sub

    <Fact>
    Public Sub AnchorLineTableAndPictures()
        ' Pictures left by earlier runs are removed, so the count at the end sees only this run's
        ' pastes.
        For Each Old In Directory.GetFiles(AppHost.Folder, "B*.jpg")
            File.Delete(Old)
        Next
        Edit()
        Dim NoSelection = UiAsync(Sub()
                                      Caret()
                                      Window.AnkerToolStripMenuItem.PerformClick()
                                  End Sub)
        ' The anchor command needs selected text; with only a caret, it refuses with this message.
        Assert.Equal("Sie müssen zuerst einen Text markieren.", Answer())
        Finish(NoSelection)
        Click(Window.AnkerToolStripMenuItem, "Wortlaut")
        ' The line goes where the selection ends, right after the new anchor, as the expected
        ' "</A><hr" shows.
        Click(Window.ToolStripButtonLine)
        Dim Table = UiAsync(Sub() Window.ToolStripButtonTable.PerformClick())
        Dim d = CType(WaitForm("frmTabelle"), frmTabelleEinfügen)
        Dim Colour = UiAsync(Sub()
                                 d.Zeilen.Text = "2"
                                 d.Spalten.Text = "2"
                                 d.Überschrift.Text = "Kopf"
                                 d.BreiteCheck.Checked = True
                                 d.RadioButton2.Checked = True
                                 d.AusrichtungCombo.SelectedIndex = 2
                                 ' The border colour button opens a colour dialog on top of the
                                 ' modal table dialog. Both are therefore started with UiAsync and
                                 ' finished in reverse order.
                                 Raise(d.Rahmenfarbe, "OnClick", EventArgs.Empty)
                             End Sub)
        PickColor(Color.FromArgb(0, 0, 255))
        Finish(Colour)
        Ui(Sub() d.OkButton.PerformClick())
        Finish(Table)
        Dim Picture As String = Path.Combine(AppHost.Folder, "Bild.png")
        Dim Inserting = UiAsync(Sub()
                                    Call New Bitmap(4, 4).Save(Picture)
                                    Window.ToolStripButtonPic.PerformClick()
                                End Sub)
        ChooseFile("Bild einfügen", Picture)
        Finish(Inserting)
        ' a picture that another program puts on the clipboard
        Process.Start("xclip", "-selection clipboard -t image/png -i " & Picture).WaitForExit()
        Threading.SpinWait.SpinUntil(Function() Ui(Function() Host.Clipboard.ContainsImage), 5000)
        Ui(Sub()
               Key(Keys.Control Or Keys.V)
               ' The picture is pasted twice, by key and by menu, so two pasted picture tags are
               ' expected.
               Window.EinfügenToolStripMenuItem1.PerformClick()
           End Sub)
        Dim Result As String = Html()
        ' Inserting an anchor also adds the anchor style to the page's head.
        Assert.Contains("<STYLE type=text/css>a.bmeAnchor { background-color:#4682b4; color:white; }</STYLE>" & vbCrLf & "</HEAD>", Result)
        Assert.Contains("<A class=bmeAnchor name=bookme_anchor2>Wortlaut</A><hr noshade size=1>", Result)
        Assert.Contains("<table style=""font-size:10pt; border:1px solid #0000FF; border-collapse:collapse;"" width=99% align=right", Result)
        Assert.Contains("<thead><tr><th colspan=2>Kopf</th></tr></thead><tbody><tr><td style=""font-size:10pt; border:1px solid #0000FF"">&nbsp;Hier Text eingeben...</td><td", Result)
        Assert.Contains("<img src=""" & Picture & """>", Result)
        Dim Pasted As String() = Directory.GetFiles(AppHost.Folder, "B*.jpg")
        ' Split(...).Length - 1 counts the times a tag occurs. The sum over all new B*.jpg files
        ' must be 2, whether one file is used twice or two files once each.
        Assert.Equal(2, Pasted.Sum(Function(f) Split(Result, "<img src=""" & f & """ border=""0"" >").Length - 1))
    End Sub

    <Fact>
    Public Sub CutCopyPasteSelectAllUndoRedo()
        Edit()
        Click(Window.ToolStripButtonCut, "Wortlaut")
        ' After the cut, ", ." is left where "Wortlaut" stood. Undo brings it back and Redo
        ' removes it again.
        Assert.Contains("ein wort, .</p>", Html)
        Click(Window.ToolStripButtonUndo)
        Assert.Contains("ein wort, Wortlaut.</p>", Html)
        Click(Window.ToolStripButtonRedo)
        Assert.Contains("ein wort, .</p>", Html)
        Ui(Sub()
               Mark("Ein Wort")
               Window.WebBrowser1.Focus()
               Window.ContextMenuStrip1.Show(Window.WebBrowser1, 10, 10)
               Window.Kopieren2ToolStripMenuItem1.PerformClick()
           End Sub)
        Ui(Sub()
               Mark("Hier Text")
               Window.ToolStripButtonPaste.PerformClick()
           End Sub)
        ' Pasting "Ein Wort" over the selected "Hier Text" keeps the rest of the paragraph.
        Assert.Contains("<p>Ein Wort eingeben...</p>", Html)
        Ui(Sub()
               Host.Clipboard.SetText("nur Text")
           End Sub)
        Ui(Sub()
               Mark("eingeben")
               Window.NurTextEinfügenToolStripMenuItem.PerformClick()
               Window.AllesMarkierenToolStripMenuItem.PerformClick()
           End Sub)
        ' After Select All, the range's htmlText is the whole page.
        Assert.Equal(Html, Ui(Function() Window.WebBrowser1.Document.DomDocument.selection.createRange().htmlText))
        Assert.Contains("<p>Ein Wort nur Text...</p>", Html)
        Dim Framed As New DataObject
        ' Both the HTML and the text format hold the iframe, so the paste is refused whichever
        ' format the program reads.
        Framed.SetData(DataFormats.Html, "<iframe src=""x.htm""></iframe>")
        Framed.SetData(DataFormats.Text, "<iframe src=""x.htm""></iframe>")
        Dim Before As String = Html()
        Dim Pasting = UiAsync(Sub()
                                  Host.Clipboard.SetDataObject(Framed)
                                  Window.ToolStripButtonPaste.PerformClick()
                              End Sub)
        Assert.StartsWith("Die Zwischenablage enthält eine unzulässige HTML-Instruktion: <iframe>.", Answer())
        Finish(Pasting)
        ' The refused paste leaves the page unchanged.
        Assert.Equal(Before, Html)
    End Sub

    <Fact>
    Public Sub FindInThePage()
        Edit()
        Dim Finding = UiAsync(Sub() Window.ToolStripButtonFind.PerformClick())
        Dim Dialog As Form = WaitForm("Suchen")
        Ui(Sub()
               AllControls(Dialog).OfType(Of TextBox)().First().Text = "wort"
               ' The search is case-blind here: "wort" first selects "Wort" in "Ein Wort".
               AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
           End Sub)
        Dialog = WaitForm("Suchen", 5)
        ' After each hit, the dialog opens again, and the next OK searches on from there.
        Assert.Equal("Wort", Ui(Function() Window.WebBrowser1.Document.DomDocument.selection.createRange().text))
        Ui(Sub() AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        Dialog = WaitForm("Suchen", 5)
        ' The second hit is "wort", so the search went past the first hit rather than finding it
        ' again.
        Assert.Equal("wort", Ui(Function() Window.WebBrowser1.Document.DomDocument.selection.createRange().text))
        Ui(Sub() AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick())
        Finish(Finding)
    End Sub

    <Fact>
    Public Sub SearchAndReplaceDialog()
        Edit()
        Dim Started = UiAsync(Sub() Window.SuchenUndErsetzenToolStripMenuItem.PerformClick())
        Dim d = CType(WaitForm("frmSuchenErsetzen"), frmSuchenErsetzen)
        Ui(Sub()
               d.Text1.Text = "wort"
               d.Text2.Text = "Satz"
               d.SuchenButton.PerformClick()
           End Sub)
        Assert.Equal("Wort", Ui(Function() Window.WebBrowser1.Document.DomDocument.selection.createRange().text))
        Ui(Sub() d.ErsetzenButton.PerformClick())
        ' The first click replaced the selected hit. The second finds no selected hit to replace,
        ' so only the first "Wort" becomes "Satz".
        Ui(Sub() d.ErsetzenButton.PerformClick())                          ' the hit is used up
        Assert.Contains("<p>Ein Satz, ein wort, Wortlaut.</p>", Html)
        Dim Searching = UiAsync(Sub()
                                    Raise(d.Check2, "OnClick", EventArgs.Empty)
                                    d.Text1.Text = "WORT"
                                    d.SuchenButton.PerformClick()
                                End Sub)
        ' With Check2 toggled, "WORT" matches none of Wort, wort or Wortlaut, so the search ends
        ' with this message.
        Assert.Equal("Der Suchvorgang ist abgeschlossen.", Answer())
        Finish(Searching)
        Dim Replacing = UiAsync(Sub()
                                    Raise(d.Check2, "OnClick", EventArgs.Empty)
                                    Raise(d.Check1, "OnClick", EventArgs.Empty)
                                    d.Text1.Text = "wort"
                                    ' With Check2 toggled back and Check1 toggled, Replace all
                                    ' changes "wort" but leaves "Wortlaut", as the final check
                                    ' shows.
                                    d.AlleButton.PerformClick()
                                End Sub)
        Assert.Equal("Das Ersetzen ist abgeschlossen.", Answer())
        Finish(Replacing)
        Ui(Sub()
               ' Check1 is toggled back before Escape closes the dialog and ends the step started
               ' above.
               Raise(d.Check1, "OnClick", EventArgs.Empty)
               Raise(d.Text1, "OnKeyDown", New KeyEventArgs(Keys.Escape))
           End Sub)
        Finish(Started)
        Assert.Contains("<p>Ein Satz, ein Satz, Wortlaut.</p>", RText(RTextPtr))
    End Sub

    ''' <summary>Serves Count requests on a loopback port: a 4x4 picture for each path but /missing.png.</summary>
    Private Shared Function Serve(Count As Integer) As String
        Dim Free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Free.Start()
        ' Port 0 lets the system pick a free port. The port is read and the listener stopped, so
        ' the HttpListener can bind it.
        Dim Address As String = "127.0.0.1:" & CType(Free.LocalEndpoint, Net.IPEndPoint).Port
        Free.Stop()
        Dim Listener As New Net.HttpListener
        Listener.Prefixes.Add("http://" & Address & "/")
        Listener.Start()
        ' The server answers exactly Count requests and only then stops listening.
        Threading.Tasks.Task.Run(Sub()
                                     For i As Integer = 1 To Count
                                         Dim Context = Listener.GetContext()
                                         If Context.Request.Url.AbsolutePath = "/missing.png" Then
                                             Context.Response.StatusCode = 404
                                         Else
                                             Dim Picture As New MemoryStream
                                             ' Every other path gets the same 4×4 PNG, whatever
                                             ' its file extension.
                                             Call New Bitmap(4, 4).Save(Picture, Imaging.ImageFormat.Png)
                                             Context.Response.ContentLength64 = Picture.Length
                                             Context.Response.OutputStream.Write(Picture.ToArray(), 0, CInt(Picture.Length))
                                         End If
                                         Context.Response.Close()
                                     Next
                                     Listener.Stop()
                                 End Sub)
        Return Address
    End Function

    ''' <summary>Datei > Importieren of a file Name holding Content, confirming the overwrite question.</summary>
    Private Shared Function Import(Name As String, Content As String) As IAsyncResult
        File.WriteAllText(Name, Content)
        Dim Started = UiAsync(Sub() Window.ImportierenToolStripMenuItem.PerformClick())
        ' The program asks whether the page may be replaced before it shows the file dialog, so
        ' the question is answered first.
        Answer("Yes")
        ChooseFile("Importieren", Name)
        Return Started
    End Function

    <Fact>
    Public Sub ImportRefusesOrReplacesThePageAndFetchesPictures()
        Edit()
        Dim Refused = Import(Path.Combine(AppHost.Folder, "Ohne.htm"), "<p>nur Text</p>")
        ' A file without html and body tags is refused with this message.
        Assert.StartsWith("Die Datei enthält keine <html> und <body>-Instruktionen", Answer())
        Finish(Refused)
        Refused = Import(Path.Combine(AppHost.Folder, "Rahmen.htm"), "<html><body><iframe src=""x.htm""></iframe></body></html>")
        Assert.StartsWith("Die Datei enthält die unzulässige HTML-Instruktion <iframe>", Answer())
        Finish(Refused)
        ' Both refused imports leave the editor's page as it was.
        Assert.Contains("<p>Ein Wort, ein wort, Wortlaut.</p>", Html)
        ' The pictures are deleted first, so their existence at the end shows they were fetched
        ' from the server.
        File.Delete(Path.Combine(AppHost.Folder, "bild.png"))
        File.Delete(Path.Combine(AppHost.Folder, "zwei.png"))
        Dim Address As String = Serve(2)
        Dim Started = Import(Path.Combine(AppHost.Folder, "Import.htm"), "<html><head><title>[Titel]</title></head><body><p>[Jahr]</p><img src=""bilder/bild.png""><img src=""bilder\zwei.png""></body></html>")
        ' The relative picture paths make the program ask for the web address they belong to; the
        ' local server's address is given.
        Dim Asked = WaitForm("frmWebAdresse")
        Ui(Sub()
               AllControls(Asked).OfType(Of TextBox)().First().Text = Address
               AllControls(Asked).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
           End Sub)
        Finish(Started)
        Assert.Equal("<html><head><title>Einleitung</title></head><body><p>" & Year(Now) & "</p><img src=""file://" & AppHost.Folder & "/bild.png"">" &
                     "<img src=""file://" & AppHost.Folder & "/zwei.png""></body></html>", Html)   ' a "\" path too lands in the picture folder
        ' The imported page is stored as well as shown, so RText holds the same text.
        Assert.Equal(Html, RText(RTextPtr))
        Assert.True(File.Exists(Path.Combine(AppHost.Folder, "bild.png")) AndAlso File.Exists(Path.Combine(AppHost.Folder, "zwei.png")))
    End Sub

    <Fact>
    Public Sub PageSetupPreviewAndPrint()
        Show()
        Dim Setup = UiAsync(Sub() Window.SeiteEinrichtenToolStripMenuItem.PerformClick())
        Dim Dialog As Form = WaitForm("Page Setup")
        Ui(Sub()
               For Each Margin In AllControls(Dialog).OfType(Of TextBox)()
                   ' Every margin box in the dialog is set to 10.
                   Margin.Text = "10"
               Next
               AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
           End Sub)
        Finish(Setup)
        ' Jobs counts the printer's jobs before this test, so only the one print below may add to
        ' it.
        Dim Jobs As Integer = PrintJobs()
        Dim Preview As Action = Sub()
                                    Dim Started = UiAsync(Sub() Window.DruckvorschauToolStripMenuItem.PerformClick())
                                    Dim Shown = CType(WaitForm("PrintPreviewDialog"), PrintPreviewDialog)
                                    Threading.Thread.Sleep(500)
                                    Assert.Equal("Einleitung", Ui(Function() Shown.Document.DocumentName))
                                    ' Margins are in hundredths of an inch, so 39 is the 10
                                    ' entered, read as millimetres: 10 / 25.4 × 100 is about 39.4,
                                    ' cut to 39.
                                    Assert.Equal(39, Ui(Function() Shown.Document.DefaultPageSettings.Margins.Left))
                                    Ui(Sub() Shown.Close())
                                    Finish(Started)
                                End Sub
        Preview()
        Dim Printing = UiAsync(Sub() Window.ToolStripButtonPrint.PerformClick())
        Dialog = WaitForm("Print")
        Ui(Sub() AllControls(Dialog).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick())
        Finish(Printing)
        Assert.Contains("<title>Einleitung</title>", Html)
        ' a preview after the print prints nothing
        Preview()
        ' Exactly one job was added: the print added one, and neither preview added any.
        Assert.Equal(Jobs + 1, PrintJobs())
    End Sub

    ''' <summary>The number of jobs the printer got (.ci/run sets up the printer "BookME").</summary>
    Private Shared Function PrintJobs() As Integer
        Dim Lpstat = Process.Start(New ProcessStartInfo("lpstat", "-W all -o BookME") With {.RedirectStandardOutput = True, .UseShellExecute = False})
        Dim Lines As String = Lpstat.StandardOutput.ReadToEnd()
        Lpstat.WaitForExit()
        ' lpstat prints one line per job, so the count of non-empty lines is the job count.
        Return Lines.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
    End Function

    <Fact>
    Public Sub DeleteSelectedPictureInEditMode()
        Dim Picture As String = Path.Combine(AppHost.Folder, "Weg.png")
        Dim Tag As String = "<img src=""" & Picture & """>"
        Call New Bitmap(4, 4).Save(Picture)
        Edit(Page.Replace("Ein Wort", Tag & "Ein Wort"))
        Dim Deleting = UiAsync(Sub()
                                   Dim Box = CType(Window.WebBrowser1.Controls(0), TextBox)
                                   ' The img tag is selected in the page's source box, so Delete
                                   ' removes a whole picture.
                                   Box.Select(Box.Text.IndexOf(Tag), Tag.Length)
                                   Key(Keys.Delete)
                               End Sub)
        ' The program asks whether the picture file should be kept. "No" deletes both the tag and
        ' the file.
        Assert.Equal("Soll das Bild '" & Picture & "'" & vbCr & "zur weiteren Verwendung gespeichert bleiben?", Answer("No"))
        Finish(Deleting)
        Assert.DoesNotContain(Tag, Html)
        Assert.False(File.Exists(Picture))
    End Sub

    <Fact>
    Public Sub PicLinkCheckRewritesOnlyFetchableSources()
        Dim Address As String = Serve(2)
        Dim Secure As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)                 ' no https server here: its address is reached
        Secure.Start()
        ' Once the program connects, the accepted connection is closed at once, so the https fetch
        ' fails. Reached completes only if the program really tried that address.
        Dim Reached = Secure.AcceptTcpClientAsync().ContinueWith(Sub(t) t.Result.Close())
        File.Delete(Path.Combine(AppHost.Folder, "a.gif"))
        Dim Pictures As String = "<img src=""http://" & Address & "/a.gif""><img src=""file:///x.png""><img src=""C:\x.png""><img src=""/x.png""><img src="""">" &
            "<img src=""http://" & Address & "/missing.png""><img src=""https://127.0.0.1:" & CType(Secure.LocalEndpoint, Net.IPEndPoint).Port & "/c.png"">" &
            "<img src=""rel.png""><img src=""http://" & Address & "/b.png"">"
        Edit()
        Dim Pasting = UiAsync(Sub()
                                  Host.Clipboard.SetText(Pictures)
                                  Key(Keys.Control Or Keys.V)
                              End Sub)
        ' The address question is cancelled, so "rel.png" has no web address to be fetched from.
        Ui(Sub() WaitForm("frmWebAdresse").CancelButton.PerformClick())
        Assert.StartsWith("2 Bild(er) konnte(n) nicht lokal gespeichert werden!", Answer())
        Finish(Pasting)
        Assert.True(Reached.Wait(5000))
        Secure.Stop()
        Assert.Contains(Pictures.Replace("http://" & Address & "/a.gif", "file://" & AppHost.Folder & "/a.gif"), Html)
        ' The server sends PNG data for a.gif, yet the stored file starts with GIF's signature.
        ' The picture is therefore saved in the format its file name gives.
        Assert.Equal("GIF", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(Path.Combine(AppHost.Folder, "a.gif")), 0, 3))
    End Sub

    <Fact>
    Public Sub StoringFillsVariablesAndTitle()
        Autor = "Frida"
        Edit("<html><head><title></title><meta content=""text/html; charset=ISO-8859-15""></head><body><p>[Autor] [Zeit] [Jahr]</p>" &
             "<a href=""http://a.example"">a</a><a href=""http://b.example"" target=_top>b</a><p id=BME_Changed>alt</p>[Datum]</body></html>")
        Ui(Sub() Key(Keys.Control Or Keys.S))
        Dim Stored As String = RText(RTextPtr)
        ' Autor is reset before the asserts, so a failing assert does not leave the name set for
        ' later tests.
        Autor = ""
        ' The empty title is filled with the root page's name, and the charset is changed to
        ' UTF-8.
        Assert.StartsWith("<html><head><title>Einleitung</title><meta content=""text/html; charset=UTF-8"">", Stored)
        ' [Zeit] becomes a time with seconds and [Jahr] the year. A link without a target gets
        ' target=_blank, while target=_top is kept. The BME_Changed paragraph and [Datum] get the
        ' date as dd.MM.yyyy.
        Assert.Matches("<p>Frida \d\d:\d\d:\d\d " & Year(Now) & "</p><a href=""http://a.example"" target=_blank>a</a><a href=""http://b.example"" target=_top>b</a>" &
                       "<p id=BME_Changed>" & Format(Now, "dd.MM.yyyy") & " \d\d:\d\d:\d\d</p>" & Format(Now, "dd.MM.yyyy") & "</body>", Stored)
    End Sub
End Class
