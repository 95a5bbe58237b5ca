Imports System.Threading

''' <summary>
''' Starts the program once for all tests, as its Window does (My.MyApplication opens frmMain), on a
''' thread of its own; tests run their steps on that thread and answer its modal dialogs.
''' </summary>
Public Module AppHost
    Public Window As frmMain
    Public ReadOnly Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "work")
    Private ReadOnly Loaded As New ManualResetEvent(False)

    Private Class TestApplication
        Inherits WindowsApplication1.My.MyApplication

        Protected Overrides Sub OnCreateMainForm()
            MyBase.OnCreateMainForm()
            Window = CType(MainForm, frmMain)
            AddHandler MainForm.Load, Sub() Loaded.Set()
            ' Mono's TextBox painting (Document.Draw) now and then throws a NullReferenceException; unhandled,
            ' Mono ends the program's message loop (Application.Exit) and all later tests fail.
            AddHandler Application.ThreadException, Sub(s, e) If Not e.Exception.StackTrace.Contains("Windows.Forms.Document.Draw") Then Application.Exit()
        End Sub
    End Class

    ''' <summary>Writes the cfg that the start reads, then starts the program unless it runs.</summary>
    Public Sub Start()
        SyncLock Folder
            If Window IsNot Nothing Then Return
            Directory.CreateDirectory(Folder)
            ForgetFileDialogs()
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App", "AppInfo", "BookME4Portable.cfg"),
                "Diese Datei darf nur vom Administrator geändert werden!" & vbCrLf &
                "[PfadVorlagen]=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "BookME", "Formatvorlagen") & "/" & vbCrLf &
                "[PfadDateien]=" & Folder & "/" & vbCrLf & "[PfadBilder]=" & Folder & "/" & vbCrLf &
                "[PgmUpdate]=0" & vbCrLf & "[ShowAtStartup]=0" & vbCrLf & "[AutoLaden]=0" & vbCrLf &
                "[Minuten]=0" & vbCrLf & "[FontStandard]=24" & vbCrLf & "[StoreOptions]=1")
            Dim UiThread As New Thread(Sub() Call New TestApplication().Run(New String() {}))
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.IsBackground = True
            UiThread.Start()
            If Not Loaded.WaitOne(60000) Then Throw New TimeoutException("frmMain did not load")
        End SyncLock
    End Sub

    ''' <summary>Gives a test a new, unchanged book, as Datei > Neu > BookME-Standard makes it.</summary>
    Public Sub NewBook()
        Ui(Sub()
               GetType(frmMain).GetMethod("RTextUpdate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Window, Nothing)
               SaveIt = False
           End Sub)
        Dim Started As IAsyncResult = UiAsync(Sub() Window.NeuToolStripMenuItem.PerformClick())
        Dim Dialog As frmNeu = CType(WaitForm("frmNeu"), frmNeu)
        Ui(Sub() Dialog.ButtonBookME.PerformClick())
        Finish(Started)
    End Sub

    ''' <summary>Mono's file dialogs start from their remembered folder and names, and hang where an earlier
    ''' test's dialog left them: a new dialog starts without them.</summary>
    Public Sub ForgetFileDialogs()
        GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig").GetMethod("RemoveClass").Invoke(Nothing, {"FileDialog"})
    End Sub

    ''' <summary>Answers Mono's open or save dialog titled Title with the file Name.</summary>
    Public Sub ChooseFile(Title As String, Name As String)
        Dim Dialog As Form = WaitForm(Title)
        Ui(Sub()
               Const Hidden = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
               Dim Owner = GetType(CommonDialog).GetNestedType("DialogForm", Hidden).GetField("owner", Hidden).GetValue(Dialog)
               CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(Owner), ComboBox).Text = Name
               CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(Owner), Button).PerformClick()
           End Sub)
    End Sub

    ''' <summary>Runs a step on the program's thread and waits for it.</summary>
    Public Sub Ui(Action As Action)
        Ui(Function()
               Action()
               Return True
           End Function)
    End Sub

    Public Function Ui(Of T)(Func As Func(Of T)) As T
        If Not Window.InvokeRequired Then Return Func()
        Dim Started As IAsyncResult = Window.BeginInvoke(Func)
        If Not Started.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("step did not end")
        Return CType(Window.EndInvoke(Started), T)
    End Function

    ''' <summary>Starts a step that opens a modal dialog; the test answers it with Answer.</summary>
    Public Function UiAsync(Action As Action) As IAsyncResult
        Return Window.BeginInvoke(Action)
    End Function

    ''' <summary>Waits for an open form whose type name or caption holds Name.</summary>
    Public Function WaitForm(Name As String, Optional Seconds As Integer = 20) As Form
        Dim Limit As Date = Date.Now.AddSeconds(Seconds)
        Do
            Dim Found As Form = Ui(Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(
                Function(f) f IsNot Window AndAlso f.Visible AndAlso (f.GetType().Name.Contains(Name) OrElse f.Text.Contains(Name))))
            If Found IsNot Nothing Then Return Found
            If Date.Now > Limit Then Throw New TimeoutException("no dialog " & Name)
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Waits for a message box, clicks its button Button and returns the message text.</summary>
    Public Function Answer(Optional Button As String = "OK") As String
        Dim Box As Form = WaitForm("MessageBox")
        Return Ui(Function()
                      Dim Text As String = String.Join(" ", AllControls(Box).OfType(Of Label)().Select(Function(l) l.Text))
                      If Text = "" Then Text = Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Box)
                      AllControls(Box).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = Button).PerformClick()
                      Return Text
                  End Function)
    End Function

    Public Function AllControls(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Waits until a step started with UiAsync has ended.</summary>
    Public Sub Finish(Started As IAsyncResult)
        If Not Started.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("step did not end")
        Window.EndInvoke(Started)
    End Sub
End Module
