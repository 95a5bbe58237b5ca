Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

''' <summary>Options, tip of the day, help, info, licence and update check.</summary>
<Collection("BookME")>
Public Class OptionsTests
    ''' <summary>
    ''' The same settings file the program reads at start; Apply and OK write it.
    ''' </summary>
    Private ReadOnly CfgPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App", "AppInfo", "BookME4Portable.cfg")

    Public Sub New()
        ' AppHost.Start runs before each test on a fresh instance of this class.
        AppHost.Start()
    End Sub

    <Fact>
    Public Sub OptionsApplyAndOkWriteTheCfgThatTheStartReadsAndCancelChangesNothing()
        ' The dialog is modal, so the menu click runs as an unfinished step and Finish waits until
        ' the dialog is closed.
        Dim Shown = UiAsync(Sub() Window.OptionenToolStripMenuItem.PerformClick())
        Dim Dlg = CType(WaitForm("frmOptionen"), frmOptionen)
        ' Selecting each of the seven list entries shows its page title in Frame2; only the
        ' Dokument and Kapitel pages show the browser, and it must hold a page with a body.
        Assert.Equal({"Programmstart", "Automation", "Vorlagen", "Dokument:True", "Kapitel:True", "Pfade", "Oberfläche"},
            Ui(Function() Enumerable.Range(0, 7).Select(Function(i)
                                                          Dlg.ListBox1.SelectedIndex = i
                                                          Return Dlg.Frame2.Text & If(Dlg.WebBrowser1.Visible, ":" & Dlg.WebBrowser1.DocumentText.Contains("<body"), "")
                                                      End Function).ToArray()))
        ' Kept so the template chosen below can be put back at the end.
        Dim Template = Dokumentenvorlage
        Ui(Sub() Dlg.ListBox1.SelectedIndex = 3)
        ' The template button opens a file dialog titled "Vorlage öffnen"; only the file name, not
        ' its folder, shows in Label4 and goes into the cfg.
        ChooseFile("Vorlage öffnen", Path.Combine(PfadVorlagen, "Dokumentenvorlage 3.htm"), Sub() Dlg.VorlageButton.PerformClick())
        Assert.Equal("Dokumentenvorlage 3.htm", Ui(Function() Dlg.Label4.Text))
        Ui(Sub()
               Dlg.CheckBox5.Checked = True
               Dlg.CheckBox6.Checked = False
               Dlg.ListBox1.SelectedIndex = 1
               Dlg.ComboBox1.SelectedIndex = 3
               Dlg.ComboBox3.SelectedIndex = 4
               ' CheckBox5 sets TopMost, unchecking CheckBox6 hides tree lines, ComboBox1 index 3
               ' sets autosave to 15 minutes and ComboBox3 index 4 picks FontSizes(4) for blank
               ' pages.
               Dlg.ApplyButton.PerformClick()
           End Sub)
        Assert.Equal({False, True, True}, Ui(Function() {Window.TreeView1.ShowLines, Window.TopMost, Window.Timer1.Enabled}))
        ' Fifteen minutes of 60,000 ms each give the interval of 900,000.
        Assert.Equal(900000, Ui(Function() Window.Timer1.Interval))
        Assert.Contains("font-size:" & FontSizes(4) & "pt", LeereSeite)
        Dim Written = File.ReadAllText(CfgPath)
        ' Apply writes the cfg at once, without closing the dialog.
        Assert.Contains("[TreeLines]=0" & vbCrLf, Written)
        Assert.Contains("[Minuten]=15" & vbCrLf, Written)
        Assert.Contains("[Dokumentenvorlage]=Dokumentenvorlage 3.htm" & vbCrLf, Written)
        Ui(Sub()
               Dlg.CheckBox6.Checked = True
               ' Cancel after Apply undoes nothing already applied and writes nothing new:
               ' CheckBox6 was checked again, yet the cfg and TreeLines stay as Apply left them.
               Dlg.AbbrechenButton.PerformClick()
           End Sub)
        Finish(Shown)
        Assert.Equal(Written, File.ReadAllText(CfgPath))
        Assert.Equal(0S, TreeLines)

        ' The next start reads what was written.
        TreeLines = 1 : Vordergrund = 0 : Minuten = "0"
        Ui(Sub() CallPrivate("ReadIni"))
        Assert.Equal({"0", "1", "15"}, {TreeLines.ToString(), Vordergrund.ToString(), Minuten})

        Shown = UiAsync(Sub() Window.OptionenToolStripMenuItem.PerformClick())
        Dlg = CType(WaitForm("frmOptionen"), frmOptionen)
        Ui(Sub()
               Dlg.CheckBox5.Checked = False
               Dlg.CheckBox6.Checked = True
               Dlg.ListBox1.SelectedIndex = 1
               ' ComboBox1 index 0 turns autosave off, which shows as a disabled timer.
               Dlg.ComboBox1.SelectedIndex = 0
               Dlg.ComboBox3.SelectedIndex = 1
               ' OK applies and writes like Apply and then closes the dialog.
               Dlg.OKButton.PerformClick()
           End Sub)
        Finish(Shown)
        Assert.Equal({True, False, False}, Ui(Function() {Window.TreeView1.ShowLines, Window.TopMost, Window.Timer1.Enabled}))
        Assert.Contains("[TreeLines]=1" & vbCrLf, File.ReadAllText(CfgPath))
        Dokumentenvorlage = Template
        ' Writes the earlier document template back into the cfg for later tests.
        Ui(Sub() WriteIni())
    End Sub

    <Fact>
    Public Sub TipOfTheDayShowsTipsFromTheFileAndItsCheckBoxSetsShowAtStartup()
        ' The shown tip text must equal one whole line of BookME.tip, both at first and after
        ' cmdNextTip.
        Dim Tips = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BookME.tip"))
        ShowAtStartup = 0
        Dim Shown = UiAsync(Sub() Window.TippDesTagesToolStripMenuItem.PerformClick())
        Dim Tip = CType(WaitForm("frmTip"), frmTip)
        Assert.Contains(Ui(Function() Tip.lblTipText.Text), Tips)
        Assert.Contains(Ui(Function()
                               Tip.cmdNextTip.PerformClick()
                               Return Tip.lblTipText.Text
                           End Function), Tips)
        Ui(Sub()
               ' Checking the box and closing sets ShowAtStartup to 1, which is reset afterwards
               ' so later tests start with 0.
               Tip.chkLoadTipsAtStartup.Checked = True
               Tip.cmdClose.PerformClick()
           End Sub)
        Finish(Shown)
        Assert.Equal(1S, ShowAtStartup)
        ShowAtStartup = 0
    End Sub

    <Fact>
    Public Sub HelpWebAndLogoEndInTheCodesMessageWithoutADesktopHandler()
        ' The test expects each action to fail and report it: the help file is not found and the
        ' browser does not start.
        Assert.Contains("'BookME.chm' befindet sich nicht im Programmordner", Ask(Sub() Window.InhaltToolStripMenuItem.PerformClick()))
        Assert.Contains("Internet-Browser konnte nicht gestartet werden", Ask(Sub() Window.BookMEImWebToolStripMenuItem.PerformClick()))
        ' Control.OnClick is protected, so the logo's click is raised through reflection.
        Assert.Contains("Internet-Browser konnte nicht gestartet werden",
            Ask(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window.PictureBox1, {EventArgs.Empty})))
    End Sub

    <Fact>
    Public Sub InfoShowsNameVersionAndLicenceLine()
        Dim Shown = UiAsync(Sub() Window.InfoToolStripMenuItem.PerformClick())
        Dim Box = CType(WaitForm("frmAboutBox"), frmAboutBox)
        ' Without a licence the about box shows "Nicht lizensiert".
        Assert.Equal({"BookME", "Version 4.9.1.0", "Nicht lizensiert"}, Ui(Function() {Box.LabelProductName.Text, Box.LabelVersion.Text, Box.LabelLicense.Text}))
        Ui(Sub() Box.OKButton.PerformClick())
        Finish(Shown)
    End Sub

    <Fact>
    Public Sub LicenceRefusesAMissingLicenceFileAndAFileWithoutLicence()
        ' A licence named in the cfg whose file is missing: the start reads it, LizenzImportieren
        ' refuses it and the cfg loses the [License] line.
        File.AppendAllText(CfgPath, vbCrLf & "[License]=LZ0123456789ABCDEF.bmk")
        Ui(Sub() CallPrivate("ReadIni"))
        ' This longer .bmk name survives ReadIni unchanged.
        Assert.Equal("LZ0123456789ABCDEF.bmk", Lizenz)
        Assert.Contains("Die Lizenz 'LZ0123456789ABCDEF.bmk' wurde nicht gefunden", Ask(Sub() CallPrivate("LizenzImportieren")))
        ' The refusal clears Lizenz and rewrites the cfg without the line.
        Assert.Equal("", Lizenz)
        Assert.DoesNotContain("[License]", File.ReadAllText(CfgPath))

        ' A chosen file that holds no licence.
        Dim Chosen = Path.Combine(Folder, "Keine Lizenz.bmk")
        File.WriteAllText(Chosen, "Dies ist keine Lizenz.")
        ' The label is emptied first, so the check below shows the import wrote "Nicht lizensiert"
        ' into it again.
        Ui(Sub() WindowsApplication1.My.MyProject.Forms.frmAboutBox.LabelLicense.Text = "")
        ChooseFile("Lizenzdatei", Chosen, Sub() Window.LizenzToolStripMenuItem.PerformClick())
        Assert.Equal("Nicht lizensiert", Ui(Function() WindowsApplication1.My.MyProject.Forms.frmAboutBox.LabelLicense.Text))
        ' After the refused file the Lizenz menu entry is still available.
        Assert.True(Ui(Function() Window.LizenzToolStripMenuItem.Available))
        Lizenz = ""
        ' Clears the licence in memory and in the cfg for later tests.
        Ui(Sub() WriteIni())
        ' Removes any file of the chosen name from App/AppInfo so later runs find none there.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App", "AppInfo", "Keine Lizenz.bmk"))
    End Sub

    <Fact>
    Public Sub UpdateCheckAnswersOwnVersionNewVersionAndNoServer()
        ' The default proxy is process-wide and CheckVersion replaces it, so it is put back in
        ' Finally even when an assertion fails.
        Dim Proxy = WebRequest.DefaultWebProxy
        Try
            ' Served text equal to the program's own version yields no message at all.
            Assert.Equal("", CheckVersion("4.9.1.0"))
            ' A higher version yields the question about the new version.
            Assert.Contains("Es ist eine neue Version des Programms verfügbar.", CheckVersion("5.0.0.0"))
            ' Without a server the check reports that no update check is possible.
            Assert.Contains("Keine Überprüfung auf Programm-Update möglich.", CheckVersion(Nothing))
        Finally
            WebRequest.DefaultWebProxy = Proxy
        End Try
    End Sub

    ''' <summary>
    ''' Runs VersionPruefen against an update server on loopback that serves Served once (Nothing:
    ''' no server), as the program's proxy; returns the message it showed, or "" for none.
    ''' </summary>
    Private Function CheckVersion(Served As String) As String
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint for the
        ' proxy.
        Dim Server As New TcpListener(IPAddress.Loopback, 0)
        Server.Start()
        ' Requests that use the default proxy now go to the listener, whatever address
        ' VersionPruefen names.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(Server.LocalEndpoint, IPEndPoint).Port)
        If Served Is Nothing Then
            ' Stopping the listener leaves the port closed, so the request fails as with an
            ' unreachable server.
            Server.Stop()
        Else
            Threading.Tasks.Task.Run(Sub()
                                         Using Client = Server.AcceptTcpClient(), Stream = Client.GetStream()
                                             Dim Reader As New StreamReader(Stream)
                                             ' Reads the request up to the blank line that ends
                                             ' its headers; a body, if any, is not read.
                                             Do Until Reader.ReadLine() = "" : Loop
                                             ' Served is ASCII, so its length in characters is its
                                             ' Content-Length in bytes; with HTTP/1.0 and
                                             ' Connection: close the reply ends when the stream
                                             ' closes.
                                             Dim Bytes = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & Served.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & Served)
                                             Stream.Write(Bytes, 0, Bytes.Length)
                                         End Using
                                     End Sub)
        End If
        Dim Started = UiAsync(Sub() CallPrivate("VersionPruefen"))
        ' The UI thread runs this empty step once VersionPruefen has ended or while its MsgBox waits.
        Ui(Function() 0)
        ' When the step is still running a message box is waiting: the no-server error is closed
        ' with OK, the new-version question answered with No.
        Dim Message = If(Started.IsCompleted, "", Answer(If(Served Is Nothing, "OK", "No")))
        Finish(Started)
        ' Stops the listener in the served case too, after its one answer.
        Server.Stop()
        Return Message
    End Function

    ''' <summary>Starts a step that opens frmMain.OpenFileDialog1 (Mono's dialog titled Title) and chooses FileName in it.</summary>
    Private Sub ChooseFile(Title As String, FileName As String, Action As Action)
        Dim Started = UiAsync(Action)
        AppHost.ChooseFile(Title, FileName)
        Finish(Started)
    End Sub

    ''' <summary>Starts a step that shows a MsgBox, clicks OK and returns its text.</summary>
    Private Function Ask(Action As Action) As String
        Dim Started = UiAsync(Action)
        Dim Message = Answer("OK")
        Finish(Started)
        Return Message
    End Function

    Private Sub CallPrivate(Name As String)
        ' Every call here is made inside Ui or Ask, so the private method runs on the program's
        ' thread.
        GetType(frmMain).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window, Nothing)
    End Sub
End Class
