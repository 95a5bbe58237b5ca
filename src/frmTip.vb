' Shows a randomly chosen line from a tip file that sits beside the executable. The load handler
' seeds the random generator, reads every line into Tips and shows one, and each press of the
' next-tip button picks again. The close button copies the startup checkbox back into
' ShowAtStartup.
Option Strict Off
Option Explicit On
Partial Friend Class frmTip
	Inherits System.Windows.Forms.Form
	
	Dim Tips As New Collection
	Const TIP_FILE As String = "BookME.tip"
	Dim CurrentTip As Integer
	
	Private Sub DoNextTip()
		' Collection indices start at 1, so with 5 tips, Rnd() in [0,1) gives values from 1.0 to
		' 5.99 here, and Int turns them into 1 to 5.
		CurrentTip = Int(Tips.Count * Rnd() + 1)
		DisplayCurrentTip()
	End Sub
	
    Function LoadTips(ByRef sFile As String) As Boolean
		Dim fNum As Integer
		Dim sRead As String
		fNum = FreeFile
        If sFile = "" Then
            LoadTips = False
		ElseIf Dir(sFile) = "" Then 
			LoadTips = False
		Else
			FileOpen(fNum, sFile, OpenMode.Input, , OpenShare.Default, - 1)
			Do While Not EOF(fNum)
				sRead = LineInput(fNum)
				Tips.Add(sRead)
			Loop 
			FileClose(fNum)
			Call DoNextTip()
			LoadTips = True
		End If
	End Function

	Private Sub cmdNextTip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextTip.Click
		Call DoNextTip()
	End Sub
	
	
	Private Sub cmdclose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		ShowAtStartup = chkLoadTipsAtStartup.CheckState
        Me.Close()
	End Sub


    Private Sub frmTip_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        chkLoadTipsAtStartup.CheckState = ShowAtStartup
        Call Randomize()
        Dim sFile As String = My.Application.Info.DirectoryPath & "\" & TIP_FILE
        If Not LoadTips(sFile) Then
            lblTipText.Text = "Die Datei " & TIP_FILE & " wurde nicht gefunden! " & vbCrLf & vbCrLf & "Textdatei mit dem Namen " & TIP_FILE & " unter Verwendung von NotePad erstellen. Dann im selben Verzeichnis wie die Anwendung ablegen."
        End If
        If Vordergrund = 1 Then Me.TopMost = True Else Me.TopMost = False


    End Sub

    Public Sub DisplayCurrentTip()
        ' With no tips loaded, CurrentTip is still 1, and Item(1) would throw, so the lookup is
        ' skipped and the label keeps its text.
        If Tips.Count > 0 Then
            lblTipText.Text = Tips.Item(CurrentTip)
        End If
    End Sub

End Class
