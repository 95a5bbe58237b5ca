' Edits the password held in the shared VPwt value for the file named in Dateiname. On load, the
' stored value is shown as text through HexToText, or as empty if it starts with Chr(11). The
' show-password choice is also read from the application settings. OK stores the text through
' TextToHex, padded to at least 20 characters. Cancel sets VPwtAbbruch. Enter and Escape in the
' text box run the same handlers as the buttons.
Option Strict Off
Option Explicit On
Partial Friend Class frmVPwt
	Inherits System.Windows.Forms.Form

	Private Sub AbbrechenButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AbbrechenButton.Click
		VPwtAbbruch = True
        Me.Close()
	End Sub
	
	
	Private Sub Check1_CheckstateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
		If Check1.CheckState Then
			txtPassword.PasswordChar = vbNullChar
			txtPassword.Refresh()
		Else
			txtPassword.PasswordChar = "*"
			txtPassword.Refresh()
		End If
		ShowPassword = Check1.CheckState
		SaveSetting(My.Application.Info.AssemblyName, "Options", "ShowPasswort", CStr(ShowPassword))
	End Sub
	
	
	Private Sub frmVPwt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim x As Short
        ' Move the form to the top of z-order 
        Me.Show()
        Me.Refresh()
        If Microsoft.VisualBasic.Left(VPwt, 1) = Chr(11) Then
            txtPassword.Text = ""
        Else
            txtPassword.Text = HexToText(VPwt)
        End If
        ' Forward slashes count as separators too. For "C:/Daten/a.txt", InStrRev gives 9, so the
        ' label shows the last 14 - 9 = 5 characters, "a.txt".
        x = InStrRev(Replace(Dateiname, "/", "\"), "\")
        If x = 0 Then
            Label2.Text = "Datei: " & Dateiname
        Else
            Label2.Text = "Datei: " & Microsoft.VisualBasic.Right(Dateiname, Len(Dateiname) - x)
        End If
        ShowPassword = CShort(GetSetting(My.Application.Info.AssemblyName, "Options", "ShowPasswort", CStr(1)))
        If ShowPassword = 1 Then
            Check1.Checked = True
            txtPassword.PasswordChar = vbNullChar
            txtPassword.Refresh()
        Else
            Check1.Checked = False
            txtPassword.PasswordChar = "*"
            txtPassword.Refresh()
        End If
        txtPassword.Focus()
        ' Selects the whole text, so that typing replaces it.
        SendKeys.Send("{Home}+{End}")
        If Vordergrund = 1 Then Me.TopMost = True Else Me.TopMost = False

    End Sub

	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        If Len(txtPassword.Text) = 0 Then
            ' An empty password is stored as 20 Chr(11) characters, and the load handler
            ' recognises this by its first character.
            VPwt = StrDup(20, Chr(11))
        Else
            VPwt = TextToHex(txtPassword.Text)
            ' Shorter results are padded with Chr(11) to exactly 20 characters, while longer
            ' results are kept whole.
            If Len(VPwt) < 20 Then VPwt = VPwt & StrDup(20 - Len(VPwt), Chr(11))
        End If
        Me.Close()
    End Sub

    Private Sub txtPassword_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode

        If KeyCode = System.Windows.Forms.Keys.Escape Then
            AbbrechenButton_Click(eventSender, New System.EventArgs)
        End If
        If KeyCode = System.Windows.Forms.Keys.Enter Then
            OKButton_Click(eventSender, New System.EventArgs)
        End If
    End Sub

End Class
