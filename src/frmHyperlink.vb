''' <summary>
''' Dialog that turns the selection in the editable document of frmMain.WebBrowser1 into a
''' hyperlink, either to one of the document's own "bookme_anchor" anchors or to a URL whose scheme
''' is picked in ComboTyp. On load it collects the anchors, reads the HTML of the current selection
''' and preselects the matching type, anchor or address. Each change of ComboTyp rewrites the scheme
''' prefix in Dateiname and swaps that text box with the anchor list, which sits on the same spot.
''' OK removes any existing link first and then runs CreateLink with the text, and the form closes
''' on every OK or cancel path.
''' </summary>
Friend Class frmHyperlink
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Scheme prefix of the type chosen in ComboTyp, empty in anchor mode; the browse button puts
	''' it in front of the chosen file path.
	''' </summary>
	Private DateiTyp As String
	''' <summary>
	''' Holds "#" plus each anchor name, at the same index as the caption that ComboAnker shows for
	''' it, so a combo index picks the link target here.
	''' </summary>
	Private AnkerName() As String

    Private Sub AbbrechenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AbbrechenButton.Click
        Close()
	End Sub

    ''' <summary>
    ''' Index 0 is anchor mode and shows ComboAnker in place of the text box; indexes 1 to 9 put
    ''' their prefix into Dateiname and keep whatever follows the old scheme.
    ''' </summary>
    Private Sub ComboTyp_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboTyp.SelectedIndexChanged
        On Error Resume Next
        Select Case ComboTyp.SelectedIndex
            Case 0
                DateiTyp = ""
                ComboAnker.Visible = True
                Dateiname.Visible = False
                DurchsuchenButton.Enabled = False
                ' OK is enabled only when there is an anchor to choose.
                If ComboAnker.Items.Count > 0 Then
                    ComboAnker.SelectedIndex = 0
                    OKButton.Enabled = True
                Else
                    OKButton.Enabled = False
                End If
                Exit Sub
            Case 1
                DateiTyp = "file://"
            Case 2
                DateiTyp = "ftp://"
            Case 3
                DateiTyp = "gopher://"
            Case 4
                DateiTyp = "http://"
            Case 5
                DateiTyp = "https://"
            Case 6
                DateiTyp = "mailto:"
            Case 7
                DateiTyp = "news:"
            Case 8
                DateiTyp = "telnet://"
            Case 9
                DateiTyp = "wais://"
        End Select

        ComboAnker.Visible = False
        Dateiname.Visible = True
        DurchsuchenButton.Enabled = True
        OKButton.Enabled = True
        Dim Pos As Integer
        ' A leftover anchor target is useless as a URL, so it is dropped before the new prefix
        ' goes in.
        If Dateiname.Text.StartsWith("#bookme_anchor") Then
            Dateiname.Text = ""
        End If
        If Dateiname.Text.Length = 0 Then
            Dateiname.Text = DateiTyp
        Else
            Pos = InStr(Dateiname.Text, ":")
            If Pos > 0 Then
                Dim SlashPos As Integer
                SlashPos = InStr(Pos, Dateiname.Text, "//")
                If SlashPos > 0 Then
                    Dateiname.Text = DateiTyp & Mid(Dateiname.Text, SlashPos + 2)
                Else
                    Dateiname.Text = DateiTyp & Mid(Dateiname.Text, Pos + 1)
                End If
                ' Selects everything after the prefix, so typing replaces only the address.
                Dateiname.SelectionStart = Len(DateiTyp)
                Dateiname.SelectionLength = Len(Dateiname.Text)
            Else
                Dateiname.Text = DateiTyp & Dateiname.Text
                Dateiname.SelectionStart = 0
                Dateiname.SelectionLength = Len(Dateiname.Text)
            End If
        End If
        If Dateiname.Visible = True Then Dateiname.Focus()
    End Sub

    ''' <summary>
    ''' Enter in the text box acts like OK, and Escape acts like cancel.
    ''' </summary>
    Private Sub Dateiname_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Dateiname.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Escape Then
            AbbrechenButton_Click(AbbrechenButton, New System.EventArgs())
        ElseIf KeyCode = System.Windows.Forms.Keys.Enter Then
            OKButton_Click(OKButton, New System.EventArgs())
        End If
    End Sub

    Private Sub DurchsuchenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DurchsuchenButton.Click
        On Error Resume Next
        ' The open dialog belongs to frmMain and is shared, so every property is set again before
        ' each use.
        With frmMain.OpenFileDialog1
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "bme"
            .DereferenceLinks = True
            .Filter = "Alle Dateien (*.*)|*.*"
            .Multiselect = False
            .RestoreDirectory = True
            .ShowHelp = False
            .ShowReadOnly = False
            .ReadOnlyChecked = False
            .Title = "Durchsuchen"
            .FileName = ""
            .ValidateNames = True
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dateiname.Text = DateiTyp & .FileName
            End If
        End With
        Dateiname.SelectionStart = 0
        Dateiname.SelectionLength = Len(Dateiname.Text)
        Dateiname.Focus()
    End Sub

    Private Sub frmHyperlink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Dim SelRange As Object, StPos As Integer, AnchorString As String
        Dim Zaehler As Integer = 0
        ' Lists the anchors again on each load, and puts ComboAnker at the location and width of
        ' Dateiname so that the two can be switched through Visible alone.
        ComboAnker.Items.Clear()
        ComboAnker.SetBounds(Dateiname.Location.X, Dateiname.Location.Y, Dateiname.Width, ComboAnker.Height)
        Dim n As Integer = frmMain.WebBrowser1.Document.GetElementsByTagName("A").Count()
        Dim element As HtmlElement
        Dim c As HtmlElementCollection
        Dim AName As String
        If n > 0 Then
            c = frmMain.WebBrowser1.Document.GetElementsByTagName("A")
            For Each element In c
                AName = element.GetAttribute("name")
                If Not AName Is Nothing And AName.Length <> 0 Then
                    ' Only anchors whose name starts with "bookme_anchor", in any case, are
                    ' offered; the combo shows their inner text, and AnkerName grows one slot at a
                    ' time in step.
                    If AName.ToLower.StartsWith("bookme_anchor") Then
                        ComboAnker.Items.Add(element.GetAttribute("innertext"))
                        ReDim Preserve AnkerName(Zaehler)
                        AnkerName(Zaehler) = "#" & AName
                        Zaehler = Zaehler + 1
                    End If
                End If
            Next
        End If
        ' The form is shown and painted before the selection is read and the controls are preset.
        MyBase.Show()
        Refresh()

        ' Unlink is disabled when the selection is not on a link, so a fresh link starts on the
        ' first anchor if there is one, otherwise on file.
        If frmMain.WebBrowser1.Document.DomDocument.queryCommandEnabled("Unlink") = False Then
            If ComboAnker.Items.Count > 0 Then
                ComboTyp.SelectedIndex = 0
                ComboAnker.SelectedIndex = 0
            Else
                ComboTyp.SelectedIndex = 1
            End If
        Else
            AnchorString = ""
            SelRange = frmMain.WebBrowser1.Document.DomDocument.selection.createRange
            ' A selection on an anchor link has HTML such as <A href="#bookme_anchor3">text</A>;
            ' the text between the first and the last double quote, "#bookme_anchor3", is the
            ' target, and its index in AnkerName picks the combo entry.
            StPos = InStr(SelRange.HTMLText, """" & "#bookme_anchor")
            If StPos > 0 Then
                StPos = InStr(SelRange.HTMLText, """")
                If StPos > 0 Then
                    n = InStrRev(SelRange.HTMLText, """")
                    If n > StPos + 1 Then AnchorString = Mid(SelRange.HTMLText, StPos + 1, n - StPos - 1)
                End If
                If AnchorString.Length > 0 And ComboAnker.Items.Count > 0 Then
                    ComboTyp.SelectedIndex = 0
                    StPos = Array.IndexOf(AnkerName, AnchorString)
                    If StPos > -1 Then
                        ComboAnker.SelectedIndex = StPos
                    Else
                        ' A target that is not in the list falls back to the first anchor.
                        ComboAnker.SelectedIndex = 0
                    End If
                Else
                    Dateiname.Text = ""
                    ComboTyp.SelectedIndex = 1
                End If
            Else
                ' Any other link: the href between the first and last quote is copied to Dateiname
                ' before the type is chosen, so the change handler keeps the address and only
                ' normalises the prefix.
                StPos = InStr(SelRange.HTMLText, """")
                If StPos > 0 Then
                    n = InStrRev(SelRange.HTMLText, """")
                    If n > StPos + 1 Then
                        Dateiname.Text = Mid(SelRange.HTMLText, StPos + 1, n - StPos - 1)
                    Else
                        Dateiname.Text = ""
                    End If
                Else
                    Dateiname.Text = ""
                End If
                ' Matches the first five characters of the address, which is why ftp is tested as
                ' "ftp:/"; unknown schemes fall back to anchor mode.
                Select Case Strings.Left(Dateiname.Text, 5)
                    Case "file:"
                        ComboTyp.SelectedIndex = 1
                    Case "ftp:/"
                        ComboTyp.SelectedIndex = 2
                    Case "gophe"
                        ComboTyp.SelectedIndex = 3
                    Case "http:"
                        ComboTyp.SelectedIndex = 4
                    Case "https"
                        ComboTyp.SelectedIndex = 5
                    Case "mailt"
                        ComboTyp.SelectedIndex = 6
                    Case "news:"
                        ComboTyp.SelectedIndex = 7
                    Case "telne"
                        ComboTyp.SelectedIndex = 8
                    Case "wais:"
                        ComboTyp.SelectedIndex = 9
                    Case Else
                        ComboTyp.SelectedIndex = 0
                End Select
            End If
        End If
        If Vordergrund = 1 Then
            TopMost = True
        Else
            TopMost = False
        End If
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        On Error Resume Next
        Select Case ComboTyp.SelectedIndex
            Case 0
                ' In anchor mode the target comes from AnkerName at the selected combo index, and
                ' only if it starts with "#bookme_anchor".
                If AnkerName.Length > 0 Then
                    If ComboAnker.SelectedIndex > -1 Then
                        If AnkerName(ComboAnker.SelectedIndex).StartsWith("#bookme_anchor") Then
                            Dateiname.Text = AnkerName(ComboAnker.SelectedIndex)
                        End If
                    End If
                Else
                    Dateiname.Text = ""
                End If
            Case 1
                If Dateiname.Text = "file://" Or Dateiname.Text.Length < 11 Then
                    Dateiname.Text = ""
                End If
            Case 2
                If Dateiname.Text = "ftp://" Or Dateiname.Text.Length < 12 Then
                    Dateiname.Text = ""
                End If
            Case 3
                If Dateiname.Text = "gopher://" Or Dateiname.Text.Length < 15 Then
                    Dateiname.Text = ""
                End If
            Case 4
                If Dateiname.Text = "http://" Or Dateiname.Text.Length < 15 Then
                    Dateiname.Text = ""
                End If
            Case 5
                If Dateiname.Text = "https://" Or Dateiname.Text.Length < 16 Then
                    Dateiname.Text = ""
                End If
            Case 6
                If Dateiname.Text = "mailto:" Or Dateiname.Text.Length < 13 Then
                    Dateiname.Text = ""
                End If
            Case 7
                If Dateiname.Text = "news:" Or Dateiname.Text.Length < 13 Then
                    Dateiname.Text = ""
                End If
            Case 8
                If Dateiname.Text = "telnet://" Or Dateiname.Text.Length < 15 Then
                    Dateiname.Text = ""
                End If
            Case 9
                If Dateiname.Text = "wais://" Or Dateiname.Text.Length < 13 Then
                    Dateiname.Text = ""
                End If
        End Select
        Dim CmdEnabled As Boolean
        ' With empty text no command runs and the form just closes.
        If Dateiname.Text.Length > 0 Then
            Dateiname.SelectionStart = 0
            ' An existing link is removed first, so the new CreateLink replaces it instead of
            ' nesting inside it.
            CmdEnabled = frmMain.WebBrowser1.Document.DomDocument.queryCommandEnabled("Unlink")
            If CmdEnabled = False Then
                CmdEnabled = frmMain.WebBrowser1.Document.DomDocument.queryCommandEnabled("CreateLink")
                If CmdEnabled = True Then
                    frmMain.WebBrowser1.Document.ExecCommand("CreateLink", False, Dateiname.Text)
                    ' DoEvents keeps messages flowing until the browser reports Complete again
                    ' after the edit command.
                    While frmMain.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                End If
            Else
                CmdEnabled = frmMain.WebBrowser1.Document.DomDocument.queryCommandEnabled("Unlink")
                If CmdEnabled = True Then
                    frmMain.WebBrowser1.Document.ExecCommand("Unlink", False, Nothing)
                    While frmMain.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                End If
                CmdEnabled = frmMain.WebBrowser1.Document.DomDocument.queryCommandEnabled("CreateLink")
                If CmdEnabled = True Then
                    frmMain.WebBrowser1.Document.ExecCommand("CreateLink", False, Dateiname.Text)
                    While frmMain.WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                End If
            End If
        End If
        Close()
    End Sub

    ''' <summary>
    ''' Escape while OK has focus cancels as well, since Dateiname_KeyDown only sees keys in the
    ''' text box.
    ''' </summary>
    Private Sub OKButton_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles OKButton.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then AbbrechenButton_Click(AbbrechenButton, New System.EventArgs())
    End Sub

End Class
