' Lets the user choose an export format and a target path, or the path of a CHM compiler. On load,
' the format list is filled, the compiler path is probed and a blank page is loaded into the
' browser. The MHT and EPUB entries are added only when their conditions hold. The Browse button
' reuses frmMain's file dialog, takes its filter from the selected list entry, and writes the
' chosen path back into PfadundDatei with an extension that fits the format. When Weiter is 2, the
' button picks the compiler instead of a target file, and load sets Weiter to 1.
Partial Friend Class frmExportieren
	Inherits System.Windows.Forms.Form
	
	Private Sub DurchsuchenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DurchsuchenButton.Click
        On Error Resume Next
        ' Every option is set here because the dialog belongs to frmMain and keeps whatever
        ' another use left in it.
        With frmMain.OpenFileDialog1
            ' The existence checks are off so that a new, not yet existing export file can be
            ' named.
            .CheckFileExists = False
            .CheckPathExists = False
            .DefaultExt = "bme"
            .DereferenceLinks = True
            .Multiselect = False
            .RestoreDirectory = True
            .ShowHelp = False
            .ShowReadOnly = False
            .ReadOnlyChecked = False
            .Title = "Durchsuchen"
            .FileName = PfadundDatei.Text
            .ValidateNames = True
            If Weiter = 2 Then
                .Filter = "Programme (*.exe)|*.exe"
            Else
                ' The last five characters of the entry are the key. "ANSI Text (TXT)" gives
                ' "(TXT)", and "E-Book (EPUB)" gives "EPUB)" because "(EPUB)" is six characters
                ' long.
                Select Case Strings.Right(DateiformatListe.SelectedItem, 5)
                    Case "(BME)" : .Filter = "BookME-Dateien (*.bme)|*.bme"
                    Case "(HTM)" : .Filter = "Hypertext Markup Language (*.htm; *.html)|*.htm*"
                    Case "(TXT)" : .Filter = "ANSI Text (*.txt)|*.txt"
                    Case "(CHM)" : .Filter = "Kompilierte HTML-Hilfedatei (*.chm)|*.chm"
                    Case "(MHT)" : .Filter = "Web-Archiv (*.mht)|*.mht"
                    Case "(ZIP)" : .Filter = "Zip-Archiv (*.zip)|*.zip" 'Freigegeben
                    Case "EPUB)" : .Filter = "epub-Dateien (*.epub)|*.epub" 'Freigegeben
                End Select
            End If
            ' On Cancel, FileName still holds the text prefilled above, so the field is cleared
            ' only when that name is empty.
            If .ShowDialog = DialogResult.Cancel Or .FileName.Length = 0 Then 'Wenn abgebrochen wird...
                If .FileName.Length = 0 Then PfadundDatei.Text = ""
            Else 'Wenn kein Abbruch erfolgt
                If Weiter = 2 Then
                    ' In compiler mode, a name that does not contain "hhc.exe" empties the field
                    ' rather than keeping a wrong program.
                    If .FileName.Contains("hhc.exe") Then
                        PfadundDatei.Text = .FileName
                    Else
                        PfadundDatei.Text = ""
                    End If
                ElseIf InStr(.FileName, ".") = 0 Then 'Wenn keine Endung da ist
                    Select Case Strings.Right(DateiformatListe.SelectedItem, 5)
                        Case "(BME)" : PfadundDatei.Text = .FileName & ".bme"
                        Case "(HTM)" : PfadundDatei.Text = .FileName & ".htm"
                        Case "(TXT)" : PfadundDatei.Text = .FileName & ".txt"
                        Case "(CHM)" : PfadundDatei.Text = .FileName & ".chm"
                        Case "(MHT)" : PfadundDatei.Text = .FileName & ".mht"
                        Case "(ZIP)" : PfadundDatei.Text = .FileName & ".zip" 'Freigegeben
                        Case "EPUB)" : PfadundDatei.Text = .FileName & ".epub" 'Freigegeben
                    End Select
                Else 'Wenn eine Endung da ist
                    Select Case Strings.Right(DateiformatListe.SelectedItem, 5)
                        ' The file name's extension is replaced whatever its length, or added
                        ' where only a folder name holds the dot. For example, "buch.txt" becomes
                        ' "buch.bme" and "buch.html" becomes "buch.htm".
                        Case "(BME)" : If Strings.Right(.FileName, 4) <> ".bme" Then .FileName = IO.Path.ChangeExtension(.FileName, ".bme")
                        Case "(HTM)" : If Strings.Right(.FileName, 4) <> ".htm" Then .FileName = IO.Path.ChangeExtension(.FileName, ".htm")
                        Case "(TXT)" : If Strings.Right(.FileName, 4) <> ".txt" Then .FileName = IO.Path.ChangeExtension(.FileName, ".txt")
                        Case "(CHM)" : If Strings.Right(.FileName, 4) <> ".chm" Then .FileName = IO.Path.ChangeExtension(.FileName, ".chm")
                        Case "(MHT)" : If Strings.Right(.FileName, 4) <> ".mht" Then .FileName = IO.Path.ChangeExtension(.FileName, ".mht")
                        Case "(ZIP)" : If Strings.Right(.FileName, 4) <> ".zip" Then .FileName = IO.Path.ChangeExtension(.FileName, ".zip") 'Freigegeben
                        ' Five characters are checked for ".epub". For example, "buch.txt" becomes
                        ' "buch.epub".
                        Case "EPUB)" : If Strings.Right(.FileName, 5) <> ".epub" Then .FileName = IO.Path.ChangeExtension(.FileName, ".epub") 'Freigegeben
                    End Select
                    PfadundDatei.Text = .FileName
                End If
            End If
        End With
	End Sub
	
	Private Sub frmExportieren_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The form height is derived from the bottom of the Cancel button plus a 52-pixel margin.
        Height = AbbrechenButton.Location.Y + AbbrechenButton.Height + 52

        ' Load always starts in target-file mode, so the Browse button uses the format filters.
        Weiter = 1
        DateiformatListe.Top = 48
        DateiformatListe.Height = 140
        DateiformatListe.Items.Clear()
        DateiformatListe.Items.Add("BookME-Datei (BME)")
        DateiformatListe.Items.Add("Hypertext Markup Language (HTM)")
        DateiformatListe.Items.Add("ANSI Text (TXT)")
        DateiformatListe.Items.Add("Kompilierte HTML-Hilfedatei (CHM)")
        DateiformatListe.Items.Add("Komprimiertes HTML-Archiv mit allen Dateien (ZIP)") 'Freigegeben
        ' A compiler path that is already known is kept. Otherwise the 64-bit Program Files folder
        ' is tried first, then the same folder with " (x86)" appended.
        If PfadCHMCompiler = "" Then
            If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\HTML Help Workshop\hhc.exe") = True Then
                PfadCHMCompiler = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\HTML Help Workshop\hhc.exe"
            ElseIf My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\HTML Help Workshop\hhc.exe") = True Then
                PfadCHMCompiler = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\HTML Help Workshop\hhc.exe"
            End If
        End If
        ' MHT is offered only when inetcomm.dll exists in the system folder. The list positions
        ' after the fixed five entries therefore depend on this check and the EPUB one below.
        If My.Computer.FileSystem.FileExists(Environment.GetFolderPath(Environment.SpecialFolder.System) & "\inetcomm.dll") = True Then
            DateiformatListe.Items.Add("Web-Archiv (MHT)")
        End If
        If epubVorlage = 1 Then DateiformatListe.Items.Add("E-Book (EPUB)") 'Freigegeben
        Label3.Visible = False
        ' The loop pumps messages with DoEvents until the blank page reports Complete, so load
        ' does not go on before the browser is ready.
        WebBrowser1.Navigate("about:BLANK")
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents()
        End While
        ' ZeigeFelder runs after the list is filled and the browser is ready.
        ZeigeFelder()
        ' TopMost follows the Vordergrund setting, which is 1 for topmost.
        If Vordergrund = 1 Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub
End Class
