Imports System.Reflection

''' <summary>Files: new, open, save, password, properties, exit, autosave and the settings file.</summary>
<Collection("BookME")>
Public Class FileTests
    ''' <summary>
    ''' Binding flags that reach frmMain's private instance methods, such as ReadIni and
    ''' CheckChangeRoot, by reflection.
    ''' </summary>
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' The program's settings file under the test output folder; tests that overwrite it keep its
    ''' old text and write it back afterwards.
    ''' </summary>
    Private ReadOnly Cfg As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App", "AppInfo", "BookME4Portable.cfg")

    Public Sub New()
        ' xUnit makes a new instance for each test, so AppHost.Start runs before every test; the
        ' shared collection keeps these tests from running in parallel against the one window and
        ' its globals.
        AppHost.Start()
    End Sub

    ' A file of the work folder, removed with its backup copy from an earlier run.
    Private Shared Function Fresh(Name As String) As String
        ' File.Delete does not fail on an absent file, so a first run needs no check; removing the
        ' backup too lets a test prove that the run made it again.
        File.Delete(Path.Combine(Folder, Name))
        File.Delete(Path.Combine(Folder, "Kopie von " & Name))
        Return Path.Combine(Folder, Name)
    End Function

    Private Shared Function Click(Item As Func(Of ToolStripItem)) As IAsyncResult
        ' The item is fetched inside the step, on the program's thread, and the click is started
        ' without waiting, so a dialog it opens can be answered from here before Finish waits for
        ' it.
        Return UiAsync(Sub() Item().PerformClick())
    End Function

    ' Starts from a blank book through Datei > Neu and frmNeu (or presses another frmNeu button).
    Private Shared Sub NewBook(Optional Button As String = "ButtonBookME")
        ' Clearing SaveIt first keeps Datei > Neu from asking to save changes, so the next form to
        ' appear is frmNeu.
        SaveIt = False
        Dim Started As IAsyncResult = Click(Function() Window.NeuToolStripMenuItem)
        PressNeu(Button)
        Finish(Started)
    End Sub

    Private Shared Sub PressNeu(Button As String)
        Dim Box As Form = WaitForm("frmNeu")
        ' Find searches nested containers too; the button must exist, since index 0 of an empty
        ' result throws.
        Ui(Sub() CType(Box.Controls.Find(Button, True)(0), Button).PerformClick())
    End Sub

    Private Shared Function Open(FileName As String) As IAsyncResult
        ' As in NewBook, SaveIt is cleared so no save prompt comes before the file dialog; the
        ' step is returned unfinished because a password box or a message may still have to be
        ' answered.
        SaveIt = False
        Dim Started As IAsyncResult = Click(Function() Window.OeffnenToolStripMenuItem)
        ChooseFile("Öffnen", FileName)
        Return Started
    End Function

    Private Shared Sub Password(Text As String, Optional Cancel As Boolean = False)
        ' The dialog is modal and belongs to a step that is still running, so this only fills it
        ' in and closes it; the caller's Finish ends that step.
        Dim Box As frmVPwt = CType(WaitForm("frmVPwt"), frmVPwt)
        Ui(Sub()
               Box.txtPassword.Text = Text
               If Cancel Then Box.AbbrechenButton.PerformClick() Else Box.OKButton.PerformClick()
           End Sub)
    End Sub

    Private Shared Sub SetPassword(Text As String, Optional Cancel As Boolean = False)
        Dim Started As IAsyncResult = Click(Function() Window.PasswortToolStripMenuItem)
        Password(Text, Cancel)
        Finish(Started)
    End Sub

    Private Shared Function Children(Node As Func(Of TreeNode)) As String()
        ' Only direct children are listed, in tree order, read on the program's thread.
        Return Ui(Function() Node().Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
    End Function

    <Fact>
    Public Sub NewAsksToSaveChangesThenMakesEBookBlankBookOrNothing()
        NewBook()
        ' Makes the blank book look named, protected and changed: the password is the hex of "pw"
        ' (4 signs) padded with 16 Chr(11) to the 20 signs VPwt holds.
        Dateiname = Fresh("Offen.bme") : VPwt = TextToHex("pw") & New String(Chr(11), 16) : SaveIt = True
        Dim Started As IAsyncResult = Click(Function() Window.NeuToolStripMenuItem)
        ' Cancel on the save prompt leaves the book as it is, so the next click must ask again.
        Assert.Contains("Aktuelle Änderungen speichern?", Answer("Cancel"))
        Finish(Started)
        Started = Click(Function() Window.NeuToolStripMenuItem)
        ' No discards the changes and goes on to frmNeu, where the e-book button is pressed.
        Answer("No")
        PressNeu("ButtonEBook")
        Finish(Started)
        Assert.Equal({"Impressum", "Titelbild", "Kapitel 1"}, Children(Function() Window.TreeView1.Nodes(0)))
        Assert.Equal(1, epubVorlage)
        Assert.False(Ui(Function() Window.ToolStripButtonNewCap.Enabled))
        ' An e-book start resets the file name and turns the password back into 20 Chr(11), the
        ' same form VPwt has after SetPassword("").
        Assert.Equal({"", New String(Chr(11), 20)}, {Dateiname, VPwt})
        Assert.Equal("BookME Portable - [unbenannt.bme]", Ui(Function() Window.Text))
        Assert.Contains("<!-- epub -->", RText(1))
        Assert.Matches("<!-- epub-Impressum -->(.|\n)*<p>Copyright: .+</p>\n<p>Verleger: .+</p>\n<p>Autor: .+</p>\n<p>WebLink: .+</p>\n<p>ISBN-Nr: \.\.\.</p>", RText(2))
        Assert.Contains("<!-- epub-Titelbild -->", RText(3))
        Assert.Contains("<!-- epub-Kapitel -->", RText(4))
        ' Abbrechen in frmNeu keeps the current e-book with its three pages.
        NewBook("ButtonAbbrechen")
        Assert.Equal(3, Children(Function() Window.TreeView1.Nodes(0)).Length)
        NewBook()
        ' The plain BookME button gives a root without children and turns the e-book mode off.
        Assert.Empty(Children(Function() Window.TreeView1.Nodes(0)))
        Assert.Equal(0, epubVorlage)
    End Sub

    <Fact>
    Public Sub SaveAsThenOpenAsksForPasswordAndRestoresPagesReadOnlyAndBookmark()
        Dim FileName As String = Fresh("Rund.bme")
        ' With KopieAnlegen set, the run ends with a "Kopie von" copy beside the file, which is
        ' checked after the reopen.
        KopieAnlegen = 1
        NewBook()
        Ui(Sub()
               Window.ToolStripButtonNewCap.PerformClick()
               ' EndEdit(True) cancels the rename box that the new node opens, so the chapter
               ' keeps its template label.
               Window.TreeView1.SelectedNode.EndEdit(True)
               Window.ToolStripButtonNewDoc.PerformClick()
               Window.TreeView1.SelectedNode.EndEdit(True)
           End Sub)
        ' The selected document's name is what the saved file records as the bookmark and what the
        ' reopened book must select again.
        Dim Doc As String = Ui(Function() Window.TreeView1.SelectedNode.Name)
        SetPassword("geheim")
        Dim Started As IAsyncResult = Click(Function() Window.BerechtigungToolStripMenuItem)
        ' Yes turns the book read-only; the flag is stored with the file.
        Answer("Yes")
        Finish(Started)
        Started = Click(Function() Window.SpeichernUnterToolStripMenuItem)
        ChooseFile("Speichern unter", FileName)
        Finish(Started)
        Assert.Equal("BookME Portable - [Rund.bme]", Ui(Function() Window.Text))
        Assert.False(SaveIt)
        ' The file ends with the bookmark section, then the read-only mark, then the encoding
        ' name, with two Chr(11) after the bookmark and after RO.
        Assert.EndsWith("!=!" & Doc & New String(Chr(11), 2) & "!=!RO" & New String(Chr(11), 2) & "UTF-8", File.ReadAllText(FileName))

        NewBook()
        Started = Open(FileName)
        ' Cancelling the password box aborts the open: no file name is set and the earlier blank
        ' book stays.
        Password("", Cancel:=True)
        Finish(Started)
        Assert.Equal("", Dateiname)
        Assert.Empty(Children(Function() Window.TreeView1.Nodes(0)))

        Started = Open(FileName)
        Assert.Equal("Datei: Rund.bme", Ui(Function() CType(WaitForm("frmVPwt"), frmVPwt).Label2.Text))
        ' A wrong password shows an error and brings the password box back, so the next Password
        ' call answers the same open.
        Password("falsch")
        Assert.Contains("Ungültiges Passwort", Answer())
        Password("geheim")
        Finish(Started)
        Assert.Equal("BookME Portable - [Rund.bme]", Ui(Function() Window.Text))
        Assert.Equal({"Neues Kapitel"}, Children(Function() Window.TreeView1.Nodes(0)))
        Assert.Equal(Doc, Ui(Function() Window.TreeView1.SelectedNode.Name))
        ' The password comes back as hex, 12 signs for "geheim", padded with 8 Chr(11) to 20.
        Assert.Equal(TextToHex("geheim") & New String(Chr(11), 8), VPwt)
        Assert.Equal(1, NurLesen)
        Assert.True(File.Exists(Path.Combine(Folder, "Kopie von Rund.bme")))
        NewBook()
        ' Starting a new book clears the read-only flag that the opened file set.
        Assert.Equal(0, NurLesen)
    End Sub

    <Fact>
    Public Sub PasswordMenuSetsChangesAndClearsThePassword()
        NewBook()
        SetPassword("abc")
        ' "abc" becomes "616263", six hex signs, plus 14 Chr(11) to fill 20.
        Assert.Equal("616263" & New String(Chr(11), 14), VPwt)
        Assert.True(SaveIt)
        SaveIt = False
        ' Cancel keeps the old password and does not mark the book as changed.
        SetPassword("zzz", Cancel:=True)
        Assert.Equal("616263" & New String(Chr(11), 14), VPwt)
        Assert.False(SaveIt)
        SetPassword("xyz")
        Assert.Equal("78797A" & New String(Chr(11), 14), VPwt)
        SetPassword("")
        Assert.Equal(New String(Chr(11), 20), VPwt)
    End Sub

    <Fact>
    Public Sub OldFormatFileIsConvertedOnOpen()
        Dim FileName As String = Fresh("Alt.bme")
        Dim Page As String = "<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252""><title></title></head><body>"
        Dim eos As String = New String(Chr(11), 2)
        ' An old-format file in Windows-1252 text; as the asserted tree shows, the first key of
        ' each pair names the parent entry and the second the entry's own key, and each page ends
        ' with two Chr(11).
        File.WriteAllText(FileName, "BookME40" & "03500" &
            "Einleitung" & vbTab & "K00000K00011" & Page & "Alt</body></html>" & eos &
            "Übersicht" & vbTab & "K00011K00022" & Page & "<a href=""bookme:{{0003}}"">Dokument</a></body></html>" & eos &
            "Dokument Zwei" & vbTab & "K00022K00033" & Page & "Text</body></html>" & eos, Text.Encoding.GetEncoding(1252))
        Dim Started As IAsyncResult = Open(FileName)
        Assert.Contains("mit einer früheren Version von BookME erstellt", Answer())
        Finish(Started)
        ' Conversion widens each key by one digit, K00022 becoming K000022, and keeps the nesting:
        ' Übersicht under the root and Dokument Zwei under Übersicht.
        Assert.Equal({"K000022", "Übersicht"}, Ui(Function() {Window.TreeView1.Nodes(0).Nodes(0).Name, Window.TreeView1.Nodes(0).Nodes(0).Text}))
        Assert.Equal("K000033", Ui(Function() Window.TreeView1.Nodes(0).Nodes(0).Nodes(0).Name))
        ' Internal links are widened the same way, {{0003}} to {{00003}}.
        Assert.Contains("href=""bookme:{{00003}}""", RText(2))
        Assert.Contains("charset=UTF-8"">", RText(3))
        Assert.Contains("<title>Dokument Zwei</title>", RText(3))
        ' The converted book counts as changed; NewBook clears SaveIt before starting anew, so no
        ' save prompt blocks it.
        Assert.True(SaveIt)
        NewBook()
    End Sub

    <Fact>
    Public Sub FileThatIsNoBookMEFileIsRefused()
        Dim FileName As String = Fresh("Notiz.bme")
        File.WriteAllText(FileName, "Nur eine Notiz.")
        Dim Started As IAsyncResult = Open(FileName)
        ' The refusal comes instead of any conversion or password step, and the window keeps its
        ' untitled book.
        Assert.Contains("keine gültige BookME-Datei", Answer())
        Finish(Started)
        Assert.Equal("", Dateiname)
        Assert.Equal("BookME Portable - [unbenannt.bme]", Ui(Function() Window.Text))
    End Sub

    <Fact>
    Public Sub PropertiesCountChaptersDocumentsAndFileSize()
        Dim FileName As String = Fresh("Vorlage.bme")
        ' The shipped empty e-book template serves as a known file: one root, no chapter and three
        ' documents.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "BookME", "Formatvorlagen", "E-Book (leer mit Anleitung).bme"), FileName)
        Finish(Open(FileName))
        Dim Started As IAsyncResult = Click(Function() Window.EigenschaftenToolStripMenuItem)
        Dim Text As String = Answer()
        Finish(Started)
        Assert.Contains("1 Einleitung", Text)
        Assert.Contains("0 Kapitel", Text)
        Assert.Contains("3 Dokument(e)", Text)
        ' The expected size is the length of the file's text, grouped with the same format string
        ' the dialog is expected to use.
        Assert.Contains("Dateigröße: " & Format(File.ReadAllText(FileName).Length, "##,###,###,##0") & " Bytes", Text)
        NewBook()
    End Sub

    <Fact>
    Public Sub ExitWithChangesAsksAndCancelKeepsTheWindow()
        NewBook()
        Dim Saved As String = File.ReadAllText(Cfg)
        ' Only the header line is left in the cfg, so finding [PfadDateien] afterwards proves the
        ' exit path wrote it.
        File.WriteAllText(Cfg, "Diese Datei darf nur vom Administrator geändert werden!")
        SaveIt = True
        Dim Started As IAsyncResult = Click(Function() Window.BeendenToolStripMenuItem)
        ' Cancel on the save prompt stops the exit, so the window stays open for the next tests.
        Assert.Contains("Aktuelle Änderungen speichern?", Answer("Cancel"))
        Finish(Started)
        Assert.True(Ui(Function() Window.Visible AndAlso Not Window.IsDisposed))
        ' The cfg is rewritten even though the close was cancelled.
        Assert.Contains("[PfadDateien]=" & PfadDateien & vbCrLf, File.ReadAllText(Cfg))
        ' Puts the saved settings back and clears SaveIt so later steps meet no save prompt.
        File.WriteAllText(Cfg, Saved)
        SaveIt = False
    End Sub

    <Fact>
    Public Sub AutosaveTickSavesTheNamedChangedBook()
        Dim FileName As String = Fresh("Auto.bme")
        NewBook()
        Ui(Sub()
               ' Set on the program's thread, where the timer tick reads them: a file name
               ' together with a change is what makes the tick save.
               Dateiname = FileName
               SaveIt = True
               Window.Timer1.Interval = 500
               Window.Timer1.Enabled = True
           End Sub)
        Dim Limit As Date = Date.Now.AddSeconds(20)
        ' Polls every 100 ms for up to 20 seconds until the tick has saved and cleared SaveIt.
        Do While SaveIt AndAlso Date.Now < Limit
            Threading.Thread.Sleep(100)
        Loop
        ' The timer is stopped so it cannot save again while later tests run.
        Ui(Sub() Window.Timer1.Enabled = False)
        Assert.False(SaveIt)
        ' A saved book starts with the BookME47 header, while the old-format file above used
        ' BookME40.
        Assert.StartsWith("BookME47", File.ReadAllText(FileName))
        NewBook()
    End Sub

    <Fact>
    Public Sub ReadIniTakesEachKeyAndFallsBackToStandardOnABadLine()
        Dim Saved As String = File.ReadAllText(Cfg)
        ' ReadIni is private, so it is invoked by reflection on the program's thread.
        Dim ReadIni As Action = Sub() Ui(Sub() GetType(frmMain).GetMethod("ReadIni", Hidden).Invoke(Window, Nothing))
        Try
            File.WriteAllText(Cfg, String.Join(vbCrLf, "Diese Datei darf nur vom Administrator geändert werden!",
                "[Kapitelvorlage]=K.htm", "[Dokumentenvorlage]=D.htm", "[PfadVorlagen]=" & Folder & "/v/",
                "[Autor]=", "[Minuten]=7", "[Standardschrift]=25", "[KopieAnlegen]=0", "[License]=LZ12", "[StoreOptions]=1"))
            ReadIni()
            ' An empty Autor falls back to the user name, Standardschrift 25 is read as "26", and
            ' the licence comes back empty although LZ12 was written.
            Assert.Equal({"K.htm", "D.htm", Folder & "/v/", Environment.UserName, "7", "26", ""},
                         {Kapitelvorlage, Dokumentenvorlage, PfadVorlagen, Autor, Minuten, Standardschrift, Lizenz})
            Assert.Equal(0, KopieAnlegen)
            ' One malformed line, "kurz", makes ReadIni fall back to the standard values, even for
            ' keys it read before that line.
            File.WriteAllText(Cfg, "Kopf" & vbCrLf & "[Minuten]=9" & vbCrLf & "kurz")
            ReadIni()
            ' Minuten=9 comes before the bad line, yet ends as "0".
            Assert.Equal("0", Minuten)
            Assert.Equal(Path.GetDirectoryName(GetType(frmMain).Assembly.Location) & "\Data\Formatvorlagen\", PfadVorlagen)
            ' CheckChangeRoot given "/" and the work folder returns the work folder.
            Assert.Equal(Folder & "/", Ui(Function() GetType(frmMain).GetMethod("CheckChangeRoot", Hidden).Invoke(Window, {"/", Folder & "/"})))
        Finally
            ' Restores the settings and reads them again so later tests see the original values.
            File.WriteAllText(Cfg, Saved)
            ReadIni()
        End Try
    End Sub

    <Fact>
    Public Sub TextToHexAndBack()
        ' Each character becomes two upper-case hex signs: "geheim", 6 characters, gives 12.
        Assert.Equal("67656865696D", TextToHex("geheim"))
        Assert.Equal("geheim", HexToText("67656865696D"))
        Assert.Equal(Chr(0), HexToText(""))
    End Sub
End Class
