' Holds the editor's shared settings and state, saves the chapter tree to a document file, writes
' the options file and builds the blank start page. DateiSpeichern overwrites the file with a
' header and then appends records: one per tree node, gathered recursively by AllChildren into a
' shared buffer. It finishes with a footer. Each record's text comes from RText, indexed by digits
' of the node name. InitLeereSeite needs FontNames, FontSizes and Standardschrift filled first.
' TextToHex and HexToText convert text to and from two-digit hex pairs.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Text

Module Module1

    Public ShowPassword As Short
    Public VPwtOkay As Boolean
    Public VPwtAbbruch As Boolean
    Public VerboteneZeichen As String
    Public WebAdresse As String
    Public ShowThisOne As String

    ''' <summary>
    ''' Declared from kernel32; it pauses the calling thread for the given number of milliseconds.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Seven entries, indexes 0 to 6, chosen by the last digit of Standardschrift in
    ''' InitLeereSeite.
    ''' </summary>
    Public FontNames(6) As String
    Public FontSizes(6) As String
    ''' <summary>
    ''' Two-digit code: the first digit minus one picks FontSizes and the last digit picks
    ''' FontNames, so it must stay within 1–7 and 0–6.
    ''' </summary>
    Public Standardschrift As String = "24"

    Public Vordergrund As Short = 0
    Public AutoDatei As String = ""
    Public Minuten As String = "10"
    Public TreeLines As Short = 0
    Public KopieAnlegen As Short = 0
    Public Kapitelvorlage As String = "Dokumentenvorlage 13.htm"
    Public Dokumentenvorlage As String = "Dokumentenvorlage 13.htm"
    Public Autor As String = ""
    Public AutoLaden As Short = 0
    Public PgmUpdate As Short = 0
    Public Lesezeichen As Short = 1
    Public ShowAtStartup As Short = 0
    Public PfadVorlagen As String = "E:\PortableApps\BookME4Portable\Data\Formatvorlagen\"
    Public PfadBilder As String = "E:\PortableApps\BookME4Portable\Data\Bilder\"
    Public PfadDateien As String = "E:\PortableApps\BookME4Portable\Data\BookME\"
    Public PfadCHMCompiler As String
    ''' <summary>
    ''' When 0, WriteIni returns without writing anything.
    ''' </summary>
    Public StoreOptions As Short = 1
    ''' <summary>
    ''' When 1, DateiSpeichern adds an "RO" entry to the file footer.
    ''' </summary>
    Public NurLesen As Short = 0
    Public epubVorlage As Short = 0
    Public PfadLogs As String
    Public DateiNeu As Short = 0
    Public Lizenz As String = ""

    Public LeereSeite As String

    ''' <summary>
    ''' Cleared only after DateiSpeichern finishes without an exception.
    ''' </summary>
    Public SaveIt As Boolean

    Public EditorActive As Boolean

    Public Dateiname As String
    Public VPwt As String
    ''' <summary>
    ''' Chapter texts, indexed by characters 2–6 of a node name, so "K000011" maps to RText(1).
    ''' </summary>
    Public RText() As String
    Public RTextPtr As Short
    Public AuswahlSE1 As Boolean
    Public AuswahlSE2 As Boolean
    Public AuswahlGS1 As Boolean
    Public AuswahlGS2 As Boolean
    Public Suchtext As String
    Public Repltext As String

    Sub DateiSpeichern(ByVal file_name As String)
        Dim aline As String
        Dim ctr As Integer
        Dim Node As TreeNode
        Dim eos As String
        Dim daten As String
        ctr = 0
        ' Two Chr(11) characters end every record and footer entry.
        eos = New String(Chr(11), 2) ' Chr(11)
        Try
            frmMain.ToolStripStatusLabel1.Text = "Datei wird gespeichert..."
            Application.DoEvents()
            Cursor.Current = Cursors.WaitCursor
            ' VPwt is appended to the header only when it differs from a run of twenty Chr(11).
            If VPwt = New String(Chr(11), 20) Then
                ' The splitter position times 14, padded to five digits: a distance of 250 gives
                ' "03500".
                daten = "BookME47" & Format(frmMain.SplitContainer1.SplitterDistance * 14, "00000")
            Else
                daten = "BookME47" & Format(frmMain.SplitContainer1.SplitterDistance * 14, "00000") & eos & VPwt
            End If
            ' The header overwrites the file; every later write appends.
            My.Computer.FileSystem.WriteAllText(file_name, daten, False, System.Text.Encoding.UTF8)
            If frmMain.TreeView1.SelectedNode Is Nothing Then
                ShowThisOne = ""
            Else
                ShowThisOne = frmMain.TreeView1.SelectedNode.Name
            End If
            ' An empty tree makes this throw, and the Catch reports it.
            Node = frmMain.TreeView1.Nodes.Item(0)
            daten = ""
            ' Only descendants of the first root decide between the recursive path and the
            ' single-record path.
            If Node.GetNodeCount(True) > 0 Then  'Subnodes vorhanden
                For Each Node In frmMain.TreeView1.Nodes ' geht nur einmal
                    AllChildren(Node, daten, eos, ctr, file_name)
                    ' AllChildren flushes every 1000 records, so whatever remains in the shared
                    ' buffer is written here.
                    If ctr > 0 Then 'restliche TextStrings aus Puffer speichern
                        My.Computer.FileSystem.WriteAllText(file_name, daten, True, System.Text.Encoding.UTF8)
                    End If
                Next
            Else
                ' A lone node gets "K000000" in the parent field, like the root record written by
                ' AllChildren.
                aline = Node.Text & vbTab & "K000000" & Node.Name & (RText(CInt(Val(Node.Name.Substring(1, 5))))) & eos
                My.Computer.FileSystem.WriteAllText(file_name, aline, True, System.Text.Encoding.UTF8)
            End If
            '===========================================================
            'sonstige Information als Footer mitspeichern     !=!
            aline = ""
            If ShowThisOne.Length > 0 Then
                aline = "!=!" & ShowThisOne & eos
            End If
            If NurLesen = 1 Then
                aline = aline & "!=!" & "RO" & eos
            End If
            ' "UTF-8" closes the file and, unlike the other entries, has no separator after it.
            aline = aline & "UTF-8"
            My.Computer.FileSystem.WriteAllText(file_name, aline, True, System.Text.Encoding.UTF8)
            Cursor.Current = Cursors.Default
            SaveIt = False
            frmMain.ToolStripStatusLabel1.Text = "Datei gespeichert"
            Application.DoEvents()
        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox("Beim Speichern von '" & file_name & "' ist ein Fehler aufgetreten! " & vbCr & vbCr & "Fehler: " & Err.Description, MsgBoxStyle.Critical, "Hinweis")
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first, parent before children, so each record's parent name comes
    ''' before its own. daten and ctr are ByRef, so the buffer and its count carry across the whole
    ''' recursion and back to DateiSpeichern.
    ''' </summary>
    Private Sub AllChildren(ByRef n As TreeNode, ByRef daten As String, ByRef eos As String, ByRef ctr As Integer, ByRef file_name As String)
        Dim nn As TreeNode
        ' The node named K000011 is written with "K000000" as its parent field, which keeps
        ' n.Parent from being read for it.
        If n.Name = "K000011" Then
            daten = daten & n.Text & vbTab & "K000000" & n.Name & (RText(CInt(Val(n.Name.Substring(1, 5))))) & eos 'linke Seite; es wird Tiefe max. 8+0 gespeichert
        Else
            daten = daten & n.Text & vbTab & n.Parent.Name & n.Name & (RText(CInt(Val(n.Name.Substring(1, 5))))) & eos 'linke Seite; es wird Tiefe max. 8+8 gespeichert
        End If
        ctr += 1
        ' Appending every 1000 records keeps the concatenated string from growing with the whole
        ' document.
        If ctr = 1000 Then 'Puffer speichern
            My.Computer.FileSystem.WriteAllText(file_name, daten, True, System.Text.Encoding.UTF8)
            daten = ""
            ctr = 0
        End If
        For Each nn In n.Nodes
            AllChildren(nn, daten, eos, ctr, file_name)
        Next
    End Sub

    Public Sub WriteIni()
        ' The file is written from scratch each time, one "[Key]=value" line per setting.
        If StoreOptions = 0 Then Exit Sub
        Dim dat As String
        dat = "Diese Datei darf nur vom Administrator geändert werden!" & vbCrLf
        dat = dat & "[Kapitelvorlage]=" & Kapitelvorlage & vbCrLf
        dat = dat & "[Dokumentenvorlage]=" & Dokumentenvorlage & vbCrLf
        dat = dat & "[PfadVorlagen]=" & PfadVorlagen & vbCrLf
        dat = dat & "[PfadDateien]=" & PfadDateien & vbCrLf
        dat = dat & "[PfadBilder]=" & PfadBilder & vbCrLf
        dat = dat & "[PgmUpdate]=" & PgmUpdate.ToString & vbCrLf
        dat = dat & "[Lesezeichen]=" & Lesezeichen.ToString & vbCrLf
        dat = dat & "[Vordergrund]=" & Vordergrund.ToString & vbCrLf
        dat = dat & "[ShowAtStartup]=" & ShowAtStartup.ToString & vbCrLf
        dat = dat & "[Autor]=" & Autor & vbCrLf
        dat = dat & "[Minuten]=" & Minuten & vbCrLf
        dat = dat & "[FontStandard]=" & Standardschrift & vbCrLf
        dat = dat & "[AutoLaden]=" & AutoLaden.ToString & vbCrLf
        dat = dat & "[AutoDatei]=" & AutoDatei & vbCrLf
        dat = dat & "[MainLeft]=" & frmMain.Left.ToString & vbCrLf
        dat = dat & "[MainTop]=" & frmMain.Top.ToString & vbCrLf
        ' Sizes below 640×480 are replaced by the screen size minus 200: on a 1920-wide screen,
        ' 1720 is stored.
        If frmMain.Width < 640 Then
            dat = dat & "[MainWidth]=" & (Screen.PrimaryScreen.Bounds.Width - 200).ToString & vbCrLf
        Else
            dat = dat & "[MainWidth]=" & frmMain.Width.ToString & vbCrLf
        End If
        If frmMain.Height < 480 Then
            dat = dat & "[MainHeight]=" & (Screen.PrimaryScreen.Bounds.Height - 200).ToString & vbCrLf
        Else
            dat = dat & "[MainHeight]=" & frmMain.Height.ToString & vbCrLf
        End If
        If frmMain.WindowState = FormWindowState.Maximized Then
            dat = dat & "[Maximized]=" & "1" & vbCrLf
        Else
            dat = dat & "[Maximized]=" & "0" & vbCrLf
        End If
        dat = dat & "[TreeLines]=" & TreeLines.ToString & vbCrLf
        dat = dat & "[KopieAnlegen]=" & KopieAnlegen.ToString & vbCrLf
        dat = dat & "[CHMCompiler]=" & PfadCHMCompiler & vbCrLf
        dat = dat & "[PfadLogs]=" & PfadLogs & vbCrLf
        ' StoreOptions ends the text without a line break; the License line brings its own leading
        ' break, so it is added only when Lizenz is not empty.
        dat = dat & "[StoreOptions]=" & StoreOptions.ToString
        If Lizenz.Length > 0 Then
            dat = dat & vbCrLf & "[License]=" & Lizenz 'Lizenz aufnehmen
        End If
        Try
            ' Overwrites the file under App\AppInfo in the program folder. On failure, the message
            ' is shown and nothing else changes.
            My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\App\AppInfo\BookME4Portable.cfg", dat, False, System.Text.Encoding.UTF8)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, frmMain.Text)
            Exit Sub
        End Try
    End Sub

    Public Sub InitLeereSeite()
        ' With Standardschrift "24", the size is FontSizes(1) and the font is FontNames(4).
        LeereSeite = "<html>" & vbCrLf & "<head>" & vbCrLf & _
            "<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">" & vbCrLf & _
            "<meta http-equiv=""Content-Language"" content=""de-at"">" & vbCrLf & "<title></title>" & _
            vbCrLf & "</head>" & vbCrLf & _
            "<body style=""font-size:" & FontSizes(CInt(Val(Left(Standardschrift, 1)) - 1)) & "pt; font-family:" & FontNames(CInt(Val(Right(Standardschrift, 1)))) & """>" & vbCrLf & _
            "<p>Hier Text eingeben...</p>" & vbCrLf & _
            "</body>" & vbCrLf & "</html>" & vbCrLf
    End Sub

    Public Function TextToHex(ByVal Tx As String) As String
        Dim retstr As String
        Dim tmp As String
        Dim i As Short
        retstr = ""
        For i = 1 To CShort(Len(Tx))
            tmp = ""
            ' Each character's Asc code in hex, padded to two digits: "A" gives 65 and then "41".
            tmp = LTrim(Hex(CStr(Asc(Mid(Tx, i, 1)))))
            If Len(tmp) = 1 Then tmp = "0" & tmp
            retstr = retstr & tmp
        Next
        TextToHex = retstr
    End Function

    Public Function HexToText(ByVal Tx As String) As String
        Dim retstr As String
        Dim tmp As String
        Dim i As Short

        retstr = ""
        i = 1
        Do
            ' Reads two digits at a time as "&H41", giving 65 and then "A". The loop body runs at
            ' least once, so an empty input returns a single Chr(0).
            tmp = Chr(CInt(Val("&H" & Mid(Tx, i, 2))))
            retstr = retstr & tmp
            i = CShort(i + 2)
        Loop Until i > Len(Tx)
        HexToText = retstr
    End Function

End Module
