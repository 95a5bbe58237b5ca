Option Explicit On
Option Strict On


Friend Class frmWebAdresse

    ''' <summary>
    ''' Escape and Enter call the same handlers as the two buttons, so both keys set
    ''' WebAdresse before the form closes.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        'KeyPress in KeyDown umwandeln wg Wirkungslosigkeit der KeyPress-Events
        '                   bei Textboxen
        Select Case e.KeyCode
            Case Keys.Escape
                AbbrechenButton_Click(AbbrechenButton, New System.EventArgs)
            Case Keys.Enter
                OKButton_Click(OKButton, New System.EventArgs)
        End Select
    End Sub

    Private Sub AbbrechenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbbrechenButton.Click
        ' An empty WebAdresse stands for cancel, and the next Load then shows the example address
        ' instead.
        Module1.WebAdresse = ""
        Me.Close()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Module1.WebAdresse = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub frmWebAdresse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Module1.WebAdresse.Length = 0 Then
            TextBox1.Text = "www.beispielseite.example"
        Else
            TextBox1.Text = Module1.WebAdresse
        End If
        Me.Show()
        Me.Refresh()
        TextBox1.Focus()
        ' Home then Shift+End selects the whole address so typing replaces it. The form is shown
        ' and the box focused first so the keys reach it.
        Windows.Forms.SendKeys.Send("{Home}+{End}")
        If Module1.Vordergrund = 1 Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

End Class
