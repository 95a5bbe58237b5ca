' Runs find and replace over the page shown in frmMain's WebBrowser1 by driving a text range taken
' from its DOM body. The load handler creates the range and bookmarks its start. Find Next moves
' the range from hit to hit, and Replace pastes into the last hit. Replace All walks a fresh range
' from the top, pasting at every match. The Found field links Find Next to Replace, while the
' search text, replacement text and the two option flags live in outside variables, so they carry
' over between openings of the form.
Option Strict Off
Option Explicit On


Partial Friend Class frmSuchenErsetzen
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' 0 means the range holds no earlier hit, and 1 means Find Next must first step past the
	''' current hit.
	''' </summary>
	Dim SuchPos As Integer
	''' <summary>
	''' Late-bound text range over the document body, which Option Strict Off allows to be called as
	''' Object. Replace All replaces it, so afterwards Find Next continues from wherever that loop
	''' ended.
	''' </summary>
	Dim range As Object
	Dim Found As Boolean
	Dim Bookmark As String
	Dim FoundPos As Integer
	Private Sub AlleButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AlleButton.Click
        Dim i As Short
        Dim replaced As Boolean
		If Len(Text1.Text) = 0 Then Exit Sub
		Suchtext = Text1.Text
		Repltext = Text2.Text
		replaced = False
        ' A new range over the whole body, so Replace All always starts from the top regardless of
        ' where Find Next stopped.
        range = frmMain.WebBrowser1.Document.DomDocument.body.createtextrange

        Do While True
			i = 6
			' The findText flags are 2 for whole word, 4 for match case and 6 for both combined,
			' and the second argument 1 searches forward.
			If AuswahlSE1 And AuswahlSE2 Then
				'Groß-/Kleinschreibung beachten, ganzes Wort suchen
				Found = range.findText(Suchtext, 1, 6)
			ElseIf AuswahlSE1 Then 
				'ganzes Wort suchen
				Found = range.findText(Suchtext, 1, 2)
			ElseIf AuswahlSE2 Then 
				'Groß-/Kleinschreibung beachten
				Found = range.findText(Suchtext, 1, 4)
			Else
				Found = range.FindText(Suchtext)
			End If
			
			If Not Found Then
				Exit Do
			End If
            range.Select(True)
            range.scrollIntoView(True)
            ' pasteHTML inserts Repltext as HTML, so markup in the replacement becomes page
            ' elements rather than literal text.
            range.pasteHTML(Repltext)
            Call Sleep(15)
            SaveIt = True
			replaced = True
            ' Steps the range past the pasted text by its length, for example 5 characters for
            ' "Hallo", so the next findText starts after the replacement instead of on it.
            i = range.Move("character", Len(Repltext))

        Loop 
		If replaced Then
			MsgBox("Das Ersetzen ist abgeschlossen.", MsgBoxStyle.Information)
		Else
			MsgBox("Der Suchvorgang ist abgeschlossen.", MsgBoxStyle.Information)
		End If
	End Sub
	
	Private Sub Abbrechenbutton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AbbrechenButton.Click
        ' Copies the edited page back into the RText slot at RTextPtr before closing, so
        ' replacements made in the browser are kept. Escape in Text1 or on the Find button also
        ' ends here.
        RText(RTextPtr) = frmMain.WebBrowser1.DocumentText
        Me.Close()
    End Sub
	
	Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
		' Any nonzero CheckState, including Indeterminate, counts as set.
		If Check1.CheckState Then AuswahlSE1 = True Else AuswahlSE1 = False
	End Sub
	
	Private Sub Check2_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check2.CheckStateChanged
		If Check2.CheckState Then AuswahlSE2 = True Else AuswahlSE2 = False
	End Sub
	
	Private Sub ErsetzenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ErsetzenButton.Click
		' Found ensures range still holds the last hit, so nothing is pasted without one; a pasted
		' hit is used up, so a second click pastes nothing.
		If Found Then
			SaveIt = True
			Repltext = Text2.Text
            range.pasteHTML(Repltext)
            Found = False
        End If
    End Sub
	
	Private Sub frmSuchenErsetzen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Show()
		Me.Refresh()
		Text1.Text = Suchtext
		Text2.Text = Repltext
        SuchPos = 0
        If AuswahlSE1 Then Check1.CheckState = System.Windows.Forms.CheckState.Checked
		If AuswahlSE2 Then Check2.CheckState = System.Windows.Forms.CheckState.Checked

        range = frmMain.WebBrowser1.Document.DomDocument.body.createtextrange
        ' Save location in case of wraparound.
        Bookmark = range.getBookmark

        ' A Vordergrund value of 1 keeps the dialog above other windows.
        If Vordergrund = 1 Then
			Me.TopMost = True
		Else
			Me.TopMost = False
		End If
	End Sub
	
	Private Sub SuchenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SuchenButton.Click
        'If the user clicked the Find Next button, find the word.
        If Len(Text1.Text) = 0 Then Exit Sub
		Suchtext = Text1.Text
		' For example, after a hit on "abc" SuchPos is 1, so the range moves 3 characters before
		' searching and the same hit is not returned again.
		If SuchPos > 0 Then
            Dim x As Short
			x = range.Move("character", Len(Suchtext))
        End If

		If AuswahlSE1 And AuswahlSE2 Then
			'Groß-/Kleinschreibung beachten, ganzes Wort suchen
            Found = range.findText(Suchtext, 1, 6)
		ElseIf AuswahlSE1 Then 
			'ganzes Wort suchen
            Found = range.findText(Suchtext, 1, 2)
        ElseIf AuswahlSE2 Then
            'Groß-/Kleinschreibung beachten
            Found = range.findText(Suchtext, 1, 4)
        Else
            Found = range.findText(Suchtext)
        End If

        If Found Then
            ' The text search succeeded, so select the text.
            range.Select(True)
            range.scrollIntoView(True)
            Call Sleep(15)
            SuchPos = 1
        Else
            ' The text was not found.
            MsgBox("Der Suchvorgang ist abgeschlossen.", MsgBoxStyle.Information)
            ' Restore the search start point
            range.moveToBookmark(Bookmark)
            SuchPos = 0
        End If
    End Sub
	
	Private Sub SuchenButton_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles SuchenButton.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then Abbrechenbutton_Click(AbbrechenButton, New System.EventArgs())
    End Sub
	
	Private Sub Text1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.TextChanged
        ' An empty search text disables all three actions, and Find and Replace All also check the
        ' length themselves.
        If Len(Text1.Text) = 0 Then
            SuchenButton.Enabled = False
            ErsetzenButton.Enabled = False
            AlleButton.Enabled = False
        Else
            SuchenButton.Enabled = True
            ErsetzenButton.Enabled = True
            AlleButton.Enabled = True
        End If
    End Sub
	
	Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Escape Then Abbrechenbutton_Click(AbbrechenButton, New System.EventArgs())
    End Sub
End Class
