' Lets the user edit program settings on pages chosen through ListBox1, working on private copies
' (the Zw fields) that frmOptionen_Load fills from the shared settings variables. ZeigeFelder
' builds each page by moving, relabelling, showing and hiding one shared set of controls. Because
' of this, the change handlers use ListBox1.SelectedIndex or Frame2.Text to decide which copy an
' edit belongs to. On the template pages an HTML file is read, its placeholders are filled and the
' result is previewed in WebBrowser1. ApplyButton_Click copies the working values back, saves them
' with WriteIni and applies them to frmMain at once; OKButton_Click does the same and closes,
' while AbbrechenButton_Click and the Escape key close without copying anything.
Option Strict Off
Option Explicit On
''' <summary>
''' Both OK and Cancel close and dispose the form, so any working values that were not applied are
''' dropped with it.
''' </summary>
Friend Class frmOptionen
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Working copies of the string settings, filled in frmOptionen_Load and written back only by
	''' ApplyButton_Click. ZwSchrift holds two digits: the first is the 1-based size entry
	''' (ComboBox3 index plus one), the second is the font name index (ComboBox2 index). So "32"
	''' means FontSizes(2) with FontNames(2). ZwKapVorlage and ZwDokVorlage hold a bare file name or
	''' the marker "Keine ausgewählt".
	''' </summary>
	Private ZwKapVorlage As String
	Private ZwDokVorlage As String
	Private ZwPfadVorlagen As String
	Private ZwPfadBilder As String
	Private ZwPfadDateien As String
	Private ZwAutor As String
	''' <summary>
	''' ZwMinuten holds the Timer1 interval in minutes as text; Combobox1_SelectedIndexChanged sets
	''' it to one of the listed values.
	''' </summary>
	Private ZwMinuten As String
	Private ZwSchrift As String
	
	
	''' <summary>
	''' Copies every working value into the shared settings, saves them and applies them to frmMain
	''' without closing the dialog; OKButton_Click reuses it.
	''' </summary>
	Private Sub ApplyButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ApplyButton.Click
		'Über dieses Ereignis werden die folgenden Bindungen aktiv
		ShowAtStartup = CheckBox1.CheckState
		AutoLaden = CheckBox2.CheckState
		PgmUpdate = CheckBox3.CheckState
        Lesezeichen = CheckBox4.CheckState
        Vordergrund = CheckBox5.CheckState
        TreeLines = CheckBox6.CheckState
        KopieAnlegen = CheckBox7.CheckState

        ' The string settings come from the Zw copies, not from the controls, because the text and
        ' combo handlers have kept those copies current during editing.
        Kapitelvorlage = ZwKapVorlage
        Dokumentenvorlage = ZwDokVorlage
        PfadVorlagen = ZwPfadVorlagen
        PfadBilder = ZwPfadBilder
        PfadDateien = ZwPfadDateien
        Autor = ZwAutor
        Minuten = ZwMinuten
        Standardschrift = ZwSchrift
        'damit werden alle Optionen gesichert
        Call WriteIni()
        'und gleich wirksam
        On Error Resume Next
        ' On Error Resume Next is set only after WriteIni, so a failure while saving still leaves
        ' this handler. A failure in InitLeereSeite or on frmMain, however, does not stop the
        ' later steps.
        Call InitLeereSeite()
        ' TreeLines holds a CheckState number, so only an unchecked box (0) hides the lines;
        ' checked (1) and indeterminate (2) both show them.
        If TreeLines = 0 Then
            frmMain.TreeView1.ShowLines = False
        Else
            frmMain.TreeView1.ShowLines = True
        End If
		' Only a checked box (1) makes both frmMain and this dialog topmost; any other state
		' clears TopMost on both.
		If Vordergrund = 1 Then
			frmMain.TopMost = True
			Me.TopMost = True
		Else
			frmMain.TopMost = False
			Me.TopMost = False
		End If
        ' Val turns the minutes into a number, and 0 (also the result for non-numeric text)
        ' switches Timer1 off. Any other value becomes milliseconds: "15" gives 15 * 60000 =
        ' 900000, and "60", the largest listed value, gives 3600000.
        If Val(Minuten) = 0 Then
            frmMain.Timer1.Enabled = False
        Else
            frmMain.Timer1.Interval = Val(Minuten) * 60000
            frmMain.Timer1.Enabled = True
        End If

    End Sub
	
	''' <summary>
	''' The shared settings are never touched here, so every change held only in the Zw copies is
	''' lost with the disposed form; the Escape handlers of the three text boxes call this as well.
	''' </summary>
	Private Sub AbbrechenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AbbrechenButton.Click
		'Alle Werte bleiben unverändert
		Me.Close()
		Me.Dispose()
	End Sub
	
	''' <summary>
	''' Each list index maps to a fixed minute value, e.g. index 4 gives "30". An index outside 0 to
	''' 6, such as -1 when nothing is selected, leaves ZwMinuten as it was.
	''' </summary>
	Private Sub Combobox1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
		'Minutenintervalle
		Select Case ComboBox1.SelectedIndex
			Case 0
                ZwMinuten = "0"
			Case 1
                ZwMinuten = "5"
			Case 2
                ZwMinuten = "10"
			Case 3
                ZwMinuten = "15"
			Case 4
                ZwMinuten = "30"
			Case 5
                ZwMinuten = "45"
			Case 6
                ZwMinuten = "60"
		End Select
	End Sub
	
	''' <summary>
	''' Replaces only the second character of ZwSchrift with the font name index and keeps the size
	''' digit: with ZwSchrift "32", choosing index 4 gives "34".
	''' </summary>
	Private Sub Combobox2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
		ZwSchrift = Mid(ZwSchrift, 1, 1) & Format(ComboBox2.SelectedIndex, "0")
	End Sub
	
	''' <summary>
	''' Replaces only the first character with the list index plus one and keeps the font digit:
	''' index 0 with ZwSchrift "34" gives "14". Both digits stay single characters because the lists
	''' hold six and seven entries.
	''' </summary>
	Private Sub Combobox3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ZwSchrift = Format((ComboBox3.SelectedIndex + 1), "0") & Mid(ZwSchrift, 2, 1)
    End Sub

    ''' <summary>
    ''' Does two jobs depending on the page. On the Pfade page (index 5) it picks the template
    ''' folder. On the template pages it picks a template file, stores only its name in the working
    ''' copy named by Frame2.Text, and previews it.
    ''' </summary>
    Private Sub VorlageButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles VorlageButton.Click
        On Error Resume Next
        Dim strContent As String
        Dim strSchrift As String
        Dim arrName() As String

        If ListBox1.SelectedIndex = 5 Then
            With FolderBrowserDialog1
                .Description = "Ordner für Formatvorlagen auswählen."
                .SelectedPath = ZwPfadVorlagen
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The backslash is appended so the folder can be joined directly with a
                    ' template name, as ZeigeFelder does: "C:\Vorlagen" becomes "C:\Vorlagen\".
                    ' Setting TextBox3.Text raises Text3_TextChanged, which stores the same value
                    ' again.
                    ZwPfadVorlagen = .SelectedPath & "\"
                    TextBox3.Text = ZwPfadVorlagen
                End If
            End With
        Else
            ' The shared file dialog of frmMain is fully configured each time and starts at the
            ' page's current template, built by joining the folder and the name.
            With frmMain.OpenFileDialog1
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = "htm"
                .DereferenceLinks = True
                .Filter = "Hypertext Markup Language (*.htm, *.html)|*.htm*"
                .Multiselect = False
                .RestoreDirectory = True
                .ShowHelp = False
                .ShowReadOnly = False
                .ReadOnlyChecked = False
                .Title = "Vorlage öffnen"
                ' Frame2.Text is "Dokument" only on page 3, where ZeigeFelder sets it. On page 4
                ' it is "Kapitel", so the Else branches here change the chapter template.
                If Frame2.Text = "Dokument" Then
                    .FileName = ZwPfadVorlagen & ZwDokVorlage
                Else
                    .FileName = ZwPfadVorlagen & ZwKapVorlage
                End If
                .ValidateNames = True
                ' A cancelled dialog or an empty name sets the marker "Keine ausgewählt" for the
                ' page's template and leaves before any file is read.
                If .ShowDialog = Windows.Forms.DialogResult.OK And Len(.FileName) > 0 Then
                    ' Only the last path element is kept: "C:\Vorlagen\kapitel.htm" gives
                    ' "kapitel.htm". The preview below reads the full path, but ZeigeFelder later
                    ' reads the template from ZwPfadVorlagen joined with this name.
                    arrName = Split(.FileName, IO.Path.DirectorySeparatorChar)
                    Label4.Text = arrName(UBound(arrName))
                    If Frame2.Text = "Dokument" Then
                        ZwDokVorlage = Label4.Text
                    Else
                        ZwKapVorlage = Label4.Text
                    End If
                Else
                    Label4.Text = "Keine Vorlage ausgewählt"
                    If Frame2.Text = "Dokument" Then
                        ZwDokVorlage = "Keine ausgewählt"
                    Else
                        ZwKapVorlage = "Keine ausgewählt"
                    End If
                    Exit Sub
                End If

                strContent = My.Computer.FileSystem.ReadAllText(.FileName, System.Text.Encoding.UTF8)
                ' If the placeholder is directly followed by `">`, it closes a quoted attribute
                ' value and is replaced by a CSS fragment; anywhere else it becomes a basefont
                ' element. With Standardschrift "32" the CSS form uses FontSizes(2) with "pt" and
                ' FontNames(2), and the other form is basefont size="3" with face FontNames(2).
                ' The font comes from the applied Standardschrift, not from ZwSchrift.
                If InStr(strContent, "[Standardschrift]"">") > 0 Then
                    strSchrift = "font-size:" & FontSizes(Val(Strings.Left(Standardschrift, 1)) - 1) & "pt; font-family:" & FontNames(Val(Strings.Right(Standardschrift, 1))) & ";"
                Else
                    strSchrift = "<basefont size=""" & Strings.Left(Standardschrift, 1) & """ face=""" & FontNames(Val(Strings.Right(Standardschrift, 1))) & """>"
                End If

                strContent = Replace(strContent, "[Standardschrift]", strSchrift)
                strContent = Replace(strContent, "[PfadVorlagen]", ZwPfadVorlagen)
                ' The date placeholders use the current date. "yyyy" gives the four-digit year,
                ' "MMM" gives the abbreviated month name of the current culture, and "%d" gives
                ' the day without a leading zero; the % makes the single letter a custom pattern
                ' instead of the short-date format.
                strContent = Replace(strContent, "[Jahr]", Format(Now, "yyyy"))
                strContent = Replace(strContent, "[Monat]", Format(Now, "MMM"))
                strContent = Replace(strContent, "[Tag]", Format(Now, "%d"))

                ' A template is refused only when it has neither "<html>" nor "<body", so either
                ' one is enough to pass. The test ignores case, but an html tag with attributes
                ' does not count as "<html>".
                If InStr(LCase(strContent), "<html>") = 0 And InStr(LCase(strContent), "<body") = 0 Then
                    MsgBox("Die Vorlage enthält keine <html> und <body>-Instruktionen" & vbCr & "und kann daher nicht importiert werden.")
                    ' The loop pumps window messages until the browser has finished loading, so
                    ' the preview is complete before the handler goes on; other handlers of the
                    ' form can run during the wait.
                    WebBrowser1.DocumentText = LeereSeite
                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    If Frame2.Text = "Dokument" Then
                        ZwDokVorlage = "Keine ausgewählt"
                    Else
                        ZwKapVorlage = "Keine ausgewählt"
                    End If
                    Label4.Text = "Keine gültige Vorlage ausgewählt"
                Else
                    WebBrowser1.DocumentText = strContent
                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        System.Windows.Forms.Application.DoEvents()
                    End While
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fills the font lists, copies the shared settings into the Zw fields and the check boxes,
    ''' prepares the browser and opens the first page.
    ''' </summary>
    Private Sub frmOptionen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Errors are skipped, so a missing FontNames or FontSizes entry or an index out of range
        ' leaves a list or selection incomplete instead of ending the load.
        On Error Resume Next
        ComboBox2.Items.Add(FontNames(0))
        ComboBox2.Items.Add(FontNames(1))
        ComboBox2.Items.Add(FontNames(2))
        ComboBox2.Items.Add(FontNames(3))
        ComboBox2.Items.Add(FontNames(4))
        ComboBox2.Items.Add(FontNames(5))
        ' Setting SelectedIndex here, and for ComboBox3 below, raises the combo handlers while
        ' ZwSchrift is still unset, so they build only a partial value.
        ComboBox2.SelectedIndex = Val(Strings.Right(Standardschrift, 1))

        ComboBox3.Items.Add(FontSizes(0))
        ComboBox3.Items.Add(FontSizes(1))
        ComboBox3.Items.Add(FontSizes(2))
        ComboBox3.Items.Add(FontSizes(3))
        ComboBox3.Items.Add(FontSizes(4))
        ComboBox3.Items.Add(FontSizes(5))
        ComboBox3.Items.Add(FontSizes(6))
        ' Sizes are 1-based in Standardschrift, so a first digit of "3" selects entry 2.
        ComboBox3.SelectedIndex = Val(Strings.Left(Standardschrift, 1)) - 1

        ZwKapVorlage = Kapitelvorlage
        ZwDokVorlage = Dokumentenvorlage
        ZwPfadVorlagen = PfadVorlagen
        ZwPfadBilder = PfadBilder
        ZwPfadDateien = PfadDateien
        ZwAutor = Autor
        ZwMinuten = Minuten
        ' Must stay after the combo setup: it overwrites the partial value the combo handlers
        ' built, such as a single "3", with the full stored two-digit value.
        ZwSchrift = Standardschrift
        CheckBox1.CheckState = ShowAtStartup
        CheckBox2.CheckState = AutoLaden
        CheckBox3.CheckState = PgmUpdate
        CheckBox4.CheckState = Lesezeichen
        CheckBox5.CheckState = Vordergrund
        CheckBox6.CheckState = TreeLines
        CheckBox7.CheckState = KopieAnlegen


        ' Loading about:blank and waiting for it to finish gives WebBrowser1 a loaded document
        ' before any template page assigns DocumentText.
        WebBrowser1.Navigate("about:BLANK")
        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
            System.Windows.Forms.Application.DoEvents()
        End While
        'Zunächst bleiben nur Start und Programm sichtbar
        ListBox1.SelectedIndex = 0
        ' The dialog opens on the same TopMost level that ApplyButton_Click gives both windows for
        ' this value.
        If Vordergrund = 1 Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Lays out the page for ListBox1.SelectedIndex. Each case sets the visibility of the shared
    ''' controls it touches, since a control shown by the previous page would otherwise stay
    ''' visible. Label4, TextBox1 and VorlageButton mean different things on different pages.
    ''' </summary>
    Private Sub ZeigeFelder()
        Dim strHTM As String
        Dim strSchrift As String
        Select Case ListBox1.SelectedIndex
            Case 0 'Programmstart
                'Abschnittstitel ist Listboxeintrag
                Me.Frame2.Text = ListBox1.SelectedItem.ToString
                ' CheckBox5 and CheckBox6 take these same positions on page 6, which works only
                ' because each of the two pages hides the other page's boxes.
                CheckBox1.SetBounds(18, 30, CheckBox1.Width, CheckBox1.Height)
                CheckBox2.SetBounds(18, 53, CheckBox2.Width, CheckBox2.Height)
                CheckBox3.SetBounds(18, 76, CheckBox3.Width, CheckBox3.Height)
                CheckBox4.SetBounds(18, 99, CheckBox4.Width, CheckBox4.Height)
                CheckBox1.Visible = True
                CheckBox2.Visible = True
                CheckBox3.Visible = True
                CheckBox4.Visible = True
                CheckBox5.Visible = False
                CheckBox6.Visible = False
                CheckBox7.Visible = False
                VorlageButton.Visible = False
                DateiButton.Visible = False
                BilderButton.Visible = False
                Label1.Visible = False
                Label2.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                ComboBox1.Visible = False
                ComboBox2.Visible = False
                ComboBox3.Visible = False
                TextBox1.Visible = False
                TextBox2.Visible = False
                TextBox3.Visible = False
                WebBrowser1.Visible = False

            Case 1 'Automation
                'Abschnittstitel ist Listboxeintrag
                Me.Frame2.Text = ListBox1.SelectedItem.ToString
                CheckBox1.Visible = False
                CheckBox2.Visible = False
                CheckBox3.Visible = False
                CheckBox4.Visible = False
                CheckBox5.Visible = False
                CheckBox6.Visible = False
                CheckBox7.SetBounds(16, 124, CheckBox7.Width, CheckBox7.Height)
                CheckBox7.Visible = True
                VorlageButton.Visible = False
                DateiButton.Visible = False
                BilderButton.Visible = False
                Label1.Text = "Alle"
                Label1.SetBounds(12, 32, Label1.Width, Label1.Height)
                Label2.Text = "Standardschrift"
                Label2.SetBounds(12, 93, Label2.Width, Label2.Height)
                Label4.Text = "Minuten speichern"
                ' Label4 sits to the right of ComboBox1. The combo starts at Label1's width plus
                ' 21, and the extra 5 pixels leave a gap. With Label1 30 and ComboBox1 60 pixels
                ' wide, the combo spans x 51 to 111 and Label4 starts at 116.
                Label4.SetBounds(Label1.Width + ComboBox1.Width + 26, 32, Label4.Width, Label4.Height)
                Label5.Text = "Das Feld [Autor] ersetzen durch"
                Label5.SetBounds(12, 63, Label5.Width, Label5.Height)
                Label1.Visible = True
                Label2.Visible = True
                Label4.Visible = True
                Label5.Visible = True
                ComboBox1.SetBounds(Label1.Width + 21, 30, ComboBox1.Width, ComboBox1.Height)
                ComboBox1.Visible = True

                ' Selects the entry for the working interval, so a change not yet applied is kept
                ' when the page is shown again; a value not in the list leaves the selection as it
                ' was. Setting the index raises Combobox1_SelectedIndexChanged and so sets ZwMinuten.
                Select Case Val(ZwMinuten)
                    Case 0
                        ComboBox1.SelectedIndex = 0
                    Case 5
                        ComboBox1.SelectedIndex = 1
                    Case 10
                        ComboBox1.SelectedIndex = 2
                    Case 15
                        ComboBox1.SelectedIndex = 3
                    Case 30
                        ComboBox1.SelectedIndex = 4
                    Case 45
                        ComboBox1.SelectedIndex = 5
                    Case 60
                        ComboBox1.SelectedIndex = 6
                End Select

                ' ComboBox2 starts 5 pixels after Label2 and ComboBox3 5 pixels after ComboBox2,
                ' so both move with the label's width.
                ComboBox2.SetBounds(12 + Label2.Width + 5, 90, ComboBox2.Width, ComboBox2.Height)
                ComboBox2.Visible = True
                ComboBox3.SetBounds(ComboBox2.Location.X + ComboBox2.Width + 5, 90, ComboBox3.Width, ComboBox3.Height)
                ComboBox3.Visible = True

                TextBox2.Visible = False
                TextBox3.Visible = False
                ' Setting TextBox1.Text raises Text1_TextChanged. Since ListBox1 already shows
                ' index 1, the handler writes ZwAutor, not ZwPfadDateien.
                TextBox1.SetBounds(12 + Label5.Width + 3, 60, 240, TextBox1.Height)
                TextBox1.Text = ZwAutor
                TextBox1.Visible = True
                WebBrowser1.Visible = False

            Case 2 'Vorlagen
                'Abschnittstitel ist Listboxeintrag
                Me.Frame2.Text = ListBox1.SelectedItem.ToString
                CheckBox1.Visible = False
                CheckBox2.Visible = False
                CheckBox3.Visible = False
                CheckBox4.Visible = False
                CheckBox5.Visible = False
                CheckBox6.Visible = False
                CheckBox7.Visible = False
                VorlageButton.Visible = False
                DateiButton.Visible = False
                BilderButton.Visible = False
                Label1.Text = "Bitte wählen Sie" & vbCrLf & vbCrLf & " - Dokument" & vbCrLf & vbCrLf & "    oder" & vbCrLf & vbCrLf & " - Kapitel"
                Label1.SetBounds(12, 32, Label1.Width, Label1.Height)
                Label1.Visible = True
                Label2.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                ComboBox1.Visible = False
                ComboBox2.Visible = False
                ComboBox3.Visible = False
                TextBox1.Visible = False
                TextBox2.Visible = False
                TextBox3.Visible = False
                WebBrowser1.Visible = False

            ' Frame2 gets the fixed title "Dokument" instead of the list entry, because
            ' VorlageButton_Click uses this text to decide which template it changes.
            Case 3 'Dokumentvorlage
                Me.Frame2.Text = "Dokument"
                CheckBox1.Visible = False
                CheckBox2.Visible = False
                CheckBox3.Visible = False
                CheckBox4.Visible = False
                CheckBox5.Visible = False
                CheckBox6.Visible = False
                CheckBox7.Visible = False
                VorlageButton.SetBounds(12, 19, 135, 25)
                VorlageButton.Text = "Vorlage auswählen..."
                VorlageButton.Visible = True
                DateiButton.Visible = False
                BilderButton.Visible = False
                Label1.Visible = False
                Label2.Visible = False
                Label4.SetBounds(153, 25, Label4.Width, Label4.Height)
                ' The marker "Keine ausgewählt" stands for no template, and the label then shows a
                ' readable text instead of the marker.
                If ZwDokVorlage <> "Keine ausgewählt" Then
                    Label4.Text = ZwDokVorlage
                Else
                    Label4.Text = "Keine Vorlage ausgewählt"
                End If
                Label4.Visible = True
                Label5.Visible = False
                ComboBox1.Visible = False
                ComboBox2.Visible = False
                ComboBox3.Visible = False
                TextBox1.Visible = False
                TextBox2.Visible = False
                TextBox3.Visible = False
                ' The browser fills the frame below the button with 12-pixel side margins: in a
                ' Frame2 of 400 by 300 it is 376 by 240 at (12, 50).
                WebBrowser1.SetBounds(12, 50, Frame2.Width - 24, Frame2.Height - 60)
                WebBrowser1.Visible = True

                ' The name is joined with ZwPfadVorlagen, the folder set on the Pfade page even if
                ' not yet applied; the placeholders are filled the same way as in
                ' VorlageButton_Click.
                If ZwDokVorlage <> "Keine ausgewählt" Then
                    Try
                        strHTM = My.Computer.FileSystem.ReadAllText(ZwPfadVorlagen & ZwDokVorlage, System.Text.Encoding.UTF8)

                        If InStr(strHTM, "[Standardschrift]"">") > 0 Then
                            strSchrift = "font-size:" & FontSizes(Val(Strings.Left(Standardschrift, 1)) - 1) & "pt; font-family:" & FontNames(Val(Strings.Right(Standardschrift, 1))) & ";"
                        Else
                            strSchrift = "<basefont size=""" & Strings.Left(Standardschrift, 1) & """ face=""" & FontNames(Val(Strings.Right(Standardschrift, 1))) & """>"
                        End If
                        strHTM = Replace(strHTM, "[Standardschrift]", strSchrift)
                        strHTM = Replace(strHTM, "[PfadVorlagen]", ZwPfadVorlagen)
                        strHTM = Replace(strHTM, "[Jahr]", Format(Now, "yyyy"))
                        strHTM = Replace(strHTM, "[Monat]", Format(Now, "MMM"))
                        strHTM = Replace(strHTM, "[Tag]", Format(Now, "%d"))

                        WebBrowser1.DocumentText = strHTM
                        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    Catch ex As Exception
                        MsgBox("Die Dokumentenvorlage wurde im angegebenen Verzeichnis nicht gefunden.", MsgBoxStyle.Information)
                        WebBrowser1.DocumentText = LeereSeite
                        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    End Try
                Else
                    WebBrowser1.DocumentText = LeereSeite
                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        System.Windows.Forms.Application.DoEvents()
                    End While
                End If

            ' Works like page 3 but for the chapter template; the title "Kapitel" makes
            ' VorlageButton_Click take its chapter branches.
            Case 4 'Kapitelvorlage
                Me.Frame2.Text = "Kapitel"
                CheckBox1.Visible = False
                CheckBox2.Visible = False
                CheckBox3.Visible = False
                CheckBox4.Visible = False
                CheckBox5.Visible = False
                CheckBox6.Visible = False
                CheckBox7.Visible = False
                VorlageButton.SetBounds(12, 19, 135, 25)
                VorlageButton.Text = "Vorlage auswählen..."
                VorlageButton.Visible = True
                DateiButton.Visible = False
                BilderButton.Visible = False
                Label1.Visible = False
                Label2.Visible = False
                Label4.SetBounds(153, 25, Label4.Width, Label4.Height)
                If ZwKapVorlage <> "Keine ausgewählt" Then
                    Label4.Text = ZwKapVorlage
                Else
                    Label4.Text = "Keine Vorlage ausgewählt"
                End If
                Label4.Visible = True
                Label5.Visible = False
                ComboBox1.Visible = False
                ComboBox2.Visible = False
                ComboBox3.Visible = False
                TextBox1.Visible = False
                TextBox2.Visible = False
                TextBox3.Visible = False
                WebBrowser1.SetBounds(12, 50, Frame2.Width - 24, Frame2.Height - 60)
                WebBrowser1.Visible = True

                If ZwKapVorlage <> "Keine ausgewählt" Then
                    Try
                        'Textdatei öffnen
                        strHTM = My.Computer.FileSystem.ReadAllText(ZwPfadVorlagen & ZwKapVorlage, System.Text.Encoding.UTF8)
                        'Suchen nach [Standardschrift]
                        If InStr(strHTM, "[Standardschrift]"">") > 0 Then
                            strSchrift = "font-size:" & FontSizes(Val(Strings.Left(Standardschrift, 1)) - 1) & "pt; font-family:" & FontNames(Val(Strings.Right(Standardschrift, 1))) & ";"
                        Else
                            strSchrift = "<basefont size=""" & Strings.Left(Standardschrift, 1) & """ face=""" & FontNames(Val(Strings.Right(Standardschrift, 1))) & """>"
                        End If

                        strHTM = Replace(strHTM, "[Standardschrift]", strSchrift)
                        strHTM = Replace(strHTM, "[PfadVorlagen]", ZwPfadVorlagen)
                        strHTM = Replace(strHTM, "[Jahr]", Format(Now, "yyyy"))
                        strHTM = Replace(strHTM, "[Monat]", Format(Now, "MMM"))
                        strHTM = Replace(strHTM, "[Tag]", Format(Now, "%d"))

                        WebBrowser1.DocumentText = strHTM
                        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    Catch ex As Exception
                        MsgBox("Die Kapitelvorlage wurde im angegebenen Verzeichnis nicht gefunden.", MsgBoxStyle.Information)
                        WebBrowser1.DocumentText = LeereSeite
                        While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                            System.Windows.Forms.Application.DoEvents()
                        End While
                    End Try
                Else
                    WebBrowser1.DocumentText = LeereSeite
                    While WebBrowser1.ReadyState <> WebBrowserReadyState.Complete
                        System.Windows.Forms.Application.DoEvents()
                    End While
                End If

            ' TextBox1, TextBox2 and TextBox3 hold the three folders, each with a button to its
            ' right that opens a folder dialog. VorlageButton is reused here, and its click
            ' handler checks for this index.
            Case 5 'Pfade
                'Abschnittstitel ist Listboxeintrag
                Me.Frame2.Text = ListBox1.SelectedItem.ToString
                CheckBox1.Visible = False
                CheckBox2.Visible = False
                CheckBox3.Visible = False
                CheckBox4.Visible = False
                CheckBox5.Visible = False
                CheckBox6.Visible = False
                CheckBox7.Visible = False


                Label1.Text = "BookME-Dateien"
                Label1.SetBounds(12, 22, Label1.Width, Label1.Height)
                ' The boxes are 140 pixels narrower than the frame, and each button starts 20
                ' pixels past the box width. With Frame2 500 wide, the box spans x 12 to 372 and
                ' its button 380 to 480.
                TextBox1.SetBounds(12, 40, Frame2.Width - 140, TextBox1.Height)
                ' Setting the text raises Text1_TextChanged, which, at index 5, stores it in
                ' ZwPfadDateien.
                TextBox1.Text = ZwPfadDateien
                TextBox1.Visible = True
                DateiButton.SetBounds(TextBox1.Width + 20, 36, 100, 25)
                DateiButton.Text = "Durchsuchen..."
                DateiButton.Visible = True

                Label2.Text = "Bilder"
                Label2.SetBounds(12, 72, Label2.Width, Label2.Height)
                TextBox2.SetBounds(12, 90, Frame2.Width - 140, TextBox2.Height)
                TextBox2.Text = ZwPfadBilder
                TextBox2.Visible = True
                BilderButton.SetBounds(TextBox2.Width + 20, 86, 100, 25)
                BilderButton.Text = "Durchsuchen..."
                BilderButton.Visible = True

                Label4.Text = "Formatvorlagen"
                Label4.SetBounds(12, 122, Label4.Width, Label4.Height)
                TextBox3.SetBounds(12, 140, Frame2.Width - 140, TextBox3.Height)
                TextBox3.Text = ZwPfadVorlagen
                TextBox3.Visible = True
                VorlageButton.SetBounds(TextBox3.Width + 20, 136, 100, 25)
                VorlageButton.Text = "Durchsuchen..."
                VorlageButton.Visible = True

                Label1.Visible = True
                Label2.Visible = True
                Label4.Visible = True
                Label5.Visible = False
                ComboBox1.Visible = False
                ComboBox2.Visible = False
                ComboBox3.Visible = False
                WebBrowser1.Visible = False

            ' Shows only the Vordergrund and TreeLines boxes (CheckBox5 and CheckBox6), moved to
            ' the first two rows.
            Case 6 'Oberfläche
                Me.Frame2.Text = ListBox1.SelectedItem.ToString
                CheckBox5.SetBounds(18, 30, CheckBox5.Width, CheckBox5.Height)
                CheckBox6.SetBounds(18, 53, CheckBox6.Width, CheckBox6.Height)
                CheckBox1.Visible = False
                CheckBox2.Visible = False
                CheckBox3.Visible = False
                CheckBox4.Visible = False
                CheckBox5.Visible = True
                CheckBox6.Visible = True
                CheckBox7.Visible = False
                TextBox1.Visible = False
                DateiButton.Visible = False
                TextBox2.Visible = False
                BilderButton.Visible = False
                TextBox3.Visible = False
                VorlageButton.Visible = False
                Label1.Visible = False
                Label2.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                ComboBox1.Visible = False
                ComboBox2.Visible = False
                ComboBox3.Visible = False
                WebBrowser1.Visible = False
        End Select
        ' Repaints the form at once so the new layout is shown right away.
        Me.Refresh()
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		'Auf die gleiche Weise werden alle Optionen festgelegt, außerdem der Dialog geschlossen
		
		'Über dieses Ereignis werden die folgenden Bindungen aktiv
		ApplyButton_Click(eventSender, eventArgs)
		
		' The settings have already been applied, and the working copies are dropped with the
		' disposed form.
		Me.Close()
		Me.Dispose()
	End Sub
	
	''' <summary>
	''' TextBox1 holds the author on page 1 and the documents folder on page 5, so the page index
	''' picks the target. An empty box falls back to the applied value: clearing the author keeps
	''' ZwAutor at Autor while the box itself stays empty.
	''' </summary>
	Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.TextChanged
        If ListBox1.SelectedIndex = 1 Then
            ZwAutor = TextBox1.Text
            If Len(ZwAutor) = 0 Then ZwAutor = Autor
        Else
            ZwPfadDateien = TextBox1.Text
            If Len(ZwPfadDateien) = 0 Then ZwPfadDateien = PfadDateien
        End If
    End Sub
	
	''' <summary>
	''' KeyCode carries no modifier bits, so it fits in a Short. Escape cancels the whole dialog
	''' through AbbrechenButton_Click, not just the input in the box.
	''' </summary>
	Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Escape
				'esc-Taste beendet die Eingabe in Textbox
				AbbrechenButton_Click(eventSender, New System.EventArgs())
		End Select
	End Sub
	
	''' <summary>
	''' An empty box keeps ZwPfadBilder at the applied PfadBilder; any other text is taken as typed.
	''' </summary>
	Private Sub Text2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.TextChanged
        ZwPfadBilder = TextBox2.Text
        If Len(ZwPfadBilder) = 0 Then ZwPfadBilder = PfadBilder
    End Sub
	
	Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Escape
				'esc-Taste beendet die Eingabe in Textbox
				AbbrechenButton_Click(eventSender, New System.EventArgs())
		End Select
	End Sub
	
	''' <summary>
	''' An empty box keeps ZwPfadVorlagen at PfadVorlagen. Unlike the folder dialog, typed text gets
	''' no backslash appended and is joined with template names as it stands.
	''' </summary>
	Private Sub Text3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox3.TextChanged
        ZwPfadVorlagen = TextBox3.Text
        If Len(ZwPfadVorlagen) = 0 Then ZwPfadVorlagen = PfadVorlagen
    End Sub
	
	Private Sub Text3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		
		Select Case KeyCode
			Case System.Windows.Forms.Keys.Escape
				'esc-Taste beendet die Eingabe in Textbox
				AbbrechenButton_Click(eventSender, New System.EventArgs())
		End Select
	End Sub

    ''' <summary>
    ''' Every selection change, including the one made in frmOptionen_Load, rebuilds the page.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Call ZeigeFelder()
    End Sub

    ''' <summary>
    ''' As with the template folder, the chosen folder gets a trailing backslash and is copied into
    ''' TextBox1, whose change handler stores it again while page 5 is shown; a cancelled dialog
    ''' changes nothing.
    ''' </summary>
    Private Sub DateiButton_Click(sender As Object, e As EventArgs) Handles DateiButton.Click
        On Error Resume Next
        With FolderBrowserDialog1
            .Description = "Ordner für BookME-Dateien auswählen."
            .SelectedPath = ZwPfadDateien
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ZwPfadDateien = .SelectedPath & "\"
                TextBox1.Text = ZwPfadDateien
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same pattern for the pictures folder with TextBox2; a cancelled dialog leaves ZwPfadBilder
    ''' unchanged.
    ''' </summary>
    Private Sub BilderButton_Click(sender As Object, e As EventArgs) Handles BilderButton.Click
        On Error Resume Next
        With FolderBrowserDialog1
            .Description = "Ordner für Bilder in BookME-Dateien auswählen."
            .SelectedPath = ZwPfadBilder
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ZwPfadBilder = .SelectedPath & "\"
                TextBox2.Text = ZwPfadBilder
            End If
        End With
    End Sub
End Class
