' Runs the main window's start-up, shutdown and tree-driven page handling. Load resets shared
' module state and lays out the controls. It then reads settings from the portable config file or
' the registry, loads the blank page template and shows an empty book. Next it opens either the
' file named on the command line or the last used one, checks that the log folder is writable, and
' may show tips and run a version check. Each tree node's Name encodes an index into the RText
' page array, and RTextPtr marks the page shown in WebBrowser1; selecting, renaming or creating
' nodes moves that pointer and reloads the browser. SaveIt records unsaved changes and triggers
' the save prompts on closing and on creating a new book.
Option Explicit On

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports ADODB
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fixed-size arrays with indices 0 to 14, so 15 slots each for button commands and names.
    ''' </summary>
    Dim buttonCmds(14) As String
    Dim buttonNames(14) As String

    ''' <summary>
    ''' Holds up to 100 node names (indices 0 to 99); ToolStripButtonNew_Click restarts it with the
    ''' top node at index 0.
    ''' </summary>
    Dim TreeMarks(99) As String

    Dim LogoLink As String = "www.vendor.example"
    ''' <summary>
    ''' Four slots, indices 0 to 3.
    ''' </summary>
    Dim SuchtextUND(3) As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If SaveIt Then
            Dim Response As Short
            Response = MsgBox("Die Datei wurde geändert." & Chr(13) & Chr(13) & "Aktuelle Änderungen speichern?", MsgBoxStyle.YesNoCancel)
            ' Yes saves through the same handler as the toolbar button and lets the window close;
            ' No closes without saving.
            If Response = MsgBoxResult.Yes Then ' *** Datei speichern ***
                ToolStripButtonSave_Click(sender, New System.EventArgs)
            ElseIf Response = MsgBoxResult.Cancel Then ' *** Aktion abbrechen ***
                ' Cancel keeps the window open, but WriteIni below still runs because it sits
                ' outside the If.
                e.Cancel = True
            End If
        End If
        ' Settings are written on every close attempt, including cancelled ones.
        WriteIni()
    End Sub

    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        DHTMLEditInitialized = False
        EditorActive = False
        TimerToolbar.Enabled = False
        ' *** Icons in TreeView verwenden ***
        TreeView1.ImageList = ImageList1
        ' The separator appears in FullPath, which TreeView1_AfterSelect shows in Label1.
        TreeView1.PathSeparator = " " & Chr(187) & " "
        ' *** Suchbegriff trennen ***
        Satzzeichen = "()/\'[].,;:!? " & Chr(11) & Chr(13) & Chr(10)

        WebAdresse = "www.vendor.example"

        ' *** Verbotene Zeichen für Dateinamen ***
        Dim CTR As Short
        ' Builds the control-character set 0–8, 12 and 14–31; codes 9, 10, 11 and 13 are left out.
        For CTR = 0 To 8
            VerboteneZeichen = VerboteneZeichen & Chr(CTR)
        Next CTR
        VerboteneZeichen = VerboteneZeichen & Chr(12)
        For CTR = 14 To 31
            VerboteneZeichen = VerboteneZeichen & Chr(CTR)
        Next CTR

        ' *** Formularvariablen deklarieren ***
        NodeRText = ""
        LinkNumber = 0
        TreeSelect = 0
        SaveIt = False

        ' *** Listbox für Schriftarten initialisieren ***
        Dim Index As Short
        ' Copies the combo box items by position into the fixed arrays; each combo must hold at
        ' least UBound + 1 items or Item(Index) throws.
        For Index = 0 To UBound(FontNames)
            FontNames(Index) = ToolStripComboBox1.Items.Item(Index)
        Next Index
        For Index = 0 To UBound(FontSizes)
            FontSizes(Index) = ToolStripComboBox2.Items.Item(Index)
        Next Index

        ' *** Suchbegriff ***
        Me.KeyPreview = True
        ' Search controls start hidden at fixed vertical offsets (35, 65, 86, 120) in the left
        ' panel; the search button sits at the right edge of the text box, overlapping it by one
        ' pixel.
        TextBoxSuchen.Visible = False
        TextBoxSuchen.SetBounds(TextBoxSuchen.Location.X, 35, TextBoxSuchen.Width, TextBoxSuchen.Height)
        CheckBox1Suchen.Visible = False
        CheckBox1Suchen.SetBounds(CheckBox1Suchen.Location.X, 65, CheckBox1Suchen.Width, CheckBox1Suchen.Height)
        CheckBox2Suchen.Visible = False
        CheckBox2Suchen.SetBounds(CheckBox2Suchen.Location.X, 86, CheckBox2Suchen.Width, CheckBox2Suchen.Height)
        ButtonSuchen.Visible = False
        ButtonSuchen.SetBounds(TextBoxSuchen.Location.X + TextBoxSuchen.Width - 1, TextBoxSuchen.Location.Y, 20, TextBoxSuchen.Height)
        ListView1.Visible = False
        ' The list's height leaves 145 pixels of the split container for the search controls above
        ' it and for Label2, which is placed 7 pixels below the list.
        ListView1.SetBounds(ListView1.Location.X, 120, ListView1.Width, SplitContainer1.Height - 145)
        Label2.Visible = False
        Label2.SetBounds(Label2.Location.X, ListView1.Location.Y + ListView1.Height + 7, Label2.Width, Label2.Height)

        ' *** Fenster anpassen ***
        PictureBox2.SetBounds(PictureBox2.Location.X, MenuStrip1.Height + ToolStrip1.Height, PictureBox2.Width, PictureBox2.Height)
        ' Label1 starts at PictureBox2's right edge, directly under the menu and toolbar.
        Label1.SetBounds(PictureBox2.Width, MenuStrip1.Height + ToolStrip1.Height, Label1.Width, Label1.Height)
        ' Vertical space between the toolbars plus Label1 and the status strip; PictureBox1 and
        ' SplitContainer1 both take this height.
        Dim yHeight As Short = StatusStrip1.Location.Y - MenuStrip1.Height - ToolStrip1.Height - Label1.Height
        PictureBox1.SetBounds(PictureBox1.Location.X, MenuStrip1.Height + ToolStrip1.Height + Label1.Height, PictureBox1.Width, yHeight)
        SplitContainer1.SetBounds(PictureBox1.Width, MenuStrip1.Height + ToolStrip1.Height + Label1.Height, ToolStrip1.Width - PictureBox1.Width, yHeight)
        ' Tree and browser fill their panels below each panel's own toolbar, leaving a 3-pixel
        ' gap.
        TreeView1.SetBounds(0, ToolStrip2.Height + 3, SplitContainer1.Panel1.Width, SplitContainer1.Panel1.Height - ToolStrip2.Height - 3)
        WebBrowser1.SetBounds(0, ToolStrip3.Height + 3, SplitContainer1.Panel2.Width, SplitContainer1.Panel2.Height - ToolStrip3.Height - 3)

        ' *** Menüeinträge deaktivieren ***
        ToolStripButtonSave.Enabled = False
        ToolStripButtonTwo.Enabled = False
        InhaltsverzeichnisUndTextfensterToolStripMenuItem.Enabled = False
        ToolStripButtonUndo.Enabled = False
        ToolStripButtonRedo.Enabled = False
        ToolStripButtonUp.Enabled = False
        ToolStripButtonDown.Enabled = False
        RückgängigToolStripMenuItem.Enabled = False
        WiederholenToolStripMenuItem.Enabled = False

        ' *** Drag and Drop abstellen ***
        DragAndDrop = 0

        ' *** Buttonleiste bearbeiten, eventuell Zeile löschen ***
        InitToolbarTable()

        ' *** Compilerpfad auf Laufwerk C:\ (nur ein Laufwerk!) suchen ***
        If My.Computer.FileSystem.FileExists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\HTML Help Workshop\hhc.exe") Then
            ' Probes the Program Files folder first, then the same path with " (x86)" appended; an
            ' empty path means no help compiler was found.
            PfadCHMCompiler = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\HTML Help Workshop\hhc.exe"
        ElseIf My.Computer.FileSystem.FileExists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + " (x86)\HTML Help Workshop\hhc.exe") Then
            PfadCHMCompiler = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + " (x86)\HTML Help Workshop\hhc.exe"
        Else
            PfadCHMCompiler = ""
        End If

        ' *** Initialisierungsdatei lesen ***
        If My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\App\AppInfo\BookME4Portable.cfg") Then
            ' If the config file exists, ReadIni supplies all settings and the registry branch
            ' below is skipped.
            ReadIni()
        Else
            ' *** Registrierungsdaten lesen ***
            Dim MainWidth As Short = GetSetting(My.Application.Info.AssemblyName, "Settings", "MainWidth", Screen.PrimaryScreen.Bounds.Width - 200)
            ' A stored width wider than the current screen discards all stored geometry and places
            ' the window at 100,100 with a 200-pixel margin.
            If MainWidth > Screen.PrimaryScreen.Bounds.Width Then
                Left = 100
                Top = 100
                Width = Screen.PrimaryScreen.Bounds.Width - 200
                Height = Screen.PrimaryScreen.Bounds.Height - 200
            Else
                Left = GetSetting(My.Application.Info.AssemblyName, "Settings", "MainLeft", 100)
                Top = GetSetting(My.Application.Info.AssemblyName, "Settings", "MainTop", 100)
                Width = GetSetting(My.Application.Info.AssemblyName, "Settings", "MainWidth", Screen.PrimaryScreen.Bounds.Width - 200)
                Height = GetSetting(My.Application.Info.AssemblyName, "Settings", "MainHeight", Screen.PrimaryScreen.Bounds.Height - 200)
            End If

            Kapitelvorlage = GetSetting(My.Application.Info.AssemblyName, "Options", "Kapitelvorlage", "Dokumentenvorlage 3.htm")
            Dim Pfadteile() As String
            ' Keeps only the part after the last backslash, so a stored "C:\Vorlagen\X.htm"
            ' becomes "X.htm"; a value without a backslash is kept whole.
            Pfadteile = Split(Kapitelvorlage, "\")
            Kapitelvorlage = Pfadteile(UBound(Pfadteile))
            Dokumentenvorlage = GetSetting(My.Application.Info.AssemblyName, "Options", "Dokumentenvorlage", "Dokumentenvorlage 3.htm")
            Pfadteile = Split(Dokumentenvorlage, "\")
            Dokumentenvorlage = Pfadteile(UBound(Pfadteile))

            Autor = GetSetting(My.Application.Info.AssemblyName, "Options", "Autor", Environment.UserName)
            Minuten = GetSetting(My.Application.Info.AssemblyName, "Options", "Minuten", "0")
            Standardschrift = GetSetting(My.Application.Info.AssemblyName, "Options", "Schrift", "24")
            ' These flags are read as numbers with 1 meaning on; later checks also accept -1.
            PgmUpdate = GetSetting(My.Application.Info.AssemblyName, "Options", "PgmUpdate", 1)
            Lesezeichen = GetSetting(My.Application.Info.AssemblyName, "Options", "Lesezeichen", 1)
            ShowAtStartup = GetSetting(My.Application.Info.AssemblyName, "Options", "Show Tips at Startup", 1)
            AutoLaden = GetSetting(My.Application.Info.AssemblyName, "Options", "AutoLaden", 1)
            AutoDatei = GetSetting(My.Application.Info.AssemblyName, "Options", "AutoDatei", "")
            ' In this branch the working folders are fixed under the user's Documents folder.
            PfadVorlagen = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\BookME\Formatvorlagen\"
            PfadDateien = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\BookME\"
            PfadBilder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\BookME\Bilder\"
            Vordergrund = 0
            TreeLines = 1
            KopieAnlegen = 1

            ' *** Initialisierungsdatei neu schreiben ***
            WriteIni()
        End If

        ' *** Leere Seitenvorlage für neues Kapitel und neues Dokument ***
        InitLeereSeite()

        ' *** Treeview Symbole anzeigen ***
        If TreeLines = 0 Then
            ' TreeLines 0 hides the lines; any other value shows them.
            TreeView1.ShowLines = False
        Else
            TreeView1.ShowLines = True
        End If

        ' *** Lizenzdaten importieren ***
        If Lizenz.Length > 0 Then
            ' Runs only when the settings step left license data in Lizenz.
            LizenzImportieren()
        End If

        ' *** Fenster noch anzeigen ***
        Me.Show()
        ' Show and Refresh paint the window before the browser start-up below.
        Me.Refresh()

        ' *** Standard-Einstellungen vornehmen ***
        WebBrowser1.DocumentText = LeereSeite
        ' DocumentText loads asynchronously; pumping messages until Complete makes Document usable
        ' on the next line.
        Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop

        ' *** Schriftart und Schriftgröße festlegen und Lesbarkeit optimieren ***
        WebBrowser1.Document.Body.Style = "font-size:medium; zoom:100%"
        ' Waits again so the style change is applied before the empty book is loaded.
        Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop

        ' *** Immer im Vordergrund **
        If Vordergrund = 1 Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If

        ' *** Neue BookME-Datei laden ***
        InitNeueBookMEDatei()

        ' *** Zeitsteuerung für automatisches Speichern setzen ***
        If Val(Minuten) = 0 Then
            ' Minuten is the auto-save interval in minutes; 0 or a non-number turns the timer off,
            ' while "5" gives 5 × 60000 = 300000 ms.
            Timer1.Enabled = False
        Else
            Timer1.Interval = Val(Minuten) * 60000
            Timer1.Enabled = True
        End If

        ' *** letzte Datei laden ***
        If Microsoft.VisualBasic.Command() = "" Then
            ' *** zuletzt geöffnete Datei öffnen ***
            If AutoLaden > 0 And Len(AutoDatei) > 0 Then
                ' If the last file is missing, the user is told and an empty book is loaded again.
                If Not My.Computer.FileSystem.FileExists(AutoDatei) Then
                    MsgBox("Die zuletzt geöffnete Datei '" & AutoDatei & "' wurde umbenannt, verschoben oder gelöscht.", MsgBoxStyle.Information, "Hinweis")
                    ' *** Neue BookME-Datei laden ***
                    InitNeueBookMEDatei()
                    Application.DoEvents()
                Else
                    ' *** Kopie anlegen ***
                    If KopieAnlegen = 1 Then
                        ' Finds the last separator, counting forward slashes as backslashes;
                        ' Replace keeps the length, so the index fits the original string.
                        Dim Position As Short = InStrRev(Replace(AutoDatei, "/", "\"), "\")
                        If Position > 0 Then
                            ' Skips the backup when the file name plus the 10-character "Kopie von
                            ' " prefix exceeds 200 characters. For example, "D:\Buch\a.bme" gives
                            ' "D:\Buch\Kopie von a.bme", and an existing copy is overwritten.
                            If Len(Mid(AutoDatei, Position + 1)) + 10 <= 200 Then
                                Dateiname = Strings.Left(AutoDatei, Position) & "Kopie von " & Mid(AutoDatei, Position + 1)
                                My.Computer.FileSystem.CopyFile(AutoDatei, Dateiname, True)
                            End If
                        End If
                    End If

                    ' Dateiname briefly held the backup path and is set back to the real file
                    ' here.
                    Dateiname = AutoDatei
                    ' *** Datei laden ***
                    LadeDatei(AutoDatei, TreeView1)
                    Me.Refresh()
                End If
            End If
        Else
            ' Command() returns the whole argument string; a path wrapped in quotes has its first
            ' and last character removed.
            Dateiname = Microsoft.VisualBasic.Command()
            ' Only the leading character is checked; when it is a quote, the last character is
            ' dropped whatever it is.
            If Strings.Left(Dateiname, 1) = Chr(34) Then
                Dateiname = Strings.Right(Dateiname, Len(Dateiname) - 1)
                Dateiname = Strings.Left(Dateiname, Len(Dateiname) - 1)
            End If
            ' If the command-line file is missing, nothing more is loaded and the empty book
            ' stays.
            If My.Computer.FileSystem.FileExists(Dateiname) Then
                ' *** Kopie anlegen ***
                If KopieAnlegen = 1 Then
                    Dim Position As Short = InStrRev(Replace(Dateiname, "/", "\"), "\")
                    If Position > 0 Then
                        If Len(Mid(Dateiname, Position + 1)) + 10 <= 200 Then
                            ' In this branch the backup path goes into AutoDatei, so Dateiname
                            ' keeps the opened file's path.
                            AutoDatei = Strings.Left(Dateiname, Position) & "Kopie von " & Mid(Dateiname, Position + 1)
                            My.Computer.FileSystem.CopyFile(Dateiname, AutoDatei, True)
                        End If
                    End If
                End If

                ' *** Datei laden ***
                LadeDatei(Dateiname, TreeView1)
                Me.Refresh()
            End If
        End If

        TreeView1.Focus()

        ' *** Schreibrechte abprüfen ***
        Dim MaxTries As Short
        Dim Success As Boolean
        ' The log name is GetMD5Hash of the user name with dashes removed, giving one log file per
        ' user name.
        Dim FileName As String = Replace(GetMD5Hash(System.Environment.UserName), "-", "")
        Dim LogFile As String = ""

        ' *** Log-Datei **
        Success = False
        ' An empty PfadLogs uses the application's AppInfo folder; otherwise a backslash is added
        ' only when it is missing.
        If Module1.PfadLogs = "" Then
            LogFile = My.Application.Info.DirectoryPath & "\App\AppInfo\" & FileName & ".log"
        ElseIf Module1.PfadLogs.EndsWith("\") Then
            LogFile = Module1.PfadLogs & FileName & ".log"
        Else
            LogFile = Module1.PfadLogs & "\" & FileName & ".log"
        End If

        MaxTries = 0
        ' Appends a timestamp line in UTF-8. Any exception counts as a failed try, with up to 10
        ' tries and no delay between them.
        Do
            Try
                My.Computer.FileSystem.WriteAllText(LogFile, DateTime.Now.ToString & vbNewLine, True, System.Text.Encoding.UTF8)
                Success = True
            Catch ex As Exception
                MaxTries += 1
            End Try
        Loop While Not (Success Or MaxTries = 10)
        ' After 10 failures the user is told the log location is not writable, and start-up
        ' continues.
        If MaxTries = 10 And Not Success Then
            MsgBox("Sie besitzen keine Schreibrechte im Verzeichnis '" & LogFile & "'. Bitte informieren Sie den Administrator.", MsgBoxStyle.Information, "Hinweis")
        End If

        ' *** Showing Tips, Registered Information and Latests News ***
        If ShowAtStartup = 1 Or ShowAtStartup = -1 Then
            ' TopMost is dropped while the modal tips dialog is open and restored afterwards, so
            ' the main window cannot cover the dialog.
            If Vordergrund = 1 Then
                Me.TopMost = False
            End If
            frmTip.ShowDialog()
            If Vordergrund = 1 Then
                Me.TopMost = True
            End If
            TreeView1.Focus()
        End If

        ' *** Auf neue Version prüfen ***
        If PgmUpdate = 1 Or PgmUpdate = -1 Then
            ' Uses the same 1 or -1 rule as the tips.
            VersionPruefen()
        End If
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        ' Pushes pending editor content back into the page data before Close raises the Closing
        ' handler.
        If EditorActive Then
            RTextUpdate()
        End If
        Me.Close()
    End Sub

    Private Sub NeuToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles NeuToolStripMenuItem.Click
        ' The menu entry reuses the toolbar handler.
        ToolStripButtonNew_Click(sender, e)
    End Sub

    Private Sub TreeView1_AfterLabelEdit(sender As System.Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        ' Any runtime error makes execution continue with the next statement, so a failed step is
        ' skipped without notice.
        On Error Resume Next

        ' e.Label is Nothing when the edit ended without a change; in that case only label editing
        ' is switched off below.
        If Not e.Label Is Nothing Then
            Dim Text As String = ""
            ' An empty label is rejected, and the node's existing text is then used as the title.
            If e.Label.Length = 0 Then
                e.CancelEdit = True
            Else
                Text = e.Label
                TreeView1.SelectedNode.EndEdit(False)
            End If
            TreeView1.LabelEdit = False
            If Text.Length = 0 Then
                Text = e.Node.Text
            End If

            ' *** Title-Tag angleichen ***
            Dim Position, PositionEnd As Integer
            ' Looks for a default placeholder "[Neues … Kapitel]" or "[Neues … Dokument]" in the
            ' current page; the distance limit of under 26 keeps the match inside one placeholder.
            Position = InStr(RText(RTextPtr), "[Neues ")
            If Position > 0 Then
                PositionEnd = InStr(Position, RText(RTextPtr), "Kapitel]")
                If PositionEnd > 0 Then
                    If PositionEnd - Position < 26 Then
                        ' Cuts from Position through the end of "Kapitel]" (8 characters), inserts
                        ' the text, then syncs the title tag.
                        RText(RTextPtr) = Mid(RText(RTextPtr), 1, Position - 1) & Text & Mid(RText(RTextPtr), PositionEnd + 8)
                        TitleTag_Umbenennen(Text)
                    End If
                Else
                    PositionEnd = InStr(Position, RText(RTextPtr), "Dokument]")
                    If PositionEnd > 0 Then
                        If PositionEnd - Position < 26 Then
                            ' Same replacement, using 9 for the length of "Dokument]".
                            RText(RTextPtr) = Mid(RText(RTextPtr), 1, Position - 1) & Text & Mid(RText(RTextPtr), PositionEnd + 9)
                            TitleTag_Umbenennen(Text)
                        End If
                    End If
                End If
            Else
                ' Without a placeholder, the code searches for the BME_Title id, first with the
                ' value quoted and then unquoted.
                Position = InStr(RText(RTextPtr), "id=" & Chr(34) & "BME_Title")
                If Position = 0 Then
                    Position = InStr(RText(RTextPtr), "id=BME_Title")
                End If
                If Position > 0 Then
                    ' Replaces the text between the element's first ">" and the next "<"; an empty
                    ' element (Position = PositionEnd + 1) is left alone.
                    PositionEnd = InStr(Position, RText(RTextPtr), ">")
                    If PositionEnd > 0 Then
                        Position = InStr(PositionEnd, RText(RTextPtr), "<")
                        If Position > PositionEnd + 1 Then
                            RText(RTextPtr) = Mid(RText(RTextPtr), 1, PositionEnd) & Text & Mid(RText(RTextPtr), Position)
                            TitleTag_Umbenennen(Text)
                        End If
                    End If
                End If
            End If
            ' Reloads the browser with the changed page and waits until loading completes.
            WebBrowser1.DocumentText = RText(RTextPtr)
            Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            Loop
            ' Search hits are cleared because they may no longer match the renamed text.
            If ListView1.Items.Count > 0 Then
                ListView1.Items.Clear()
                Label2.Text = "Keine Einträge gefunden"
            End If
            ' Marks the book as changed so closing or starting a new book prompts to save.
            SaveIt = True
            ToolbarUpdate()
            Exit Sub
        End If
        TreeView1.LabelEdit = False
    End Sub

    Private Sub TitleTag_Umbenennen(title As String)
        Dim Position, PositionEnd As Integer
        ' Searches a lower-cased copy so "<TITLE>" also matches; LCase keeps the length, so
        ' positions fit the original string.
        Position = InStr(LCase(RText(RTextPtr)), "<title>")
        If Position > 0 Then
            PositionEnd = InStr(Position, LCase(RText(RTextPtr)), "</title>")
            If PositionEnd > 0 Then
                ' Keeps the text up to Position + 6, which is the end of the 7-character
                ' "<title>", inserts the title, and resumes at "</title>".
                RText(RTextPtr) = Mid(RText(RTextPtr), 1, Position + 6) & title & Mid(RText(RTextPtr), PositionEnd)
            End If
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        On Error Resume Next

        ' While DragAndDrop is -1, selection changes do not switch pages.
        If DragAndDrop = -1 Then
            Exit Sub
        End If
        ' Nodes without a Name point to no page; for them only Label1 is updated.
        If e.Node.Name.Length > 0 Then
            ' Runs while RTextPtr still refers to the previously shown page.
            RTextUpdate()
            ' The page index comes from characters 2 to 6 of the node name; "K000011" gives Mid =
            ' "00001", which is page 1.
            RTextPtr = Val(Mid(e.Node.Name, 2, 5))
            WebBrowser1.DocumentText = RText(RTextPtr)
            Do While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            Loop

            ' *** Button DOWN und UP deaktivieren ***
            If TreeView1.SelectedNode Is Nothing Then
                ToolStripButtonUp.Enabled = False
                ToolStripButtonDown.Enabled = False
                Exit Sub
            ElseIf TreeView1.SelectedNode.Name = "K000011" Then      ' Kapitel Home
                ToolStripButtonUp.Enabled = False
                ToolStripButtonDown.Enabled = False
            Else
                ToolStripButtonUp.Enabled = True
                ToolStripButtonDown.Enabled = True
            End If
        End If
        ' Shows the node's full path using the separator set in Load.
        Label1.Text = e.Node.FullPath
    End Sub

    ' *****************************************************************************
    ' Neue BookME-Datei erstellen
    ' *****************************************************************************
    Private Sub ToolStripButtonNew_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButtonNew.Click
        ' Writes pending editor content back before the unsaved-changes check.
        If EditorActive Then
            RTextUpdate()
        End If

        If SaveIt Then
            Dim Response As Short
            ' Same prompt as on closing; Cancel abandons creating a new book.
            Response = MsgBox("Die Datei wurde geändert." & Chr(13) & Chr(13) & "Aktuelle Änderungen speichern?", vbYesNoCancel + MsgBoxStyle.Question)
            If Response = MsgBoxResult.Yes Then
                ' *** Datei speichern ***
                ToolStripButtonSave_Click(sender, New System.EventArgs)
            ElseIf Response = MsgBoxResult.Cancel Then ' *** Aktion abbrechen ***
                Exit Sub
            End If
        End If

        ' *** neue Datei nach Vorlage anlegen ***
        If Vordergrund = 1 Then
            ' TopMost is dropped around the modal frmNeu dialog, as with the tips dialog.
            Me.TopMost = False
        End If
        frmNeu.ShowDialog()
        If Vordergrund = 1 Then
            Me.TopMost = True
        End If

        ' frmNeu sets DateiNeu: 0 cancels, 1 creates an empty book, and any other value loads the
        ' template book from PfadVorlagen.
        If DateiNeu = 0 Then        ' *** [Abbruch] ***
            Exit Sub
        ElseIf DateiNeu = 1 Then    ' *** [neues E-Book] ***
            InitNeueBookMEDatei()
        Else
            Try
                If My.Computer.FileSystem.FileExists(PfadVorlagen & "E-Book (leer mit Anleitung).bme") Then
                    Dateiname = "" : VPwt = New String(Chr(11), 20) ' the template is a new, unnamed book without password
                    LadeDatei(PfadVorlagen & "E-Book (leer mit Anleitung).bme", TreeView1)
                    ' Loading the template is not a user change, so SaveIt is cleared and the
                    ' window title shows an unnamed file.
                    SaveIt = False
                    Me.Text = "BookME Portable - [unbenannt.bme]"

                    ' *** Buttonleiste anzeigen ***
                    If ToolStripButtonTwo.Enabled Then
                        ' The button-bar handler runs only if the button is enabled after loading.
                        ToolStripButtonTwo_Click(sender, e)
                    End If

                    ' *** TreeView aktivieren und auf Home zurücksetzen ***
                    TreeView1.Focus()
                    ' Selects the top node and restarts the TreeMarks history with it at index 0
                    ' and TreeCtr at 0.
                    TreeView1.SelectedNode = TreeView1.TopNode
                    TreeMarks(0) = TreeView1.SelectedNode.Name
                    TreeCtr = 0
                    ToolbarUpdate()
                Else
                    ' If the template is missing, the code falls back to an empty book.
                    MsgBox("Die Vorlage für die Erstellung eines E-Books wurde nicht gefunden!", MsgBoxStyle.Information, Nothing)
                    InitNeueBookMEDatei()
                End If
            Catch ex As Exception
                ' Exceptions from loading are passed on to the caller.
                Throw ex
            End Try
        End If
    End Sub

End Class
