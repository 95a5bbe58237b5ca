' Stands in for SendKeys, which under Mono sends the keys to the active form's ActiveControl (a
' SplitContainer in frmMain, and with no window manager no form counts as active) instead of to
' the control with the focus: Mono's own parser and key input, aimed at the focused control.

Namespace Global.System.Windows.Forms

    Friend NotInheritable Class SendKeys
        Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static

        Public Shared Sub Send(keys As String)
            Dim Real As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.SendKeys")
            Dim Xplat As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
            Real.GetMethod("Parse", Hidden).Invoke(Nothing, {keys})
            Dim Queue As Collections.Queue = CType(Real.GetField("keys", Hidden).GetValue(Nothing), Collections.Queue)
            Xplat.GetMethod("SendInput", Hidden).Invoke(Nothing, {Xplat.GetMethod("GetFocus", Hidden).Invoke(Nothing, Nothing), Queue})
            Queue.Clear()
        End Sub

        Public Shared Sub SendWait(keys As String)
            Send(keys)
            Application.DoEvents()
        End Sub
    End Class

End Namespace
