' Collects settings for a new table, builds the table as an HTML string and pastes it into the
' current selection of frmMain's WebBrowser1 document. The Leave handlers for each text box reset
' out-of-range input to a default, and the two radio buttons cap the width. OKButton_Click reads
' all fields in one pass and calls FormatRGBString to turn the border and background colours into
' HTML hex. After pasting, it waits for the browser to finish loading before closing the form.
Option Strict Off
Option Explicit On
Friend Class frmTabelleEinfügen
	Inherits System.Windows.Forms.Form
    Private Sub AbbrechenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AbbrechenButton.Click
        Me.Close()
    End Sub
    Private Sub Breite_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Breite.Leave
        ' Any blank, non-numeric or value of 30 or less becomes 30, so only widths above 30 are
        ' kept.
        If Breite.Text = "" Or Not IsNumeric(Breite.Text) Or Val(Breite.Text) <= 30 Then Breite.Text = "30"
    End Sub
    ''' <summary>
    ''' The width box and its unit buttons are only editable while the width option is ticked, which
    ''' matches OKButton_Click only writing a width when it is checked.
    ''' </summary>
    Private Sub BreiteCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BreiteCheck.CheckStateChanged
        If BreiteCheck.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            Breite.Enabled = False
            RadioButton1.Enabled = False
            RadioButton2.Enabled = False
        Else
            Breite.Enabled = True
            RadioButton1.Enabled = True
            RadioButton2.Enabled = True
        End If
    End Sub
    Private Sub frmTabelleEinfügen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        AusrichtungCombo.SelectedIndex = 1
        ' When the global Vordergrund equals 1, the dialog stays above other windows.
        If Vordergrund = 1 Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub
    Private Sub Hintergrundfarbe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Hintergrundfarbe.Click

        On Error Resume Next
        frmMain.ColorDialog1.AllowFullOpen = True
        frmMain.ColorDialog1.Color = System.Drawing.ColorTranslator.FromHtml(CStr(0))
        ' The swatch colour changes only on OK, so Cancel keeps the earlier choice.
        If frmMain.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Hintergrundfarbe.BackColor = frmMain.ColorDialog1.Color
        End If

    End Sub
    ''' <summary>
    ''' Builds the whole table in a StringBuilder and pastes it at the editor's current selection;
    ''' the Leave handlers should already have clamped the numeric fields it reads.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
        Dim HTML As String
        Dim i, j As Short
        Dim CodeGen As New System.Text.StringBuilder

        On Error Resume Next
        HTML = "<table style=""font-size:10pt; border:" & Trim(Rahmenstärke.Text) & "px solid " & FormatRGBString(System.Drawing.ColorTranslator.ToOle(Rahmenfarbe.BackColor)) & "; border-collapse:collapse;"""
        If BreiteCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            HTML = HTML & " width=" & Trim(Breite.Text)
            ' RadioButton2 turns the width into a percentage; otherwise the bare number is
            ' written.
            If RadioButton2.Checked Then HTML = HTML & "%"
        End If
        ' Combo text other than these three adds no align attribute.
        Select Case AusrichtungCombo.Text
            Case "Links"
                HTML = HTML & " align=left"
            Case "Zentriert"
                HTML = HTML & " align=center"
            Case "Rechts"
                HTML = HTML & " align=right"
        End Select
        HTML = HTML & " bgcolor=" & FormatRGBString(System.Drawing.ColorTranslator.ToOle(Hintergrundfarbe.BackColor))
        HTML = HTML & " cellpadding=" & Trim(Textabstand.Text)
        HTML = HTML & " cellspacing=" & Trim(Zellenabstand.Text) & ">"
        CodeGen.Append(HTML)
        ' A header row spanning every column is emitted only when the caption has non-blank text.
        If Len(Trim(Überschrift.Text)) > 0 Then
            CodeGen.Append("<thead>")
            CodeGen.Append("<tr>")
            CodeGen.Append("<th colspan=" & Trim(Spalten.Text) & ">" & Überschrift.Text & "</th>")
            CodeGen.Append("</tr>")
            CodeGen.Append("</thead>")
        End If

        CodeGen.Append("<tbody>")
        ' Zeilen and Spalten are read with Val and converted to Short, so the loop counts follow
        ' the clamped text box values.
        For i = 1 To CShort(Val(Zeilen.Text))
            CodeGen.Append("<tr>")
            For j = 1 To CShort(Val(Spalten.Text))
                ' Each cell repeats the table's border width and colour inline.
                HTML = "<td style=""font-size:10pt; border:" & Trim(Rahmenstärke.Text) & "px solid " & FormatRGBString(System.Drawing.ColorTranslator.ToOle(Rahmenfarbe.BackColor)) & """>"
                CodeGen.Append(HTML)
                ' Only the top-left cell gets the placeholder prompt; the other cells hold a
                ' non-breaking space.
                If i = 1 And j = 1 Then
                    CodeGen.Append("&nbsp;Hier Text eingeben...</td>")
                Else
                    CodeGen.Append("&nbsp;</td>")
                End If
            Next j
            CodeGen.Append("</tr>")
        Next i
        CodeGen.Append("</tbody>")

        CodeGen.Append("</table>")
        With frmMain.WebBrowser1.Document.DomDocument.selection.createRange
            .pasteHTML(CodeGen.ToString)
        End With

        ' Pumps messages until the browser reports Complete, so the form closes only after the
        ' pasted HTML has loaded.
        Do Until frmMain.WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Application.DoEvents()
        Loop
        Me.Close()

    End Sub
    Private Sub Radiobutton1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton1.CheckedChanged
        ' Fires on both check and uncheck, so the cap applies only to the button being checked;
        ' here widths above 1000 are reduced to 1000.
        If sender.Checked Then
            ' Button was checked
            If RadioButton1.Checked And Val(Breite.Text) > 1000 Then Breite.Text = "1000"
        End If

    End Sub
    Private Sub Rahmenfarbe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Rahmenfarbe.Click

        On Error Resume Next
        frmMain.ColorDialog1.AllowFullOpen = True
        frmMain.ColorDialog1.Color = System.Drawing.ColorTranslator.FromHtml(CStr(0))
        If frmMain.ColorDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Rahmenfarbe.BackColor = frmMain.ColorDialog1.Color
        End If

    End Sub
    Private Sub Rahmenstärke_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Rahmenstärke.Leave
        ' Border width must stay between 0 and 9; anything else resets to 0.
        If Rahmenstärke.Text = "" Or Not IsNumeric(Rahmenstärke.Text) Or Val(Rahmenstärke.Text) < 0 Or Val(Rahmenstärke.Text) > 9 Then Rahmenstärke.Text = "0"
    End Sub
    Private Sub Spalten_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Spalten.Leave
        ' Columns must stay between 1 and 20; anything else resets to 3.
        If Spalten.Text = "" Or Not IsNumeric(Spalten.Text) Or Val(Spalten.Text) < 1 Or Val(Spalten.Text) > 20 Then Spalten.Text = "3"
    End Sub
    Private Sub Textabstand_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Textabstand.Leave
        If Textabstand.Text = "" Or Not IsNumeric(Textabstand.Text) Or Val(Textabstand.Text) < 0 Then Textabstand.Text = "0"
    End Sub
    Private Sub Zeilen_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Zeilen.Leave
        ' Values of 1 or less reset to 5, so at least two rows are accepted, up to 100.
        If Zeilen.Text = "" Or Not IsNumeric(Zeilen.Text) Or Val(Zeilen.Text) <= 1 Or Val(Zeilen.Text) > 100 Then Zeilen.Text = "5"
    End Sub
    Private Sub Zellenabstand_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Zellenabstand.Leave
        If Zellenabstand.Text = "" Or Not IsNumeric(Zellenabstand.Text) Or Val(Zellenabstand.Text) < 0 Then Zellenabstand.Text = "0"
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.CheckedChanged
        ' A percentage width above 100 is cut back to 100.
        If sender.Checked Then
            ' Button was checked
            If RadioButton2.Checked And Val(Breite.Text) > 100 Then Breite.Text = "100"
        End If
    End Sub
    ''' <summary>
    ''' OLE colours store red in the low byte, so the hex digits are reordered. For pure red, ToOle
    ''' gives 255, Hex gives "FF", Temp is "0000FF", and the result is "#FF0000".
    ''' </summary>
    Private Function FormatRGBString(ByRef Wert As Integer) As String
        Dim Temp As String
        Dim RGB(2) As String

        ' Left-padding to six digits keeps each byte at a fixed position even when the high bytes
        ' are zero.
        Temp = Strings.Right("000000" & Hex(Wert), 6)
        RGB(0) = Strings.Right(Temp, 2)   'Red
        RGB(1) = Mid(Temp, 3, 2)          'Grün
        RGB(2) = Strings.Left(Temp, 2)    'Blau
        FormatRGBString = "#" & RGB(0) & RGB(1) & RGB(2)
    End Function
End Class
