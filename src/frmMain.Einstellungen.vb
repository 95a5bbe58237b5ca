' Handles the main form's list, tree, browser, timer and splitter events, checks online for a
' newer program version, and loads or resets the saved window and path settings. Clicking or
' selecting list entries first saves any open edit through RTextUpdate, then selects the matching
' tree node, waits for the browser to finish loading, and highlights the search text Suchtext in
' the loaded page. ReadIni fills the shared settings fields from the portable configuration file,
' moving stored paths onto the drive the program runs from. If parsing fails, IniStandard
' overwrites every one of those fields and the window bounds with built-in defaults.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
        Dim SingleItemName As String
        Dim Treenodes As TreeNode()
        Dim SearchSuccess As Boolean
        Dim SelRange As Object
        'Module variable to control save events
        If EditorActive Then
            ' Pending editor changes are written back before the tree selection and browser page
            ' change below.
            RTextUpdate()
        End If
        'if nothing is selected then bye
        If ListView1.SelectedItems.Count = 0 Then
            ' The internal-link copy button is usable only while at least one list entry is
            ' selected.
            ToolStripButtonIntLinkCopy.Enabled = False
            Exit Sub
        End If
        'Wenn Text aus WebBrowser genommen wird, dann vorher die Treeview-Ebene auswählen.
        Dim IndexList As ListView.SelectedIndexCollection = ListView1.SelectedIndices
        ToolStripButtonIntLinkCopy.Enabled = True
        Dim IndexItem As Integer
        For Each IndexItem In IndexList
            'searching listview items (single filename) in treeview node's (filename)
            SingleItemName = ListView1.Items(IndexItem).Name
            ' The item's Name is matched against node keys in the whole tree, not just the top
            ' level, and only the first match is used.
            Treenodes = TreeView1.Nodes.Find(SingleItemName, True)
            If Treenodes IsNot Nothing AndAlso Treenodes.Length > 0 Then
                'set the searched node as SelectedNode and force WebBr1 to search for filename
                TreeView1.SelectedNode = Treenodes(0)
                SearchSuccess = False
                ' Only the first selected item whose text is found gets highlighted and scrolled
                ' to; the Exit Sub below ends the loop at that point.
                ' DoEvents lets the browser finish loading while this handler is still running.
                ' Other events, including another click, can run inside this loop.
                While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                    Application.DoEvents()
                End While
                ' The range is taken from the loaded page, not from the one it replaces.
                SelRange = WebBrowser1.Document.DomDocument.body.createtextrange
                ' The flag value passed to findText for both options is the sum of the
                ' single-option values (2 + 4 = 6); with neither option set, findText runs with no
                ' flags.
                If AuswahlGS1 And AuswahlGS2 Then
                    SearchSuccess = SelRange.findText(Suchtext, 1, 6)
                ElseIf AuswahlGS1 Then
                    SearchSuccess = SelRange.findText(Suchtext, 1, 2)
                ElseIf AuswahlGS2 Then
                    SearchSuccess = SelRange.findText(Suchtext, 1, 4)
                Else
                    SearchSuccess = SelRange.findText(Suchtext)
                End If
                ' If no text is found for this item, the loop moves on to the next selected item
                ' and its node.
                If SearchSuccess = True Then
                    SelRange.Select(True)
                    SelRange.scrollIntoView(True)
                    Sleep(50) 'When deleting node, System hangs with status moduleredirection. At about 24% . Workaround
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' F5 moves focus from the list to the browser and switches it to edit mode; nothing happens if
    ''' the browser already has focus or cannot take it.
    ''' </summary>
    Private Sub ListView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        If e.KeyCode = Keys.F5 Then
            If WebBrowser1.Focused = False Then
                If WebBrowser1.CanFocus Then
                    WebBrowser1.Focus()
                    WBEditMode()
                End If
            End If
        End If
    End Sub

    Private Sub ListView1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.MouseEnter
        ToolStripStatusLabel1.Text = "Liste aller gefundenen Kapitel und Dokumente"
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Selection changes made with the keyboard also run the full save, select and search
        ' sequence, so a mouse click can trigger it through both events.
        ListView1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The installed version is compared as text with the server's answer, which is read as the
    ''' whole response body.
    ''' </summary>
    Private Sub VersionPruefen()
        'Anfrage an den Update-Server starten, welche aktuelle BookME-Version verfügbar ist. 
        'Die aktuell installierte Version wird dazu geprüft.
        Dim aktVersion As String
        Dim sReq As Net.WebRequest
        Dim sResp As Net.WebResponse
        Dim sStr As IO.StreamReader
        Try
            sReq = Net.WebRequest.Create("http://www.softwarehouse.example/version.txt")
            sReq.Method = "GET"
            ' Timeout is in milliseconds, so GetResponse blocks the UI thread for up to two
            ' minutes.
            sReq.Timeout = 120000 '120 Sekunden
            sResp = sReq.GetResponse
            sStr = New IO.StreamReader(sResp.GetResponseStream, System.Text.Encoding.UTF7)
            aktVersion = sStr.ReadToEnd
            sStr.Close()
            sResp.Close()

            If aktVersion <> My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & "." & My.Application.Info.Version.Revision Then
                Dim Antwort As Int16 = MsgBox("Es ist eine neue Version des Programms verfügbar." & Chr(13) & Chr(13) &
                                 "Wollen Sie die Homepage von BookME anzeigen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If Antwort = vbYes Then
                    Process.Start("http://www.softwarehouse.example")
                End If
            End If
        Catch ex As Exception
            MsgBox("Keine Überprüfung auf Programm-Update möglich." & vbCrLf & vbCrLf &
                                    "Systemmeldung: " & ex.Message)
            ' Only a response that was actually received is closed here; the failure message is
            ' shown first in any case.
            If sResp IsNot Nothing Then sResp.Close()
            sResp = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' A node double-click saves the open editor content before the node's page can be replaced.
    ''' </summary>
    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        If EditorActive Then
            RTextUpdate()
        End If
    End Sub

    Private Sub TreeView1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TreeView1.PreviewKeyDown
        If TreeView1.SelectedNode IsNot Nothing Then
            If e.KeyCode = Keys.Delete Then
                ' Marking Delete as an input key while a node label is being edited lets the key
                ' reach the label editor as normal text input.
                If TreeView1.SelectedNode.IsEditing Then e.IsInputKey = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu entry and the toolbar button share one handler, so both open the same color dialog.
    ''' </summary>
    Private Sub HGFToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles HGFToolStripMenuItem1.Click
        ToolStripButtonBackground_Click(sender, e)
    End Sub

    Private Sub ToolStripButtonBackground_Click(sender As Object, e As EventArgs) Handles ToolStripButtonBackground.Click
        ColorDialog1.AllowFullOpen = True
        ' The chosen color is applied only to the document now shown in the browser, and only when
        ' the dialog ends with OK.
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then WebBrowser1.Document.BackColor = ColorDialog1.Color
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Autosave runs on each tick only when a file name is set and SaveIt is true; both
        ' conditions are always evaluated.
        If Len(Dateiname) > 0 And SaveIt Then DateiSpeichern(Dateiname)
    End Sub

    Private Sub SplitContainer1_SplitterMoving(sender As Object, e As SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving
        ' The first column tracks the splitter distance with a 30 pixel margin, e.g. a distance of
        ' 300 gives a width of 270.
        ListView1.Columns(0).Width = SplitContainer1.SplitterDistance - 30
    End Sub

    Private Sub ReadIni()
        Dim Inhalt As String
        Dim Rootpath As String
        Try
            ' A missing or unreadable file is rethrown to the caller, so ReadIni never falls back
            ' to IniStandard for that case.
            Inhalt = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\App\AppInfo\BookME4Portable.cfg", System.Text.Encoding.UTF8)
        Catch ex As Exception
            Throw ex
        End Try
        ' An empty file leaves every setting and the window bounds unchanged.
        If Inhalt.Length Then
            Try
                'Wir legen die Vordergrund-Variable auf Null, um bei nicht vorhandener/leerer INI-Datei letztgenannte Eigenschaft für normale Fenster sicherzustellen. 
                Dim NewLine() As String
                Dim i As Integer
                ' These three fields get defaults before parsing because their keys may be absent
                ' from the file.
                Vordergrund = 0
                TreeLines = 1
                KopieAnlegen = 1
                NewLine = Split(Inhalt, Chr(13) & Chr(10))
                Inhalt = My.Application.Info.DirectoryPath
                ' The drive root of the program folder, for example "E:\", is what stored paths
                ' are moved onto, so a portable install keeps working under another drive letter.
                Rootpath = System.IO.Path.GetPathRoot(Inhalt)
                If Not Rootpath.EndsWith(IO.Path.DirectorySeparatorChar) Then Rootpath &= "\"

                ' The loop starts at index 1, so the first line of the file is never parsed.
                For i = 1 To UBound(NewLine)
                    ' Keys are recognised by their first eight characters; a non-empty line
                    ' shorter than eight characters throws, which sends the whole file to
                    ' IniStandard.
                    Select Case NewLine(i).Substring(0, 8)
                        Case "[Kapitel"
                            ' Each Substring offset is the length of "[Key]=", e.g.
                            ' "[Kapitelvorlage]=" is 17 characters, so the value starts at index
                            ' 17.
                            Kapitelvorlage = NewLine(i).Substring(17)
                        Case "[Dokumen"
                            Dokumentenvorlage = NewLine(i).Substring(20)
                        Case "[PfadVor"
                            PfadVorlagen = CheckChangeRoot(Rootpath, NewLine(i).Substring(15))
                        Case "[PfadDat"
                            PfadDateien = CheckChangeRoot(Rootpath, NewLine(i).Substring(14))
                        Case "[PfadBil"
                            PfadBilder = CheckChangeRoot(Rootpath, NewLine(i).Substring(13))
                        Case "[PgmUpda"
                            PgmUpdate = Val(NewLine(i).Substring(12))
                        Case "[Lesezei"
                            Lesezeichen = Val(NewLine(i).Substring(14))
                        Case "[Vorderg"
                            Vordergrund = Val(NewLine(i).Substring(14))
                        Case "[ShowAtS"
                            ShowAtStartup = Val(NewLine(i).Substring(16))
                        Case "[Autor]="
                            If NewLine(i).Length > 8 Then
                                Autor = NewLine(i).Substring(8)
                            Else
                                Autor = Environment.UserName
                            End If
                        Case "[Minuten"
                            Minuten = NewLine(i).Substring(10)
                        Case "[Standar"
                            Dim Num As Int16
                            ' Index 19 is the second character of the value: for "25", Num is 5
                            ' and is raised to 6, giving "26"; a second character of "0" or a
                            ' non-digit keeps the value as stored.
                            Num = Val(NewLine(i).Substring(19, 1))
                            If Num > 0 Then
                                Num = Num + 1
                                Standardschrift = NewLine(i).Substring(18, 1) & Num.ToString
                            Else
                                Standardschrift = NewLine(i).Substring(18)
                            End If
                        ' This key also writes Standardschrift, so whichever of the two font lines
                        ' comes later in the file wins.
                        Case "[FontSta"
                            Standardschrift = NewLine(i).Substring(15)
                        Case "[AutoLad"
                            AutoLaden = Val(NewLine(i).Substring(12))
                        Case "[AutoDat"
                            If NewLine(i).Length > 12 Then
                                AutoDatei = NewLine(i).Substring(12)
                                If Not My.Computer.FileSystem.FileExists(AutoDatei) Then
                                    ' A stored file that does not exist is tried again on the
                                    ' current drive root; if that also fails, the stored path is
                                    ' kept.
                                    AutoDatei = CheckChangeRoot(Rootpath, AutoDatei)
                                    'Wenn die alte Datei immer noch nicht da ist, dann ist sie wirklich nicht da.
                                    If Not My.Computer.FileSystem.FileExists(AutoDatei) Then AutoDatei = NewLine(i).Substring(12)
                                End If
                            Else
                                AutoDatei = ""
                            End If
                        Case "[MainLef"
                            Me.Left = Val(NewLine(i).Substring(11))
                        Case "[MainTop"
                            Me.Top = Val(NewLine(i).Substring(10))
                        Case "[MainWid"
                            ' Widths under 640 fall back to screen width minus 200, e.g. 1720 on a
                            ' 1920 pixel screen; heights under 480 are handled the same way below.
                            If Val(NewLine(i).Substring(12)) < 640 Then Me.Width = Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 200 Else Me.Width = Val(NewLine(i).Substring(12))
                        Case "[MainHei"
                            If Val(NewLine(i).Substring(13)) < 480 Then Me.Height = Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 200 Else Me.Height = Val(NewLine(i).Substring(13))
                        Case "[Maximiz"
                            If NewLine(i).Length > 12 Then
                                ' Only the exact line "[Maximized]=1" maximizes the window; any
                                ' other value leaves the current state.
                                If NewLine(i) = "[Maximized]=1" Then Me.WindowState = FormWindowState.Maximized
                            End If
                        Case "[TreeLin"
                            TreeLines = Val(NewLine(i).Substring(12))
                        Case "[KopieAn"
                            KopieAnlegen = Val(NewLine(i).Substring(15))
                        Case "[CHMComp"
                            If NewLine(i).Length > 14 Then
                                PfadCHMCompiler = NewLine(i).Substring(14)
                            Else
                                PfadCHMCompiler = ""
                            End If
                        Case "[PfadLog"
                            If NewLine(i).Length > 11 Then
                                PfadLogs = NewLine(i).Substring(11)
                            Else
                                PfadLogs = ""
                            End If
                        Case "[StoreOp"
                            If NewLine(i).Length > 15 Then
                                StoreOptions = Val(NewLine(i).Substring(15))
                            Else
                                StoreOptions = 1
                            End If
                        Case "[License"
                            If NewLine(i).Length > 10 Then
                                Lizenz = NewLine(i).Substring(10)
                                If Lizenz.Length = 22 Then
                                    ' A 22-character value is cleared only when it both lacks the
                                    ' "LZ" prefix and lacks the ".bmk" ending; values of any other
                                    ' length are always cleared.
                                    If Lizenz.Substring(0, 2) <> "LZ" And Lizenz.Substring(18) <> ".bmk" Then Lizenz = ""
                                Else : Lizenz = ""
                                End If
                            Else
                                Lizenz = ""
                            End If
                    End Select
                Next
            Catch ex As Exception
                ' Any parse error replaces all settings, including values already read from
                ' earlier lines, with the defaults.
                IniStandard()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A path whose root differs from Root keeps its remainder and gets Root in front, e.g. Root
    ''' "E:\" and "D:\Data\BookME\" give "E:\Data\BookME\"; a path already on Root is returned
    ''' unchanged.
    ''' </summary>
    Private Function CheckChangeRoot(ByVal Root As String, ByVal Pfadtext As String) As String
        If System.IO.Path.GetPathRoot(Pfadtext) <> Root Then
            Dim Rt As String = System.IO.Path.GetPathRoot(Pfadtext)
            ' GetPathRoot can return a root without a trailing separator, so one is added to make
            ' the cut length match the separator-terminated Root.
            If Not Rt.EndsWith(IO.Path.DirectorySeparatorChar) Then Rt &= "\"
            Pfadtext = Root & Pfadtext.Substring(Rt.Length)
        End If
        Return Pfadtext
    End Function

    Private Sub IniStandard()
        Me.Left = 100
        Me.Top = 100
        ' The window is sized to the primary screen minus 200 pixels in each direction, matching
        ' the fallback ReadIni uses for too-small sizes.
        Me.Width = Windows.Forms.Screen.PrimaryScreen.Bounds.Width - 200
        Me.Height = Windows.Forms.Screen.PrimaryScreen.Bounds.Height - 200
        Kapitelvorlage = "Dokumentenvorlage 13.htm"
        Dokumentenvorlage = "Dokumentenvorlage 13.htm"
        PfadVorlagen = My.Application.Info.DirectoryPath & "\Data\Formatvorlagen\"
        PfadDateien = My.Application.Info.DirectoryPath & "\Data\BookME\"
        PfadBilder = My.Application.Info.DirectoryPath & "\Data\Bilder\"
        Autor = ""
        Minuten = "0"
        Standardschrift = "25"
        PgmUpdate = 0
        Lesezeichen = 1
        Vordergrund = 0
        TreeLines = 1
        KopieAnlegen = 1
        ShowAtStartup = 1
        AutoLaden = 1
        AutoDatei = ""
        ' The help compiler is searched first under Program Files and then under the same path
        ' with " (x86)" appended, e.g. "C:\Program Files (x86)\HTML Help Workshop\hhc.exe"; if
        ' neither exists, the path stays empty.
        If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\HTML Help Workshop\hhc.exe") Then
            PfadCHMCompiler = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\HTML Help Workshop\hhc.exe"
        ElseIf My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\HTML Help Workshop\hhc.exe") Then
            PfadCHMCompiler = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\HTML Help Workshop\hhc.exe"
        Else
            PfadCHMCompiler = ""
        End If
        PfadLogs = ""
        StoreOptions = 1
    End Sub

End Class
