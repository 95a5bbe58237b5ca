Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Printing
Imports System.Text
Imports ADODB
Imports System.Security.Permissions
Imports CDO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub TreeView1_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragOver

        ' Any failure, such as odd drag data, just skips the statement, so dragging never raises
        ' an error.
        On Error Resume Next
        ' Check whether the Data is the correct format for this TreeView.
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) = False) Then
            ' GetDataPresent with autoConvert True accepts only a TreeNode payload; anything else
            ' gets no effect set here.
            Return
        End If

        ' Check to make sure the STRG button is down.
        If Not (ModifierKeys = Keys.Control And MouseButtons = MouseButtons.Left) Then Return ' KeyState 9; Mono passes 0

        ' Equality with Keys.Control requires Ctrl alone, so Ctrl+Shift fails. And evaluates both
        ' conditions.
        Dim [pt] As Point

        ' Establish the screen coordinates for the drag node.
        pt = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))

        ' Establish which node is being dragged over.
        Dim targetNode As TreeNode = TreeView1.GetNodeAt(pt)

        ' When the pointer is over no node, dropping is refused.
        If targetNode Is Nothing Then
            ' Do not allow dragging to an empty spot in the TreeView
            e.Effect = DragDropEffects.None

        ElseIf Not TreeView1.SelectedNode Is targetNode Then
            ' Code to manually select a node when the mouse is hovering over it
            TreeView1.SelectedNode = targetNode

            ' Assigning the drag node to a global variable.
            dropNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            ' Confirms that the node at the drop location is not 
            ' the dragged node and that target node isn't null
            '			(for example if you drag outside the control)
            ' and confirms that the drop node is not the parent of the target node

            ' Handles a valid instance.
            While Not targetNode Is Nothing

                ' Check whether the Target (Pointer) node is the same as 
                ' the dragged (Select) node.  If it is then do not move.
                If targetNode Is dropNode Then
                    ' Return skips the Move assignment below.
                    e.Effect = DragDropEffects.None
                    Return
                Else
                    ' Setting the target node to be the next parent in line, traveling up the chain.
                    targetNode = targetNode.Parent
                End If


            End While

            ' If statement ends because target node becomes null
            e.Effect = DragDropEffects.Move
        End If

    End Sub

    ''' <summary>
    ''' The dragged node is the drag payload; DragOver then checks it against the hovered node.
    ''' </summary>
    Private Sub TreeView1_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        ' Set the drag node and initiate the DragDrop.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Private Sub TreeView1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        '   don't let these keys do anything
        If e.Control = True AndAlso e.KeyCode = Keys.X Then
            ' Suppresses Ctrl+X in the tree so it has no keyboard effect there.
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub TreeView1_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyUp
        ' F5-Taste nur im Editier- und nicht im Layoutmodus
        If NurLesen <> 1 AndAlso e.KeyCode = Keys.F5 AndAlso WebBrowser1.Focused = False AndAlso WebBrowser1.CanFocus Then
            WebBrowser1.Focus()
            WBEditMode()
        End If
    End Sub

    Private Sub TreeView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        If EditorActive Then
            ' Edits are committed before the selection changes, so RTextUpdate stores the text in
            ' the slot of the node being left.
            RTextUpdate()
        End If
        ' The node under the pointer is selected for any mouse button. GetNodeAt returns Nothing
        ' over an empty area.
        TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)

    End Sub

    Private Sub TreeView1_MouseEnter(sender As Object, e As System.EventArgs) Handles TreeView1.MouseEnter

        ToolStripStatusLabel1.Text = "Verschieben eines Dokumentes: STRG- und linke Maustaste gedrückt halten, an die gewünschten Stelle ziehen und linke Maustaste loslassen."

    End Sub

    Private Sub ToolStripButtonFontColor_Click(sender As Object, e As EventArgs) Handles ToolStripButtonFontColor.Click

        On Error Resume Next
        ColorDialog1.AllowFullOpen = False
        ColorDialog1.Color = ColorTranslator.FromHtml(0)
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            ' ToHtml gives a color name for named colors and a #RRGGBB string otherwise; both
            ' forms are passed to ForeColor.
            WebBrowser1.Document.ExecCommand("ForeColor", False, ColorTranslator.ToHtml(ColorDialog1.Color))
        End If

    End Sub

    Private Sub ToolStripSplitButtonFontColor_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripButtonFontColor.MouseEnter

        ToolStripStatusLabel1.Text = "Textfarbe auswählen"

    End Sub

    Private Sub ToolStripComboBox1_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.DropDownClosed

        On Error Resume Next

        If DHTMLEditInitialized Then
            Dim Index As Short
            ' The combo index is mapped straight into FontNames, so the combo items must be in the
            ' same order as that array.
            If WebBrowser1.Document.DomDocument.queryCommandEnabled("FontName") = True And ToolStripComboBox1.SelectedIndex > -1 Then

                Index = CShort(ToolStripComboBox1.SelectedIndex)

                Dim NewValue As String = FontNames(Index)
                WebBrowser1.Document.ExecCommand("FontName", False, NewValue)
                While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                    Application.DoEvents()
                End While

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only a key character with code 0 is marked handled; every other character still reaches the
    ''' combo.
    ''' </summary>
    Private Sub ToolStripComboBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripComboBox1.KeyPress

        'keine Eingaben in der Combobox zulassen
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub ToolStripComboBox1_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripComboBox1.MouseEnter

        ToolStripStatusLabel1.Text = "Schriftart auswählen"

    End Sub

    Private Sub ToolStripComboBox2_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox2.DropDownClosed

        On Error Resume Next

        If DHTMLEditInitialized Then
            If WebBrowser1.Document.DomDocument.queryCommandEnabled("FontSize") = True Then
                ' Index 0 to 6 maps to HTML font size 1 to 7, the reverse of the mapping in
                ' UpdateFontCombos.
                Dim FontSize As Integer = ToolStripComboBox2.SelectedIndex + 1
                WebBrowser1.Document.ExecCommand("FontSize", False, FontSize.ToString)
                While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                    Application.DoEvents()
                End While

            End If
        End If

    End Sub

    Private Sub ToolStripComboBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ToolStripComboBox2.KeyPress

        'keine Eingaben in der Combobox zulassen
        If Asc(e.KeyChar) = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub ToolStripComboBox2_MouseEnter(sender As Object, e As EventArgs) Handles ToolStripComboBox2.MouseEnter

        ToolStripStatusLabel1.Text = "Schriftgröße auswählen"

    End Sub

    Private Sub Label1_MouseEnter(sender As Object, e As EventArgs) Handles Label1.MouseEnter

        StatuszeileAktualisieren()

    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs) Handles PictureBox1.MouseEnter

        ' Shows the logo link that LizenzImportieren read from the license file.
        ToolStripStatusLabel1.Text = LogoLink

    End Sub

    ''' <summary>
    ''' Leaves edit mode and stores the edited HTML. The order matters: the toolbar poll is stopped,
    ''' design mode is switched off and the browser is awaited, and only then is DocumentText read,
    ''' substituted, stripped and stored in RText(RTextPtr). SaveIt is set every time, even when
    ''' nothing changed.
    ''' </summary>
    Private Sub RTextUpdate()

        On Error Resume Next

        If EditorActive Then
            ' Stops TimerToolbar so it does not query the DOM while design mode is switched off.
            TimerToolbar.Enabled = False
            ' Neuen Titel auf jeden Fall eintragen, da Popup-Titeleingabedialog gefordert werden kann
            ' Überprüfung dazu kann sogar entfallen, da beim Verlassen des Editiermodus die Funktion aufgerufen wird.
            WebBrowser1.Document.Title = TreeView1.SelectedNode.Text
            WebBrowser1.Document.DomDocument.designMode = "Off"
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While

            Dim Text As String = WebBrowser1.DocumentText

            'Variable Bereiche(Start & Ende) {v10}...{/v10} in Text ersetzen
            VariableEinsetzen(Text)

            'verbotene Zeichen löschen
            For i As Integer = 0 To VerboteneZeichen.Length - 1

                ' Each character of VerboteneZeichen is removed everywhere in the text.
                Text = Replace(Text, VerboteneZeichen.Substring(i, 1), String.Empty)

            Next

            ' RTextPtr must still point to the slot of the node that was being edited.
            RText(RTextPtr) = Text

            EditorActive = False
            TreeView1.TabStop = True
            WebBrowser1.TabStop = True

            SaveIt = True
            ToolbarUpdate()

            ToolStripStatusLabel2.Text = "Browser aktiv"
            StatuszeileAktualisieren()

        End If

    End Sub

    ''' <summary>
    ''' Sets the enabled state of the editing buttons from EditorActive and of Save from SaveIt. Any
    ''' exception returns silently and leaves the buttons partly updated.
    ''' </summary>
    Private Sub ToolbarUpdate()

        ' Ohne Fehlerbehandlung geht es einfach nicht!
        Try
            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
            Dim ToolIndex As Short
            If EditorActive Then

                ' The upper bound of Count - 7 leaves the last six items out. With 20 items, only
                ' items 0 to 13 are enabled.
                For ToolIndex = 0 To CShort(ToolStrip3.Items.Count - 7)
                    ToolStrip3.Items(ToolIndex).Enabled = True
                Next

                If WebBrowser1.Document.DomDocument.selection.type = "Control" Then
                    ToolStripButtonInternalLink.Enabled = False
                    ToolStripButtonTable.Enabled = False
                    ToolStripButtonAnchor.Enabled = False
                    ToolStripButtonLine.Enabled = False
                Else
                    If LinkNumber = 0 Then
                        ToolStripButtonInternalLink.Enabled = False
                    Else
                        ToolStripButtonInternalLink.Enabled = True
                    End If
                    ToolStripButtonTable.Enabled = True
                    If epubVorlage = 0 Then
                        ToolStripButtonAnchor.Enabled = True
                    Else
                        ToolStripButtonAnchor.Enabled = False
                    End If
                    ToolStripButtonLine.Enabled = True
                End If

                ToolStripButtonUndo.Enabled = True
                ToolStripButtonRedo.Enabled = True
                RückgängigToolStripMenuItem.Enabled = True
                WiederholenToolStripMenuItem.Enabled = True
            Else
                For ToolIndex = 0 To CShort(ToolStrip3.Items.Count - 1)
                    ToolStrip3.Items(ToolIndex).Enabled = False
                Next

                ToolStripButtonUndo.Enabled = False
                ToolStripButtonRedo.Enabled = False
                RückgängigToolStripMenuItem.Enabled = False
                WiederholenToolStripMenuItem.Enabled = False

            End If

            If SaveIt Then
                ToolStripButtonSave.Enabled = True
                SpeichernToolStripMenuItem.Enabled = True
            Else
                ToolStripButtonSave.Enabled = False
                SpeichernToolStripMenuItem.Enabled = False
            End If
            Application.DoEvents()
        Catch ex As Exception
            Return
        End Try

    End Sub

    Private Sub SpeichernUnterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernUnterToolStripMenuItem.Click

        If EditorActive Then
            RTextUpdate()

        End If

        Try
            Dim posi As Short

            With SaveFileDialog1
                .AddExtension = True
                .CheckPathExists = True
                .CreatePrompt = False
                .OverwritePrompt = True
                .ValidateNames = True
                .ShowHelp = False

                ' Standarddatei, Standardendung und Filter
                .DefaultExt = "bme"
                ' A known file name is preset; otherwise the dialog starts in PfadDateien with an
                ' empty name.
                If Dateiname.Length > 0 Then
                    .FileName = Dateiname
                Else
                    .InitialDirectory = PfadDateien
                    .FileName = Dateiname
                End If
                .Filter = "BookME-Dateien (*.bme)|*.bme|Alle Dateien (*.*)|*.*"
                .FilterIndex = 1
                .Title = "Speichern unter"

                If .ShowDialog() = DialogResult.OK Then
                    Dateiname = .FileName
                    DateiSpeichern(Dateiname)
                    AutoDatei = Dateiname
                    ' Slashes are normalised first, so the title bar shows the part after the last
                    ' separator of either kind.
                    posi = CShort(InStrRev(Replace(Dateiname, "/", "\"), "\"))
                    If posi = 0 Then
                        Me.Text = "BookME Portable - [" + Dateiname + "]"
                    Else
                        Me.Text = "BookME Portable - [" + Microsoft.VisualBasic.Right(Dateiname, Len(Dateiname) - posi) + "]"
                    End If
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try

    End Sub

    Private Sub UpdateFontCombos()

        On Error Resume Next

        ' While a drop-down is open, the combos are not changed under the user.
        If ToolStripComboBox1.DroppedDown Or ToolStripComboBox2.DroppedDown Then Return

        If WebBrowser1.Document.DomDocument.queryCommandEnabled("FontName") = True Then
            If WebBrowser1.Document.DomDocument.queryCommandValue("FontName") IsNot Nothing Then
                Dim FontName As String = CStr(WebBrowser1.Document.DomDocument.queryCommandValue("FontName"))
                ' FindString matches by prefix and returns the first item starting with the name,
                ' or -1 when none does.
                Dim Index As Short = CShort(ToolStripComboBox1.FindString(FontName))

                If (Index >= 0) Then
                    ToolStripComboBox1.SelectedIndex = Index
                    ' A mixed selection disables the combo, though it still shows the first match.
                    If WebBrowser1.Document.DomDocument.queryCommandIndeterm("FontName") = True Then
                        ToolStripComboBox1.Enabled = False
                    Else
                        ToolStripComboBox1.Enabled = True
                    End If
                Else
                    ToolStripComboBox1.Enabled = False
                End If

            Else
                ToolStripComboBox1.Enabled = False
            End If
        Else
            ToolStripComboBox1.Enabled = False
        End If

        If WebBrowser1.Document.DomDocument.queryCommandEnabled("FontSize") = True Then
            If WebBrowser1.Document.DomDocument.queryCommandValue("FontSize") IsNot Nothing Then
                Dim FontSize As Short = CShort(WebBrowser1.Document.DomDocument.queryCommandValue("FontSize"))
                ' Only HTML sizes 1 to 7 map to combo indices 0 to 6; any other value disables the
                ' combo.
                If (FontSize >= 1 And FontSize <= 7) Then
                    ToolStripComboBox2.SelectedIndex = FontSize - 1
                Else
                    ToolStripComboBox2.Enabled = False
                End If
                ' A value of Nothing for FontSize leaves the combo's enabled state unchanged.
                If WebBrowser1.Document.DomDocument.queryCommandIndeterm("FontSize") = True Then
                    ToolStripComboBox2.Enabled = False
                ElseIf (FontSize >= 1 And FontSize <= 7) Then
                    ToolStripComboBox2.Enabled = True
                End If
            End If
        Else
            ToolStripComboBox2.Enabled = False
        End If

    End Sub

    ' Datei laden
    Private Sub LadeDatei(file_name As String, trv As TreeView)

        ' Layout read by this method: characters 1 to 8 hold the signature and 9 to 13 the
        ' splitter width. If characters 14 and 15 are RecSep, a 20-character password field
        ' follows. Each record is title, TAB, 7-character parent key, 7-character node key, one
        ' image digit, then HTML up to RecSep. The file ends with "UTF-8" or a "!=!" trailer.
        Dim strg As String
        ' RecSep is two Chr(11) characters and marks the end of each record.
        Dim RecSep As String = New String(Chr(11), 2)

        Const PasswordLength As Short = 20
        Const RecordStart As Short = 36
        Dim title, parentKey, nodeKey, storedPassword, lastParentKey As String
        Dim imageIndex, selectedImageIndex, textIndex As Short
        Dim extent, recordEnd As Integer
        Dim tabPos, readPos As Integer
        Dim firstRecord As Boolean
        Dim nodes As TreeNode() = New TreeNode() {New TreeNode()}

        Try

            strg = My.Computer.FileSystem.ReadAllText(file_name, System.Text.Encoding.UTF8)

            ' Only files ending in "UTF-8" are taken as UTF-8. Any other file is read again as
            ' Windows-1252, its charset declarations are rewritten, and it is marked as changed.
            If strg.EndsWith("UTF-8") Then
                ' neues Format
                SaveIt = False
            Else
                strg = My.Computer.FileSystem.ReadAllText(file_name, System.Text.Encoding.GetEncoding(1252)) ' old files are ANSI (Windows-1252); Default is UTF-8 under Mono
                strg = Replace(strg, "charset=ISO-8859-15"">", "charset=UTF-8"">", , , CompareMethod.Text)
                strg = Replace(strg, "charset=windows-1252"">", "charset=UTF-8"">", , , CompareMethod.Text)
                SaveIt = True
            End If

            ' One "<base target=_blank>" line is removed, case-insensitively.
            strg = Replace(strg, "<base target=""_blank"">" + vbCrLf, "", , 1, CompareMethod.Text)
            DateiLänge = strg.Length

            ShowThisOne = ""

            ' Only the four listed signatures are accepted; anything else starts a new, empty
            ' document.
            If Microsoft.VisualBasic.Left(strg, 8) <> "BookME20" And Microsoft.VisualBasic.Left(strg, 8) <> "BookME30" And Microsoft.VisualBasic.Left(strg, 8) <> "BookME40" And Microsoft.VisualBasic.Left(strg, 8) <> "BookME47" Then
                MsgBox("Die zu öffnende Datei ist keine gültige BookME-Datei. Bitte wählen Sie eine andere Datei aus.", MsgBoxStyle.Critical, "Hinweis")
                InitNeueBookMEDatei()
                Return
            End If

            ' Prüfen ob alte Datei aus einer früheren Version von BookME stammt
            If Microsoft.VisualBasic.Left(strg, 8) <> "BookME47" Then

                ToolStripStatusLabel1.Text = "Konvertierung ins neue Dateiformat..."
                SaveIt = True ' Zwangsmarke setzen, damit die zu ladende BookME-Datei zur Aktualisierung angeboten wird.

                ' *** Kapitelnummern in den Datensätzen an das Dateiformat anpassen.
                readPos = 1
                Dim oldPart, newPart As String
                Dim pos As Integer
                Do
                    ' Older files use six-character keys. The 13-character slice TAB
                    ' "K00012K00034" becomes TAB "K000012K000034": a 0 is inserted after each K.
                    ' Replace changes every copy of that slice at once.
                    pos = InStr(readPos, strg, vbTab + "K", CompareMethod.Binary)
                    If pos > 0 Then
                        readPos = pos + 13
                        oldPart = strg.Substring(pos - 1, 13)
                        newPart = oldPart.Substring(0, 2) + "0" + oldPart.Substring(2, 6) + "0" + oldPart.Substring(8)
                        strg = Replace(strg, oldPart, newPart)
                    End If

                Loop Until pos = 0

                ' *** 'Kapitelnr. in den HTML-Texten an das Dateiformat anpassen.
                readPos = 1
                Do
                    ' 'href="bookme:{{' is 15 characters long. When the next five characters are
                    ' not all digits, a 0 is inserted, so "{{1234}" becomes "{{01234}".
                    pos = InStr(readPos, strg, "href=""bookme:{{", CompareMethod.Binary)
                    If pos > 0 Then
                        readPos = pos + 21
                        oldPart = strg.Substring(pos - 1, 21)
                        If Not (oldPart.Substring(15, 5) Like "#####") Then
                            newPart = oldPart.Substring(0, 15) + "0" + oldPart.Substring(15)
                            strg = Replace(strg, oldPart, newPart)
                        End If
                    End If
                Loop Until pos = 0

            End If

            If Mid(strg, 14, 2) = RecSep Then

                storedPassword = Mid(strg, 16, PasswordLength)

                ' A first character of Chr(11) means the password field is empty, so no prompt
                ' appears.
                If Microsoft.VisualBasic.Left(storedPassword, 1) <> Chr(11) Then
                    Do
                        'Passwort abfragen und prüfen
                        VPwtOkay = False
                        VPwtAbbruch = False
                        ' TopMost is lifted while the dialog is shown, so the password dialog is
                        ' not hidden behind the form.
                        If Vordergrund = 1 Then TopMost = False
                        frmVPwt.ShowDialog()
                        If Vordergrund = 1 Then TopMost = True
                        If VPwtAbbruch Then InitNeueBookMEDatei() ' else Dateiname names the cancelled file and Save overwrites it
                        If VPwtAbbruch Then Return

                        ' The typed password must equal the whole 20-character field; the loop
                        ' repeats until it does or the user cancels.
                        If VPwt = storedPassword Then
                            VPwtOkay = True
                        Else
                            MsgBox("Ungültiges Passwort. Bitte versuchen Sie es noch einmal!", MsgBoxStyle.OkOnly, "Hinweis")
                        End If
                    Loop Until VPwtOkay
                End If
                ' Records start at character 36, right after the password field.
                readPos = PasswordLength + 16

            Else
                ' RecordStart - 22 = 14, so without a password the records follow the width field
                ' directly.
                readPos = RecordStart - 22
            End If
            ToolStripStatusLabel1.Text = "Die BookME-Datei " + file_name + " wird geöffnet..."
            TreeView1.Nodes.Clear()
            WebBrowser1.DocumentText = LeereSeite

            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While

            Cursor.Current = Cursors.WaitCursor
            ' Widths larger than the form are divided by 14, so 3500 on a 1000-pixel form gives
            ' 250, which is also kept in PanelBreite.
            extent = CInt(Val(Mid(strg, 9, 5)))
            If extent > Me.Width Then
                extent = CInt(extent / 14)
                PanelBreite = CShort(extent)
            End If


            SplitContainer1.SplitterDistance = extent

            firstRecord = True
            extent = 0

            ' Starts as a key no record uses, so the first child always triggers a parent search.
            lastParentKey = "K000000"
            NurLesen = 0

            ' Baum (TreeView1) erstellen und füllen
            TreeView1.BeginUpdate()

            Do
                ' Datensatzgrenzen suchen
                If Mid(strg, readPos, 5) = "UTF-8" Then
                    Exit Do
                ElseIf Mid(strg, readPos, 3) = "!=!" Then
                    If Mid(strg, readPos + 3, 2) = "RO" Then
                        NurLesen = 1
                    Else
                        ShowThisOne = Mid(strg, readPos + 3, 7)
                        readPos += 12
                        If readPos < strg.Length AndAlso Mid(strg, readPos, 5) = "!=!RO" Then NurLesen = 1
                    End If
                    Exit Do
                Else
                    tabPos = InStr(readPos, strg, vbTab, CompareMethod.Binary)
                    parentKey = Mid(strg, tabPos + 1, 7)
                    nodeKey = Mid(strg, tabPos + 8, 7)
                    title = Mid(strg, readPos, tabPos - readPos)
                    imageIndex = CShort(Val(Mid(strg, tabPos + 14, 1)) - 1)
                    selectedImageIndex = CShort(imageIndex + 3)

                    'Inhaltsverzeichnis erstellen - Verzweigung falls nötig
                    Dim newNode As New TreeNode()
                    newNode.Text = title
                    newNode.ImageIndex = imageIndex
                    newNode.SelectedImageIndex = selectedImageIndex
                    newNode.Name = nodeKey

                    ' The text slot comes from five characters of the key starting at its second
                    ' character: "K000123" gives Val("00012") = 12. RText grows to the highest
                    ' index seen.
                    textIndex = CShort(Val(Mid(nodeKey, 2, 5)))
                    If textIndex > extent Then
                        extent = textIndex
                        ReDim Preserve RText(extent)
                    End If

                    recordEnd = InStr(tabPos + 1, strg, RecSep, CompareMethod.Binary)
                    ' The HTML runs from just after the image digit up to the RecSep.
                    RText(textIndex) = Mid(strg, tabPos + 15, recordEnd - (tabPos + 15))
                    ' *** Titel im Text ergänzen, wenn er in den Tags fehlt
                    RText(textIndex) = Replace(RText(textIndex), "<title></title>", "<title>" + title + "</title>", , 1, CompareMethod.Text)
                    RText(textIndex) = Replace(RText(textIndex), "<title>Kapitel</title>", "<title>" + title + "</title>", , 1, CompareMethod.Text)
                    ' Skips the two RecSep characters to reach the next record.
                    readPos = recordEnd + 2
                    ' The first record becomes the only root node, and its title goes to Label1.
                    ' Each later record is added under the first node, anywhere in the tree, whose
                    ' Name equals its parent key. The last match is reused while the parent key
                    ' stays the same. A parent that has not appeared yet makes nodes(0) throw, and
                    ' the file is then reported as damaged.
                    If Not firstRecord Then
                        If parentKey <> lastParentKey Then
                            nodes = TreeView1.Nodes.Find(parentKey, True)
                            nodes(0).Nodes.Add(newNode)
                            lastParentKey = parentKey
                        Else
                            nodes(0).Nodes.Add(newNode)
                        End If
                    Else
                        firstRecord = False
                        TreeView1.Nodes.Add(newNode)
                        Label1.Text = title
                    End If
                End If
            Loop Until readPos >= strg.Length

            TreeView1.EndUpdate()

            'Test ob die epub-Markierung im ersten Dokument vorhanden ist
            If RText(1).Contains("<!-- epub -->") Then
                epubVorlage = 1 ' neue Vorlage (Absatz & Verweis verdeckt)
            Else
                epubVorlage = 0 ' alte Vorlage (Absatz & Verweis nicht verdeckt)
            End If

            ' The remembered node is reopened only when bookmarks are on and the key still exists;
            ' otherwise the top node is selected.
            If Lesezeichen = 1 And Len(ShowThisOne) > 0 Then
                nodes = TreeView1.Nodes.Find(ShowThisOne, True)

                If UBound(nodes) > -1 Then
                    TreeView1.SelectedNode = nodes(0)
                    TreeView1.SelectedNode.EnsureVisible()

                    If TreeView1.SelectedNode.GetNodeCount(False) > 0 Then
                        TreeView1.SelectedNode.Expand()
                    End If

                Else
                    TreeView1.SelectedNode = TreeView1.TopNode

                    If TreeView1.SelectedNode.GetNodeCount(False) > 0 Then
                        TreeView1.SelectedNode.Expand()
                    End If

                End If
            Else
                TreeView1.SelectedNode = TreeView1.TopNode
                If TreeView1.SelectedNode.GetNodeCount(False) > 0 Then
                    TreeView1.SelectedNode.Expand()
                End If
            End If

            'TreeCtr wird in FORMDRAG gebraucht!!!
            TreeCtr = CShort(TreeCtr + 1)
            If TreeCtr > UBound(TreeMarks) Then TreeCtr = 0
            TreeMarks(TreeCtr) = TreeView1.SelectedNode.Name
            TreeSelect = TreeCtr

            ' Frees the possibly large file text.
            strg = ""

            ToolbarUpdate()

            If NurLesen = 1 Then
                ToolStripButtonCut.Enabled = False
                ToolStripButtonPaste.Enabled = False
                ToolStripButtonNewCap.Enabled = False
                ToolStripButtonNewDoc.Enabled = False
                ToolStripButtonIntLinkCopy.Enabled = False
            Else
                ToolStripButtonCut.Enabled = True
                ToolStripButtonPaste.Enabled = True
                ' In epub files no new chapter can be created, only documents.
                If epubVorlage = 0 Then
                    ToolStripButtonNewCap.Enabled = True
                Else
                    ToolStripButtonNewCap.Enabled = False
                End If
                ToolStripButtonNewDoc.Enabled = True
                ToolStripButtonIntLinkCopy.Enabled = True
            End If

            TreeView1.Focus()
            Text = "BookME Portable - [" & System.IO.Path.GetFileName(file_name) & "]"

            'aktuellen Datei in Autostartdatei aufnehmen, da dies die letzte Datei ist.
            AutoDatei = Dateiname

            Cursor.Current = Cursors.Default
            StatuszeileAktualisieren()

            ' SaveIt is still true here only if the file was re-read as Windows-1252 or converted
            ' from an older signature.
            If SaveIt Then
                MsgBox("Die geöffnete Datei '" + Path.GetFileName(file_name) + "' wurde mit einer früheren Version von BookME erstellt und daher in das neue Dateiformat konvertiert. Wenn Sie die Datei speichern, erscheint diese Information nicht mehr.", MsgBoxStyle.Information, "Hinweis")
            End If

        Catch ex As Exception
            ' Any failure, including a malformed record or a missing parent, ends the tree update,
            ' restores the cursor and the edit buttons, and starts a new, empty document.
            TreeView1.EndUpdate()
            Cursor.Current = Cursors.Default
            MsgBox("Die zu öffnende BookME-Datei " + file_name + " ist fehlerhaft oder der Dateiname ist ungültig!", MsgBoxStyle.OkOnly, "Hinweis")

            ToolStripButtonCut.Enabled = True
            ToolStripButtonPaste.Enabled = True
            ToolStripButtonNewCap.Enabled = True
            ToolStripButtonNewDoc.Enabled = True
            ToolStripButtonIntLinkCopy.Enabled = True
            InitNeueBookMEDatei()
            Return
        End Try

    End Sub

End Class
