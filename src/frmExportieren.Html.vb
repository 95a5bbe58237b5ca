' Drives a four-step export wizard and writes the book's entries to disk as plain text or as a
' folder of HTML pages with a table of contents. ZeigeFelder lays out the controls for the step
' held in Weiter, and the form reuses PfadundDatei for the compiler path in step 2 and the target
' file in steps 3 and 4. The save routines share the form-level string datastream: each fills it,
' hands it to DatastreamSpeichern to write as UTF-8, and clears it. HtmlSpeichern writes the root
' page and then calls EnumChildrenHtml, which recurses depth-first through the tree; a counter and
' an id table carried by reference through the recursion give each page its table-of-contents id
' and its parent's id.
Option Strict Off
Option Explicit On
Imports System.Text

Partial Friend Class frmExportieren
	Inherits System.Windows.Forms.Form

    Private Sub ZeigeFelder()
        ' A statement that fails is skipped and the rest of the step still runs, so a step is
        ' never left half laid out by an exception.
        On Error Resume Next
        ' Weiter is the current step from 1 to 4; any other value leaves the form unchanged.
        Select Case Weiter
            Case 1
                Me.Text = "Exportieren - Schritt 1 von 4"
                DateiformatListe.Visible = False
                Label3.Visible = False
                ZurückButton.Enabled = False
                WeiterButton.Enabled = True
                RadioButton1.Visible = True
                RadioButton2.Visible = True
                RadioButton3.Visible = True
                PfadundDatei.Visible = False
                DurchsuchenButton.Visible = False
                WeiterButton.Text = "Weiter >"
                Label1.Text = "Bitte wählen Sie die Einträge, die Sie exportieren möchten:"
            Case 2
                Me.Text = "Exportieren - Schritt 2 von 4"
                RadioButton1.Visible = False
                RadioButton2.Visible = False
                RadioButton3.Visible = False
                Label3.Top = 195
                Label3.Visible = True
                'Abfrage, ob der Pfad zum HTML Help Compiler eingegeben werden muss
                If Microsoft.VisualBasic.Right(DateiformatListe.SelectedItem, 5) = "(CHM)" Then
                    Label3.Enabled = True
                    PfadundDatei.Enabled = True
                    DurchsuchenButton.Enabled = True
                Else
                    Label3.Enabled = False
                    PfadundDatei.Enabled = False
                    DurchsuchenButton.Enabled = False
                End If
                PfadundDatei.Top = 215
                PfadundDatei.Visible = True
                ' The same text box later holds the target file name in step 3, so the compiler
                ' path is reloaded from PfadCHMCompiler each time step 2 is shown.
                PfadundDatei.Text = PfadCHMCompiler
                DurchsuchenButton.Top = 247
                DurchsuchenButton.Visible = True
                Label1.Text = "Bitte wählen Sie das gewünschte Export-Format:"
                Label3.Text = "Bitte wählen Sie den Pfad des Help-Compilers (hhc.exe):"
                DateiformatListe.Visible = True
                ' Weiter stays disabled until a format is selected, so step 3 always has an entry
                ' to pick an extension from.
                If DateiformatListe.SelectedIndex = -1 Then WeiterButton.Enabled = False Else WeiterButton.Enabled = True
                ZurückButton.Enabled = True
            Case 3
                Me.Text = "Exportieren - Schritt 3 von 4"
                Label1.Text = "Bitte geben Sie einen Namen für die Ziel-Datei ein:"
                Label3.Text = "Hinweis:" & vbCrLf & vbCrLf & "Sollten Sie eine BookME-Datei auf Ihren PocketPC oder Ihr Windows Mobile Phone übertragen und dort mit dem Internet Explorer anzeigen wollen, dann wählen Sie in Schritt 2 das HTML-Format und speichern die exportierten Dateien im Synchronisationsordner am PC."
                Label2.Visible = True
                Label3.Top = 120
                Label3.Enabled = True
                Label3.Visible = True
                DateiformatListe.Visible = False
                ' The last five characters of the list entry pick the extension; for an entry
                ' ending in "(EPUB)" these are "EPUB)", hence that case label.
                Select Case Microsoft.VisualBasic.Right(DateiformatListe.SelectedItem, 5)
                    Case "(BME)"
                        ' The last four characters of Dateiname (a dot and a three-letter
                        ' extension) are swapped for the new one, e.g. "Buch.bme" with HTML
                        ' becomes "Buch.htm".
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".bme"  'Prüfen, ob die Dateiendung übereinstimmt
                    Case "(HTM)"
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".htm"
                    Case "(TXT)"
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".txt"
                    Case "(CHM)"
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".chm"
                    Case "(MHT)"
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".mht"
                    Case "(ZIP)"
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".zip"
                    Case "EPUB)"
                        PfadundDatei.Text = Microsoft.VisualBasic.Left(Dateiname, Dateiname.Length - 4) & ".epub"
                End Select
                ' Unlike step 2's fixed positions, the text box and button are placed directly
                ' under Label1, with a 4-pixel gap before the button.
                PfadundDatei.Top = Label1.Top + Label1.Height
                PfadundDatei.Visible = True
                PfadundDatei.Enabled = True
                DurchsuchenButton.Top = PfadundDatei.Top + PfadundDatei.Height + 4
                DurchsuchenButton.Visible = True
                DurchsuchenButton.Enabled = True
                WeiterButton.Text = "Weiter >"
                ' A name that is empty or only spaces keeps Weiter disabled.
                If Len(Trim(PfadundDatei.Text)) = 0 Then WeiterButton.Enabled = False Else WeiterButton.Enabled = True
            Case 4
                Me.Text = "Exportieren - Schritt 4 von 4"
                PfadundDatei.Visible = False
                DurchsuchenButton.Visible = False
                Label1.Text = "Bitte wählen Sie 'Fertigstellen' um den Exportvorgang zu starten."
                Label2.Visible = False
                Dim Pos As Integer 'Den Pfad der Datei extrahieren
                Dim Pfad As String

                ' Slashes count as separators, and the search starts at the next-to-last
                ' character, so a trailing separator is ignored. For "C:\Export\Buch.htm" Pos is
                ' 10 and Pfad becomes "C:\Export".
                Pos = InStrRev(Replace(PfadundDatei.Text, "/", "\"), "\", Len(PfadundDatei.Text) - 1, CompareMethod.Binary)
                ' Without any separator the whole entry is shown as the folder.
                If Pos = 0 Then Pfad = PfadundDatei.Text Else Pfad = Microsoft.VisualBasic.Left(PfadundDatei.Text, Pos - 1)
                Label3.Visible = True
                Label3.Enabled = True
                Label3.Text = "Datei wird gespeichert in: " & Pfad
                WeiterButton.Text = "Fertigstellen"
        End Select
    End Sub
    Private Sub DatastreamSpeichern(ByVal file_name As String)
        'Schreibt die Datei in das vom Benutzer angegebene Verzeichnis auf der Festplatte
        Try
            ' Append is False, so an existing file is overwritten rather than extended.
            My.Computer.FileSystem.WriteAllText(file_name, datastream, False, System.Text.Encoding.UTF8)
        Catch ex As Exception
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            ' The error is handled here and not passed on, so the caller carries on with its next
            ' step after the message.
            MsgBox("Beim Exportieren von '" + file_name + "' ist ein Fehler aufgetreten!" + vbCr + vbCr + "Fehler: " + Err.Description, MsgBoxStyle.Critical, "Hinweis")
            Exit Sub
        End Try
    End Sub
    Private Sub TextSpeichern()
        ' Failures are skipped silently; only a write error reaches the user, through
        ' DatastreamSpeichern.
        On Error Resume Next
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Dim Gesamttext As String
        Dim TextRange As Object
        Dim Node As TreeNode

        datastream = ""

        ' With RadioButton2 only the selected entry and its subtree are exported; otherwise the
        ' tree's first root node and everything below it.
        If RadioButton2.Checked = True Then 'Immer einem Eintrag durchführen !
            Node = frmMain.TreeView1.SelectedNode
        Else
            Node = frmMain.TreeView1.Nodes(0)
        End If
        'Ausgewählte Textdatei öffnen und in "Rtext(Indexnummer)" lesen
        WebBrowser1.DocumentText = RText(Val(Mid$(Node.Name, 2, 5)))
        ' Setting DocumentText loads asynchronously, so messages are pumped until the document is
        ' complete; otherwise the body below would be missing or partial.
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents()
        End While
        ' Complete Document-structure.
        TextRange = WebBrowser1.Document.DomDocument.body.createtextrange
        TextRange.Select()
        ' Show Formatted Text.
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents()
        End While
        ' Complete Document-structure.
        Gesamttext = Node.Text & vbCrLf & vbCrLf & TextRange.Text
        EnumChildrenText(Node, Gesamttext)
        datastream = Gesamttext
        DatastreamSpeichern(PfadundDatei.Text)
        datastream = ""

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
    End Sub
    Private Sub HtmlSpeichern()
        Dim Node As TreeNode
        Dim Lfnr As Short
        Dim p As Short
        Dim TextHtm As String
        Dim Pfad As String
        Dim Ordnername As String

        Try
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            'Prüfen, ob der Ordner schon existiert, TRUE = Ordner existert nicht. Dann wird der Ordner neu angelegt
            'Achtung: Höhere Funktion Dir()  !!
            'Dateiname filtern und den Pfad speichern
            ' A name without extension gets ".htm", as in the single-page export, so the folder
            ' below is the target without ".htm", never the target itself or a parent folder.
            If IO.Path.GetExtension(PfadundDatei.Text) = "" Then PfadundDatei.Text &= ".htm"
            ' A start of -1 searches from the end, so p is the last dot, the one before the
            ' extension ".htm" ensured above.
            p = InStrRev(PfadundDatei.Text, ".", -1, CompareMethod.Binary) ' -1 geht auch bis ganz zu Anfang der Zeile, Start jeweils am Ende
            If p = 0 Then
                Pfad = PfadundDatei.Text
            Else
                ' "C:\Export\Buch.htm" gives the folder "C:\Export\Buch" next to the target file.
                Pfad = Microsoft.VisualBasic.Left(PfadundDatei.Text, p - 1)
            End If
            ' Dir returns an empty string when no such folder exists.
            If Dir(Pfad, vbDirectory) = "" Then 'Ordner wird erstellt
                MkDir(Pfad)
            Else 'wenn Ordner schon vorhanden ist, dann diesen Ordner löschen, um auszuschließen, dass durch die letzte Aktion in den Ordner kopierte Dateien
                'im Ordner verbleiben, beim Zippen jedoch im Zip landen. Insb. relevant bei Helpfile-Dateien, aber auch bei allen zusätzlich erstellten Dateien/Ordner vom BookME-Export-Format
                ' Only beside the target of an earlier export is the folder the export's own.
                If System.IO.File.Exists(PfadundDatei.Text) = False Then Throw New System.IO.IOException("Der Ordner '" & Pfad & "' existiert bereits.")
                System.IO.Directory.Delete(Pfad, True)
                MkDir(Pfad)
            End If
            'Unterordner im Ordner "Pfad" für die Images anlegen
            If Dir(Pfad & "\images", vbDirectory) = "" Then
                MkDir(Pfad & "\images")
            End If

            'Namen der Datei (ohne Pfad) speichern
            p = InStrRev(Replace(Pfad, "/", "\"), "\", -1, CompareMethod.Binary)
            If p = 0 Then
                Ordnername = Pfad
            Else
                Ordnername = Microsoft.VisualBasic.Right$(Pfad, Pfad.Length - p)
            End If

            ' The trailing separator lets every later file name be appended directly.
            Pfad = Pfad + "\"

            ' Anlegen von Bildern und JScript und sonstigen benötigten Dateien
            My.Resources.Buch.Save(Replace(Pfad & "images\Buch.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.Dokument2.Save(Replace(Pfad & "images\Dokument2.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.empty.Save(Replace(Pfad & "images\empty.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.Kapitel.Save(Replace(Pfad & "images\Kapitel.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.KapitelClosed.Save(Replace(Pfad & "images\KapitelClosed.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.nolines_minus.Save(Replace(Pfad & "images\nolines_minus.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.nolines_plus.Save(Replace(Pfad & "images\nolines_plus.gif", "\", IO.Path.DirectorySeparatorChar))
            System.IO.File.WriteAllText(Pfad & "toc.css", My.Resources.toc, System.Text.Encoding.UTF8)
            System.IO.File.WriteAllText(Pfad & "toc.js", My.Resources.toc1, System.Text.Encoding.UTF8)

            If RadioButton2.Checked = True Then 'Immer einem Eintrag durchführen !
                Node = frmMain.TreeView1.SelectedNode
            Else
                Node = frmMain.TreeView1.Nodes(0)
            End If

            ' The frameset goes into the chosen target file itself, and its [PFAD] placeholders
            ' become the bare folder name, so links stay relative to where the file sits.
            datastream = My.Resources.tocframeset

            ' Pfad bei allen Pfadangaben ändern
            datastream = Replace(datastream, "[PFAD]", Ordnername)   'Reine Dateiname ohne Pfad beim export in den jeweiligen gewählten Pfad
            DatastreamSpeichern(PfadundDatei.Text)

            ' The root line always has id 0, parent -1, file bme00001.htm and last field "0",
            ' whatever the root's own entry number is.
            datastream = My.Resources.tocPart1 + vbCrLf + "d.add(0,-1,""" & maskChar(Node.Text) & Chr(34) & "," & Chr(34) & "bme00001.htm" & Chr(34) & "," & Chr(34) & "0" & Chr(34) & ");" & vbCrLf

            ' Val of a non-numeric slice gives 0, so RText(0) would be read.
            Lfnr = (Val(Mid$(Node.Name, 2, 5))) 'Lfnr speichern

            ' Pictures are copied into the folder first, then internal links are rewritten, then
            ' backslashes become slashes for the browser.
            TextHtm = CopyPicturesForPageInFolder(RText(Lfnr), Pfad)
            TextHtm = InternalLink(TextHtm)                                             'Alle internen Verlinkungen auf ".htm" ändern
            TextHtm = Replace(TextHtm, "\", "/", Compare:=CompareMethod.Binary)         'Alle internen Verlinkungen von "\" auf "/" ändern
            My.Computer.FileSystem.WriteAllText(Pfad & "bme00001.htm", TextHtm, False, System.Text.Encoding.UTF8) 'TextHtm ist die Abschnittszeile 1
            ' NeueLfr maps table-of-contents ids to entry numbers; slot 0 is the root so its
            ' children can find parent id 0.
            Dim NeueLfr(0) As Short
            NeueLfr(0) = (Val(Mid$(Node.Name, 2, 5)))
            ' lnr starts at 0, so the first child gets id 1.
            If Node.GetNodeCount(False) > 0 Then EnumChildrenHtml(Node, datastream, 0, NeueLfr, Pfad)
            datastream = datastream + My.Resources.tocPart2
            ' The finished d.add script, framed by tocPart1 and tocPart2, becomes toc.htm inside
            ' the folder.
            DatastreamSpeichern(Pfad & "toc.htm")
            datastream = ""
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Catch ex As Exception
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("Beim Exportieren im HTML-Format ist ein Fehler aufgetreten!" + vbCr + vbCr + "Fehler: " + Err.Description, MsgBoxStyle.Critical, "Hinweis")
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Walks the children of n depth-first, adding a d.add line to daten and a page file to Pfad
    ''' for each, with lnr and NeueLfr shared through all recursion levels so ids keep rising across
    ''' the whole tree.
    ''' </summary>
    Private Sub EnumChildrenHtml(ByRef n As TreeNode, ByRef daten As String, ByRef lnr As Integer, ByRef NeueLfr() As Short, ByVal Pfad As String)
        Dim node As TreeNode
        ' The placeholder is only what the error message shows if the failure comes before the
        ' first file name is built.
        Dim datei As String = "bme#####.htm"
        Try
            If n.GetNodeCount(False) <> 0 Then
                node = n.FirstNode
                Dim prevlfnr As Short
                prevlfnr = (Val(Mid$(n.Name, 2, 5))) 'Vorgänger- Lfnr speichern
                While True
                    ' The file takes the child's own entry number padded to five digits: entry 42
                    ' becomes "bme00042.htm".
                    datei = "bme" & Format(Val(Mid$(node.Name, 2, 5)), "00000") & ".htm"

                    lnr = lnr + 1
                    ' Index lnr now holds this child's entry number, so id and NeueLfr index
                    ' always match.
                    ReDim Preserve NeueLfr(lnr)     'Array um einen Eintrag vergrößern
                    NeueLfr(lnr) = (Val(Mid$(node.Name, 2, 5))) 'aktuelle Lfnr speichern
                    Dim i As Short = 0
                    ' The parent's id is the first index whose number equals the parent's, leaving
                    ' out the child's own slot. Example: root 1 at index 0, child 5 becomes id 1
                    ' with parent 0, grandchild 7 becomes id 2 with parent 1, and the root's next
                    ' child 9 becomes id 3 with parent 0 again. If no slot matches, i ends equal
                    ' to lnr.
                    While i <= UBound(NeueLfr) - 1
                        If NeueLfr(i) = prevlfnr Then Exit While
                        i = i + 1
                    End While

                    ' "####0" writes the ids as plain unpadded numbers.
                    daten = daten + "d.add(" + Format(lnr, "####0") + "," + Format(i, "####0") + ",""" & maskChar(node.Text) & Chr(34) & "," & Chr(34) & datei & Chr(34) & "," & Chr(34)
                    ' A node name ending in "2" puts "1" in the last field; every other name puts
                    ' "2".
                    If Microsoft.VisualBasic.Right(node.Name, 1) = "2" Then
                        daten = daten + "1"");" + vbCrLf
                    Else
                        daten = daten + "2"");" + vbCrLf
                    End If

                    ' Pfad bei allen Pfadangaben ändern
                    Dim TextHtm As String
                    TextHtm = CopyPicturesForPageInFolder(RText(Val(Mid$(node.Name, 2, 5))), Pfad)
                    TextHtm = InternalLink(TextHtm)                                                 'Alle internen Verlinkungen auf ".htm" ändern
                    TextHtm = Replace(TextHtm, "\", "/", Compare:=CompareMethod.Binary)             'Alle internen Verlinkungen von "\" auf "/" ändern
                    My.Computer.FileSystem.WriteAllText(Pfad & datei, TextHtm, False, System.Text.Encoding.UTF8)

                    ' Recursing only after this node's slot is filled lets its children find it as
                    ' their parent, and keeps the lines in tree order.
                    EnumChildrenHtml(node, daten, lnr, NeueLfr, Pfad)
                    ' Siblings are visited through NextNode until the parent's last child has been
                    ' handled.
                    If (node Is n.LastNode) Then Exit While 'letzten Eintrag geprüft, verlasse Schleife
                    node = node.NextNode 'nächste Eintrag prüfen
                End While
            End If
        Catch ex As Exception
            ' The error is handled at this level only; the caller goes on with its next sibling,
            ' so later pages are still written.
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("Beim Exportieren von '" + datei + "' ist ein Fehler aufgetreten!" + vbCr + vbCr + "Fehler: " + Err.Description, MsgBoxStyle.Critical, "Hinweis")
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Same ids, files and table-of-contents lines as EnumChildrenHtml, but each page also passes
    ''' through CopyLinkedFilesForPageInFolder.
    ''' </summary>
    Private Sub EnumChildrenHtmlZip(ByRef n As TreeNode, ByRef daten As String, ByRef lnr As Integer, ByRef NeueLfr() As Short, ByVal Pfad As String)
        Dim node As TreeNode
        Dim datei As String = "bme#####.htm"
        Try
            If n.GetNodeCount(False) <> 0 Then
                node = n.FirstNode
                Dim prevlfnr As Short
                ' The parent's entry number is looked up in NeueLfr to find the parent id, as in
                ' EnumChildrenHtml.
                prevlfnr = (Val(Mid$(n.Name, 2, 5))) 'Vorgänger- Lfnr speichern
                While True
                    datei = "bme" & Format(Val(Mid$(node.Name, 2, 5)), "00000") & ".htm"

                    lnr = lnr + 1
                    ' Grows the shared table so index lnr holds this child's entry number.
                    ReDim Preserve NeueLfr(lnr)     'Array um einen Eintrag vergrößern
                    NeueLfr(lnr) = (Val(Mid$(node.Name, 2, 5))) 'aktuelle Lfnr speichern
                    Dim i As Short = 0
                    ' The first match before the child's own slot gives the parent id; without a
                    ' match i ends equal to lnr.
                    While i <= UBound(NeueLfr) - 1
                        If NeueLfr(i) = prevlfnr Then Exit While
                        i = i + 1
                    End While

                    daten = daten + "d.add(" + Format(lnr, "####0") + "," + Format(i, "####0") + ",""" & maskChar(node.Text) & Chr(34) & "," & Chr(34) & datei & Chr(34) & "," & Chr(34)
                    ' Names ending in "2" get "1" as the last field, all others "2".
                    If Microsoft.VisualBasic.Right(node.Name, 1) = "2" Then
                        daten = daten + "1"");" + vbCrLf
                    Else
                        daten = daten + "2"");" + vbCrLf
                    End If

                    ' Pfad bei allen Pfadangaben ändern
                    Dim TextHtm As String
                    TextHtm = CopyPicturesForPageInFolder(RText(Val(Mid$(node.Name, 2, 5))), Pfad)
                    ' This runs on the output of the picture step, so both rewrites are in the
                    ' page before links are changed to ".htm" and slashes.
                    TextHtm = CopyLinkedFilesForPageInFolder(TextHtm, Pfad)
                    TextHtm = InternalLink(TextHtm)                             'Alle internen Verlinkungen auf ".htm" ändern
                    TextHtm = Replace(TextHtm, "\", "/", Compare:=CompareMethod.Binary)         'Alle internen Verlinkungen von "\" auf "/" ändern
                    My.Computer.FileSystem.WriteAllText(Pfad & datei, TextHtm, False, System.Text.Encoding.UTF8)
                    ' The recursion stays in the zip variant, so every level also copies linked
                    ' files.
                    EnumChildrenHtmlZip(node, daten, lnr, NeueLfr, Pfad)
                    If node Is n.LastNode Then Exit While 'letzten Eintrag geprüft, verlasse Schleife
                    node = node.NextNode 'nächste Eintrag prüfen
                End While
            End If
        Catch ex As Exception
            ' Only this level stops on an error; the caller continues with its remaining children.
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            MsgBox("Beim Exportieren von '" + datei + "' ist ein Fehler aufgetreten!" + vbCr + vbCr + "Fehler: " + Err.Description, MsgBoxStyle.Critical, "Hinweis")
            Exit Sub
        End Try
    End Sub
End Class
