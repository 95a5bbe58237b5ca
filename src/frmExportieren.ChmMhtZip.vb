' Exports the page tree shown in frmMain.TreeView1 in four forms: a compiled CHM help file, one
' MHT page, a partial bme file and a zipped HTML site with a script menu. Each export reads its
' target from PfadundDatei. It starts at the first root node or, when RadioButton2 is checked, at
' or near the selected node. It fetches each page's text through RText, using the number in
' characters 2 to 6 of the node's name. Output builds up in the shared string datastream (and
' TOCstream for CHM), which the recursive child walkers extend by reference in depth-first order;
' the strings are written out and then emptied. Every routine catches any exception, resets the
' wait cursor and shows the error in a message box instead of rethrowing.
Imports System.IO
Imports Ionic.Zip

Partial Class frmExportieren
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a project folder beside the target, named like the target without its extension, and
    ''' writes into it one htm page per node, a .hhp project and a .hhc contents file. It then runs
    ''' the help compiler on the project, copies the compiled file to the target and deletes the
    ''' folder. Example: "C:\Doku\Hilfe" becomes "C:\Doku\Hilfe.chm", with project folder
    ''' "C:\Doku\Hilfe\".
    ''' </summary>
    Private Sub ChmSpeichern()

        Try

            Dim pos As Int16
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()

            'Pfad vom Kontrollkästchen
            ' A name without extension gets ".chm", as in the single-page export.
            If Path.GetExtension(PfadundDatei.Text) = "" Then PfadundDatei.Text &= ".chm"
            pos = InStrRev(PfadundDatei.Text, ".") 'Position des letzen Punktes

            'Projektverzeichnis
            Dim Projektverzeichnis As String
            Dim tempKnoten As TreeNode

            ' The folder is the target path cut before its last dot.
            If pos = 0 Then
                Projektverzeichnis = PfadundDatei.Text
            Else
                Projektverzeichnis = Strings.Left(PfadundDatei.Text, pos - 1)
            End If

            ' Dir returns an empty string when no folder of that name exists.
            If Dir(Projektverzeichnis, vbDirectory) = "" Then
                MkDir(Projektverzeichnis)
            Else
                ' An existing folder with that name is deleted with all its contents, but only
                ' beside the target of an earlier export; any other one stops the export.
                If File.Exists(PfadundDatei.Text) = False Then Throw New IOException("Der Ordner '" & Projektverzeichnis & "' existiert bereits.")
                ' The old folder is removed whole and recreated empty, so no files from an earlier
                ' export end up in the new project.
                Directory.Delete(Projektverzeichnis, True)
                MkDir(Projektverzeichnis)
            End If

            If Dir(Projektverzeichnis & "\images", vbDirectory) = "" Then MkDir(Projektverzeichnis & "\images")

            ' Slashes become backslashes only for this search, so either separator marks the last
            ' path part.
            pos = InStrRev(Replace(Projektverzeichnis, "/", "\"), "\")
            Dim Ordnername As String

            If pos = 0 Then
                Ordnername = Projektverzeichnis & "\"
            Else
                ' Ordnername is the last folder name plus a backslash, e.g. "Hilfe\".
                Ordnername = Strings.Right(Projektverzeichnis, Len(Projektverzeichnis) - pos) & "\"
            End If


            ' From here on Projektverzeichnis ends in a backslash, so file names are appended to
            ' it directly.
            Projektverzeichnis = Projektverzeichnis & "\" 'backslash

            ' With RadioButton2 checked, the export starts at the selected node, or at its parent
            ' when the selection has no children. Otherwise it covers the tree from the first root
            ' node.
            If RadioButton2.Checked = True Then 'ab hier
                If frmMain.TreeView1.SelectedNode.GetNodeCount(False) = 0 Then
                    tempKnoten = frmMain.TreeView1.SelectedNode.Parent
                Else
                    tempKnoten = frmMain.TreeView1.SelectedNode
                End If
            Else
                tempKnoten = frmMain.TreeView1.Nodes(0)
            End If

            ' Example: node name "K000011" gives Mid "00001" and Nummer 1.
            Dim Nummer As Int16 = Val(Mid(tempKnoten.Name, 2, 5))
            Dim Pointer As String

            ' Pointer is then "bme00001.htm", the same naming EnumChildrenChm uses for child
            ' pages. It serves as default topic, first [Files] line and first contents entry.
            Pointer = "bme" & Format(Nummer, "00000") & ".htm"
            Dim temp As String
            ' The start page passes through CopyPicturesForPageInFolder with the project folder,
            ' then InternalLinkChm, and all its backslashes become forward slashes.
            temp = CopyPicturesForPageInFolder(RText(Nummer), Projektverzeichnis)
            temp = InternalLinkChm(temp)
            temp = Replace(temp, "\", "/")

            ' Pages are written as UTF-8 after passing through International, while the .hhp and
            ' .hhc files below use Encoding.Default.
            My.Computer.FileSystem.WriteAllText(Projektverzeichnis & Pointer, International(temp), False, System.Text.Encoding.UTF8)

            'Projektdatei
            pos = InStrRev(Replace(PfadundDatei.Text, "/", "\"), "\")
            ' temp holds the target's file name alone, e.g. "Hilfe.chm". It names the compiled
            ' file, gives the title without its last 4 characters ("Hilfe") and is the file copied
            ' out after compiling.
            temp = Strings.Right(PfadundDatei.Text, Len(PfadundDatei.Text) - pos)

            ' [Files] starts with the start page; EnumChildrenChm appends one line per descendant
            ' page, and PicNames follows after them.
            datastream = "[OPTIONS]" & vbCrLf & _
                "Compatibility=1.1 Or later" & vbCrLf & _
                "Compiled file=" & temp & vbCrLf & _
                "Contents file=Table of Contents.hhc" & vbCrLf & _
                "Default Font=Verdana,10,0" & vbCrLf & _
                "Default topic=" & Pointer & vbCrLf & _
                "Display compile progress=No" & vbCrLf & _
                "Full-text search=Yes" & vbCrLf & _
                "Language=0xc07 Deutsch (Österreich)" & vbCrLf & _
                "Title=" & Strings.Left(temp, Len(temp) - 4) & vbCrLf & vbCrLf & _
                "[Files]" & vbCrLf & _
                Pointer & vbCrLf

            'TOC
            TOCstream = "<!DOCTYPE HTML PUBLIC " & Chr(34) & "-//W3C//DTD HTML 4.01 Transitional//EN" & Chr(34) & ">" & vbCrLf & _
                        "<HTML>" & vbCrLf & _
                        "<HEAD>" & vbCrLf & _
                        "<meta name=" & Chr(34) & "GENERATOR" & Chr(34) & " content=" & Chr(34) & "Microsoft&reg; HTML Help Workshop 4.1" & Chr(34) & ">" & vbCrLf & _
                        "<!-- Sitemap 1.0 -->" & vbCrLf & _
                        "</HEAD><BODY>" & vbCrLf & _
                        "<OBJECT type=" & Chr(34) & "text/site properties" & Chr(34) & ">" & vbCrLf & _
                        "  <param name=" & Chr(34) & "ImageType" & Chr(34) & " value=" & Chr(34) & "Folder" & Chr(34) & ">" & vbCrLf & _
                        "</OBJECT>" & vbCrLf & _
                        "<UL>" & vbCrLf & _
                        " <LI> <OBJECT type=" & Chr(34) & "text/sitemap" & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "Name" & Chr(34) & " value=" & Chr(34) & maskChar(tempKnoten.Text) & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "Local" & Chr(34) & " value=" & Chr(34) & Pointer & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "ImageNumber" & Chr(34) & " value=" & Chr(34) & "1" & Chr(34) & ">" & vbCrLf & _
                        " </OBJECT>" & vbCrLf & _
                        " <UL>" & vbCrLf


            'HHC
            If tempKnoten.GetNodeCount(False) > 0 Then EnumChildrenChm(tempKnoten, datastream, TOCstream, 0, Ordnername, Projektverzeichnis)

            ' The [INFOTYPES] section ends the project text once all page names are listed.
            datastream = datastream & PicNames & vbCrLf & "[INFOTYPES]" & vbCrLf & vbCrLf

            pos = InStrRev(Replace(PfadundDatei.Text, "/", "\"), "\")
            If pos = 0 Then
                Pointer = PfadundDatei.Text
            Else
                Pointer = Strings.Right(PfadundDatei.Text, Len(PfadundDatei.Text) - pos)
            End If
            ' The project file takes the target's file name with its last 4 characters replaced,
            ' e.g. "Hilfe.chm" becomes "Hilfe.hhp".
            pointer = Strings.Left(Pointer, Len(pointer) - 4) & ".hhp"

            My.Computer.FileSystem.WriteAllText(Projektverzeichnis & Pointer, datastream, False, System.Text.Encoding.Default)

            ' Closes the outer list opened in the TOCstream header; the inner list after the start
            ' entry is closed by EnumChildrenChm after the last child.
            TOCstream = TOCstream & "</UL>" & vbCrLf & "</BODY></HTML>" & vbCrLf
            My.Computer.FileSystem.WriteAllText(Projektverzeichnis & "Table of Contents.hhc", TOCstream, False, System.Text.Encoding.Default)

            datastream = ""
            TOCstream = ""

            'compilieren
            Shell("""" & PfadCHMCompiler & """ """ & Projektverzeichnis & pointer & """", AppWinStyle.Hide, True, 30000)
            ' Shell waits up to 30000 ms for the hidden compiler. The compiled file named temp is
            ' then copied from the project folder over the target; if it is not there, Copy throws
            ' and the Catch below reports it.
            File.Copy(Projektverzeichnis & temp, PfadundDatei.Text, True)

            ' Deleting the project folder leaves only the compiled file at the target.
            Directory.Delete(Projektverzeichnis, True)
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Beim Exportieren von '" & PfadundDatei.Text & "' ist ein Fehler aufgetreten! " & vbCr & vbCr & "Fehler: " & Err.Description,
                   MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Hinweis")
        End Try

    End Sub

    ''' <summary>
    ''' Joins the start node and all its descendants into one HTML document and turns internal links
    ''' into anchors within it. It saves the result to a temporary htm file and hands that to
    ''' SavePage together with PfadundDatei.Text.
    ''' </summary>
    Private Sub MHTSpeichern()

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim ZeichenPos As Int32 'Zeichen ab der komprimiert wird
            Dim temp As String

            ' The head is cut from a lowercased copy of the page at RTextPtr, so the copied head
            ' text is all lowercase.
            temp = LCase(RText(RTextPtr))
            ZeichenPos = InStr(temp, "<basefont")
            If ZeichenPos > 0 Then
                ' 9 is the length of "<basefont"; the head runs up to and including the first ">"
                ' after it.
                ZeichenPos = InStr(ZeichenPos + 9, temp, ">")
                If ZeichenPos > 0 Then
                    datastream = Strings.Left(temp, ZeichenPos) & vbCrLf
                Else
                    datastream = "<html>" & vbCrLf & _
                                 "<head>" & vbCrLf & _
                                 "<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=UTF-8" & Chr(34) & ">" & vbCrLf & _
                                 "<meta http-equiv=" & Chr(34) & "Content-Language" & Chr(34) & " content=" & Chr(34) & "de-at" & Chr(34) & ">" & vbCrLf & _
                                 "<title></title>" & vbCrLf & _
                                 "</head>" & vbCrLf & _
                                 "<body>" & vbCrLf

                End If
            Else
                ' Without a basefont tag, the head ends at the ">" of the body tag (5 is the
                ' length of "<body").
                ZeichenPos = InStr(temp, "<body")
                If ZeichenPos > 0 Then
                    ZeichenPos = InStr(ZeichenPos + 5, temp, ">")
                    If ZeichenPos > 0 Then
                        datastream = Strings.Left(temp, ZeichenPos) & vbCrLf
                    Else
                        datastream = "<html>" & vbCrLf & _
                                     "<head>" & vbCrLf & _
                                     "<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=UTF-8" & Chr(34) & ">" & vbCrLf & _
                                     "<meta http-equiv=" & Chr(34) & "Content-Language" & Chr(34) & " content=" & Chr(34) & "de-at" & Chr(34) & ">" & vbCrLf & _
                                     "<title></title>" & vbCrLf & _
                                     "</head>" & vbCrLf & _
                                     "<body>" & vbCrLf

                    End If
                Else
                    ' When neither tag is found, or a tag has no closing ">", a fixed UTF-8 head
                    ' with an empty title and an opening body tag is used.
                    datastream = "<html>" & vbCrLf & _
                                 "<head>" & vbCrLf & _
                                 "<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=UTF-8" & Chr(34) & ">" & vbCrLf & _
                                 "<meta http-equiv=" & Chr(34) & "Content-Language" & Chr(34) & " content=" & Chr(34) & "de-at" & Chr(34) & ">" & vbCrLf & _
                                 "<title></title>" & vbCrLf & _
                                 "</head>" & vbCrLf & _
                                 "<body>" & vbCrLf

                End If
            End If

            Dim tempKnoten As TreeNode

            ' Unlike the CHM export, a selected leaf is exported alone here, not its parent.
            If RadioButton2.Checked = True Then 'ab hier
                tempKnoten = frmMain.TreeView1.SelectedNode
            Else
                tempKnoten = frmMain.TreeView1.Nodes(0)
            End If

            ' DocumentText loads asynchronously, so the loop below pumps messages until ReadyState
            ' is Complete; only then does Document.Body hold the parsed page.
            WebBrowser1.DocumentText = RText(Val(Mid(tempKnoten.Name, 2, 5)))

            While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While

            ' Each page is preceded by an anchor "bookme0000" plus the five name digits, e.g.
            ' "bookme000000001" for "K000011". Only the inner HTML of its body is kept, so each
            ' page's own head is dropped.
            datastream = datastream & "<a name=" & Chr(34) & "bookme0000" & Mid(tempKnoten.Name, 2, 5) & Chr(34) & "></a>" & vbCrLf & WebBrowser1.Document.Body.InnerHtml & vbCrLf & "<p>&nbsp;</p>" & vbCrLf

            ' EnumChildrenMHT appends the descendants to datastream after the start page.
            If tempKnoten.GetNodeCount(False) > 0 Then

                EnumChildrenMHT(tempKnoten, datastream)
            End If

            datastream = datastream & vbCrLf & "</body>" & vbCrLf & _
                                               "</html>"

            ' Rewrites every link that starts with href="bookme:{{ and five digits into a link to
            ' the matching anchor in the same document.
            ZeichenPos = 1
            temp = "href=" & Chr(34) & "bookme:{{"

            Do
                ZeichenPos = InStr(ZeichenPos, datastream, temp)
                If ZeichenPos = 0 Then Exit Do
                ' The search text is 15 characters long, so the digits start at offset 15. The 22
                ' characters from the match (prefix, 5 digits, 2 more) are overwritten by
                ' href="#bookme0000 and the same 5 digits, also 22 characters. Because the length
                ' is kept, later positions stay valid and the scan resumes right after the
                ' rewritten link.
                Mid(datastream, ZeichenPos, 22) = "href=" & Chr(34) & "#bookme0000" & Mid$(datastream, ZeichenPos + 15, 5)
                ZeichenPos = ZeichenPos + 22
            Loop

            Dim tmpFile As String
            ' The temporary file sits beside Dateiname, with "~temp" put before its name and its
            ' last 3 characters replaced by "htm". Example: "C:\Doku\Buch.bme" gives ZeichenPos 8
            ' and "C:\Doku\~tempBuch.htm".
            ZeichenPos = InStrRev(Replace(Dateiname, "/", "\"), "\")

            If ZeichenPos = 0 Then
                tmpFile = "~temp" & Strings.Left(Dateiname, Len(Dateiname) - 3) & "htm"
            Else
                tmpFile = Strings.Left(Dateiname, ZeichenPos) & "~temp" & Mid(Dateiname, ZeichenPos + 1, Len(Dateiname) - ZeichenPos - 3) & "htm"
            End If

            DatastreamSpeichern(tmpFile)

            datastream = ""

            ' SavePage gets the temporary file and the target path; the temporary file is deleted
            ' right after.
            SavePage(tmpFile, PfadundDatei.Text)

            Kill(tmpFile)

            Cursor.Current = Cursors.Default

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Beim Exportieren von '" & PfadundDatei.Text & "' ist ein Fehler aufgetreten! " & vbCr & vbCr & "Fehler: " & Err.Description,
                   MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Hinweis")
        End Try
    End Sub

    ''' <summary>
    ''' Walks n's children depth-first. For each child it adds the page file name to the [Files]
    ''' list in daten and a contents entry to tocdaten, writes the page into Pfad, then recurses
    ''' into the child. The strings are ByRef, so they grow across all levels; lLevel is raised on
    ''' entry and lowered on exit.
    ''' </summary>
    Private Sub EnumChildrenChm(ByRef n As TreeNode, ByRef daten As String, ByRef tocdaten As String, ByRef lLevel As Integer,
                          ByVal Verzeichnis As String, ByVal Pfad As String)

        ' Fehler dedektieren
        Dim datei As String = "bme?????.htm"
        ' datei starts as a placeholder, so an error message names a file even before the first
        ' child is reached.
        Try

            Dim Knoten As TreeNode

            lLevel += 1
            ' A node without children adds nothing.
            If n.GetNodeCount(False) = 0 Then
            Else

                Knoten = n.FirstNode

                Do
                    ' Example: child "K000011" gives "bme00001.htm", the same naming as the start
                    ' page in ChmSpeichern.
                    datei = "bme" & Format(Val(Mid(Knoten.Name, 2, 5)), "00000") & ".htm"
                    daten = daten & datei & vbCrLf

                    ' A child with its own children gets ImageNumber 1 and opens a nested list,
                    ' which its recursive call closes after its last child; a leaf gets a plain
                    ' entry.
                    If Knoten.GetNodeCount(False) <> 0 Then
                        tocdaten = tocdaten & " <LI> <OBJECT type=" & Chr(34) & "text/sitemap" & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "Name" & Chr(34) & " value=" & Chr(34) & maskChar(Knoten.Text) & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "Local" & Chr(34) & " value=" & Chr(34) & datei & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "ImageNumber" & Chr(34) & " value=" & Chr(34) & "1" & Chr(34) & ">" & vbCrLf & _
                        " </OBJECT>" & vbCrLf & _
                        " <UL>" & vbCrLf
                    Else
                        tocdaten = tocdaten & " <LI> <OBJECT type=" & Chr(34) & "text/sitemap" & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "Name" & Chr(34) & " value=" & Chr(34) & maskChar(Knoten.Text) & Chr(34) & ">" & vbCrLf & _
                        " <param name=" & Chr(34) & "Local" & Chr(34) & " value=" & Chr(34) & datei & Chr(34) & ">" & vbCrLf & _
                        " </OBJECT>" & vbCrLf
                    End If

                    ' Each child page has its pictures copied into Pfad, goes through InternalLink
                    ' and slash replacement, and is written as UTF-8 after International.
                    Dim Inhalt As String = CopyPicturesForPageInFolder(RText(Val(Mid(Knoten.Name, 2, 5))), Pfad)
                    Inhalt = InternalLink(Inhalt)
                    Inhalt = Replace(Inhalt, "\", "/")
                    My.Computer.FileSystem.WriteAllText(Pfad & datei, International(Inhalt), False, System.Text.Encoding.UTF8)

                    ' Recursing right after the child's own entry puts its whole subtree before
                    ' its next sibling, so the contents nesting follows the tree.
                    EnumChildrenChm(Knoten, daten, tocdaten, lLevel, Verzeichnis, Pfad)
                    ' After the last sibling, the list opened for n is closed; reaching LastNode
                    ' is what ends the loop.
                    If Knoten Is n.LastNode Then
                        tocdaten = tocdaten & "</UL>" & vbCrLf
                        Exit Do
                    End If
                    Knoten = Knoten.NextNode

                Loop

            End If
            lLevel -= 1

        Catch ex As Exception
            ' The error is shown here and not rethrown, so the caller goes on with the entries
            ' gathered so far.
            Cursor.Current = Cursors.Default
            MsgBox("Beim Exportieren von '" & datei & "' ist ein Fehler aufgetreten!" & vbCr & vbCr & "Fehler: " & Err.Description, _
                   MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Hinweis")
        End Try

    End Sub

    ''' <summary>
    ''' With the whole tree, or with the node named "K000011" selected, the file is written by
    ''' DateiSpeichern. Otherwise a smaller file is built from the root's page and the selected
    ''' branch.
    ''' </summary>
    Private Sub BmeSpeichern()

        Try
            Cursor.Current = Cursors.WaitCursor

            If RadioButton2.Checked = True Then 'ab hier(auskommentiert, hier nicht verlassen)
                If frmMain.TreeView1.SelectedNode.Name = "K000011" Then
                    DateiSpeichern(PfadundDatei.Text)
                Else
                    ' The header is "BookME47" plus frmMain's splitter distance as five digits,
                    ' e.g. 250 gives "BookME4700250".
                    datastream = "BookME47" & Format(frmMain.SplitContainer1.SplitterDistance, "00000")

                    Dim tempKnoten As TreeNode
                    Dim Nummer As Int16
                    tempKnoten = frmMain.TreeView1.Nodes(0)
                    Nummer = Val(Mid(tempKnoten.Name, 2, 5))
                    ' Each record here is the node text, a tab, two node names, the page text from
                    ' RText and eos. The first record pairs K000000 with K000011 and holds the
                    ' root's page. The second pairs K000011 with the selected node's name.
                    datastream = datastream & tempKnoten.Text & vbTab & "K000000K000011" & RText(Nummer) & eos

                    tempKnoten = frmMain.TreeView1.SelectedNode
                    Nummer = Val(Mid(tempKnoten.Name, 2, 5))
                    datastream = datastream & tempKnoten.Text & vbTab & "K000011" & tempKnoten.Name & RText(Nummer) & eos

                    If tempKnoten.GetNodeCount(False) > 0 Then

                        ' EnumChildrenBme appends the selected node's descendants to datastream.
                        EnumChildrenBme(tempKnoten, datastream)
                    End If

                    ' The text ends with the marker "UTF-8" and is written in that encoding.
                    datastream = datastream & "UTF-8"
                    My.Computer.FileSystem.WriteAllText(PfadundDatei.Text, datastream, False, System.Text.Encoding.UTF8)
                    datastream = ""
                End If
            Else
                DateiSpeichern(PfadundDatei.Text)
            End If
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Beim Exportieren von '" & PfadundDatei.Text & "' ist ein Fehler aufgetreten! " & vbCr & vbCr & "Fehler: " & Err.Description,
                   MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Hinweis")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a folder with pages, pictures, linked files, a script menu and a frameset page. It
    ''' zips the frameset page and the folder into the folder's name plus ".zip", then deletes both.
    ''' </summary>
    Private Sub ZIPSpeichern()

        Try

            Dim pos As Int16
            Cursor.Current = Cursors.WaitCursor
            Dim chapt As Int16

            'Pfad vom Kontrollkästchen
            ' A name without extension gets ".zip", as in the single-page export.
            If Path.GetExtension(PfadundDatei.Text) = "" Then PfadundDatei.Text &= ".zip"
            pos = InStrRev(PfadundDatei.Text, ".") 'Position des letzen Punktes

            'Projektverzeichnis
            Dim Projektverzeichnis As String
            Dim tempKnoten As TreeNode
            Dim temp As String

            If pos = 0 Then
                Projektverzeichnis = PfadundDatei.Text
            Else
                Projektverzeichnis = Strings.Left(PfadundDatei.Text, pos - 1)
            End If

            ' Only a folder beside the target of an earlier export is deleted; any other one stops
            ' the export.
            If Directory.Exists(Projektverzeichnis) And Not File.Exists(PfadundDatei.Text) Then Throw New IOException("Der Ordner '" & Projektverzeichnis & "' existiert bereits.")
            If Directory.Exists(Projektverzeichnis) Then Directory.Delete(Projektverzeichnis, True)
            Directory.CreateDirectory(Projektverzeichnis)
            Directory.CreateDirectory(Projektverzeichnis & "\images")
            Directory.CreateDirectory(Projektverzeichnis & "\files")

            ' temp becomes the folder's own name, e.g. "Hilfe" for "C:\Doku\Hilfe", which is put
            ' into the frameset for [PFAD].
            pos = InStrRev(Replace(Projektverzeichnis, "/", "\"), "\")
            If pos = 0 Then
                temp = Projektverzeichnis
            Else
                temp = Strings.Right(Projektverzeichnis, Projektverzeichnis.Length - pos)
            End If

            Projektverzeichnis &= "\" 'backslash

            'BILDER SPEICHERN
            My.Resources.Buch.Save(Replace(Projektverzeichnis & "images\Buch.gif", "\", IO.Path.DirectorySeparatorChar))
            ' Menu pictures from the resources go into images; the backslashes are replaced with
            ' the platform separator.
            My.Resources.Dokument2.Save(Replace(Projektverzeichnis & "images\Dokument2.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.empty.Save(Replace(Projektverzeichnis & "images\empty.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.Kapitel.Save(Replace(Projektverzeichnis & "images\Kapitel.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.KapitelClosed.Save(Replace(Projektverzeichnis & "images\KapitelClosed.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.nolines_minus.Save(Replace(Projektverzeichnis & "images\nolines_minus.gif", "\", IO.Path.DirectorySeparatorChar))
            My.Resources.nolines_plus.Save(Replace(Projektverzeichnis & "images\nolines_plus.gif", "\", IO.Path.DirectorySeparatorChar))

            File.WriteAllText(Projektverzeichnis & "toc.css", My.Resources.toc, System.Text.Encoding.UTF8)         'Menü-gestaltung ...
            File.WriteAllText(Projektverzeichnis & "toc.js", My.Resources.toc1, System.Text.Encoding.UTF8)        'Menüscript


            If RadioButton2.Checked = True Then 'ab hier
                tempKnoten = frmMain.TreeView1.SelectedNode
            Else
                tempKnoten = frmMain.TreeView1.Nodes(0)
            End If

            ' The frameset text is saved beside the folder as the target path with its last 4
            ' characters replaced by ".htm", e.g. "C:\Doku\Hilfe.htm".
            datastream = My.Resources.tocframeset
            datastream = Replace(datastream, "[PFAD]", temp)
            'DATASTREAM SPEICHERN
            DatastreamSpeichern(PfadundDatei.Text.Substring(0, PfadundDatei.Text.Length - 4) & ".htm")

            ' The menu script starts with entry 0 (parent -1) for the start node. It always points
            ' at "bme00001.htm", whatever the node's number.
            datastream = My.Resources.tocPart1 & vbCrLf &
                        "d.add(0,-1," & Chr(34) & maskChar(tempKnoten.Text) & Chr(34) & "," &
                        Chr(34) & "bme00001.htm" & Chr(34) & "," & Chr(34) & "0" & Chr(34) & ");" & vbCrLf

            'Hauptverzeichnis

            chapt = Val(Mid(tempKnoten.Name, 2, 5))
            ' The start page gets its pictures and linked files copied into the folder, goes
            ' through InternalLink and slash replacement, and is saved as bme00001.htm.
            temp = CopyPicturesForPageInFolder(RText(chapt), Projektverzeichnis)
            temp = CopyLinkedFilesForPageInFolder(temp, Projektverzeichnis)
            temp = InternalLink(temp)
            temp = Replace(temp, "\", "/")
            My.Computer.FileSystem.WriteAllText(Projektverzeichnis & "bme00001.htm", temp, False, System.Text.Encoding.UTF8)

            'HauptVerzeichnis DATEIEN

            Dim ch(0) As Int16
            ' ch starts with one element, the start node's number. It is passed with level 0 to
            ' EnumChildrenHtmlZip, which adds the descendants' menu entries to datastream.
            ch(0) = Val(Mid(tempKnoten.Name, 2, 5))

            If tempKnoten.GetNodeCount(False) > 0 Then
                EnumChildrenHtmlZip(tempKnoten, datastream, 0, ch, Projektverzeichnis)
            End If


            ' tocPart2 follows all menu entries, and the script text is saved as toc.htm inside
            ' the folder.
            datastream = datastream & My.Resources.tocPart2

            DatastreamSpeichern(Projektverzeichnis & "toc.htm")

            datastream = ""

            'Zippen
            Projektverzeichnis = Projektverzeichnis.Substring(0, Projektverzeichnis.Length - 1)
            ' The trailing backslash was removed above, so the folder path can be extended by
            ' ".htm" and ".zip".
            Using TempZip As New ZipFile()
                ' The frameset page goes to the archive root and the folder's files go under a
                ' folder of the same name, e.g. "Hilfe.htm" and "Hilfe/toc.htm".
                TempZip.AddFile(Projektverzeichnis & ".htm", "")
                TempZip.AddDirectory(Projektverzeichnis, Mid(Projektverzeichnis, InStrRev(Replace(Projektverzeichnis, "/", "\"), "\") + 1))
                ' The archive is named after the folder plus ".zip"; for a target ending in
                ' ".zip", this is the target path itself.
                TempZip.Save(Projektverzeichnis & ".zip")
            End Using

            ' Only the archive remains afterwards.
            Directory.Delete(Projektverzeichnis, True)
            File.Delete(Projektverzeichnis & ".htm")
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Beim Exportieren im ZIP-Format ist ein Fehler aufgetreten!" & vbCr & vbCr & "Fehler: " & Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Hinweis")
        End Try

    End Sub
End Class
