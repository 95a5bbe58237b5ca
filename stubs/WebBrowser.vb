' Stands in for Internet Explorer's HTML engine (MSHTML) behind System.Windows.Forms.WebBrowser,
' which Mono lacks: the page is one HTML string, shown as source in a TextBox.
' WebBrowserDom.vb holds the late-bound DomDocument objects and the string work.

Namespace Global.System.Windows.Forms

    ''' <summary>
    ''' Imitates the WinForms WebBrowser by keeping the page as HTML source in a read-only TextBox,
    ''' whose text is cached in Html and parsed into tag matches by HtmlSource.Tags once per change.
    ''' HtmlDocument and HtmlElement hold no tree, only positions into that string, so every element
    ''' lookup scans the tags again. Edits go through Put, which records an undo step, replaces a
    ''' span and then moves the selection. Exec carries out editing commands by adding or removing
    ''' tags around the selection, and printing draws only the body's plain text.
    ''' </summary>
    Public Class WebBrowser
        Inherits Control

        Friend WithEvents Box As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False,
                                                    .Dock = DockStyle.Fill, .HideSelection = False, .MaxLength = Integer.MaxValue}
        Private WithEvents PrintDoc As New Printing.PrintDocument
        Private Doc As HtmlDocument
        Private CachedHtml As String, CachedTags As List(Of Global.System.Text.RegularExpressions.Match)
        Private ReadOnly UndoList As New List(Of String), RedoList As New List(Of String)
        Private Shown As String = "", FindWhat As String = "", Typed As Date, Setting As Boolean
        Private PrintText As String, PrintPos As Integer
        Friend LastEvent As HtmlDomEvent
        Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
        Public Event StatusTextChanged As EventHandler
        ''' <summary>
        ''' In this stub, the drop, context-menu, script-error and navigation switches are only
        ''' stored and change nothing; in the library control, they govern how the control behaves.
        ''' </summary>
        Public Property AllowWebBrowserDrop As Boolean = True
        Public Property IsWebBrowserContextMenuEnabled As Boolean = True
        Public Property ScriptErrorsSuppressed As Boolean
        Public Property AllowNavigation As Boolean = True
        ''' <summary>
        ''' Setting Url here only stores the value, while the library's Url setter navigates to that
        ''' address.
        ''' </summary>
        Public Property Url As Uri
        Public ReadOnly Property StatusText As String = ""
        Public ReadOnly Property ReadyState As WebBrowserReadyState = WebBrowserReadyState.Uninitialized
        ''' <summary>
        ''' IsBusy is a fixed False here, while the library reports True while a page is loading.
        ''' </summary>
        Public ReadOnly Property IsBusy As Boolean = False

        Public Sub New()
            Controls.Add(Box)
            Doc = New HtmlDocument(Me)
        End Sub

        Public Property WebBrowserShortcutsEnabled As Boolean
            Get
                Return Box.ShortcutsEnabled
            End Get
            Set(value As Boolean)
                Box.ShortcutsEnabled = value
            End Set
        End Property

        Public Property DocumentText As String
            Get
                Return Html
            End Get
            Set(value As String)
                NewDocument(value)
            End Set
        End Property

        Public ReadOnly Property Document As HtmlDocument
            Get
                Return Doc
            End Get
        End Property

        ''' <summary>
        ''' Navigate ignores urlString and loads an empty page at once, reporting it complete for
        ''' about:blank; the library loads the address asynchronously.
        ''' </summary>
        Public Sub Navigate(urlString As String)
            NewDocument("")
        End Sub

        ' Replaces the page, as a load or Document.Write does, and reports it complete; a Write
        ' keeps the document and so its attached handlers.
        Friend Sub NewDocument(html As String, Optional written As Boolean = False)
            Setting = True
            Box.Text = html
            Setting = False
            Shown = Me.Html
            UndoList.Clear()
            RedoList.Clear()
            If Not written Then Doc = New HtmlDocument(Me)
            _ReadyState = WebBrowserReadyState.Complete
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(New Uri("about:blank")))
        End Sub

        Public Shadows Function Focus() As Boolean
            Return Box.Focus()
        End Function

        Public Overrides ReadOnly Property Focused As Boolean
            Get
                Return Box.Focused
            End Get
        End Property

        ' Mono's TextBox has a menu of its own, which would win over the page's.
        Protected Overrides Sub OnContextMenuStripChanged(e As EventArgs)
            Box.ContextMenu = Nothing
            Box.ContextMenuStrip = ContextMenuStrip
            MyBase.OnContextMenuStripChanged(e)
        End Sub

        Private Sub Box_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Box.PreviewKeyDown
            OnPreviewKeyDown(e)
        End Sub

        ' Ctrl+F: the engine's find dialog, plainly an input box; each OK selects the next hit after
        ' the selection (from the body's start again at the end), Abbrechen ends it.
        Private Sub Box_KeyDown(sender As Object, e As KeyEventArgs) Handles Box.KeyDown
            If Not (e.Control AndAlso e.KeyCode = Keys.F) Then Return
            e.SuppressKeyPress = True
            Do
                FindWhat = Microsoft.VisualBasic.InputBox("Suchen nach:", "Suchen", FindWhat)
                If FindWhat = "" Then Return
                Dim r As New HtmlTextRange(Me, Box.SelectionStart + SelLength, 0)
                If Not r.findText(FindWhat) Then r = Doc.Body.CreateTextRange()
                If r.findText(FindWhat) Then r.select()
                Box.ScrollToCaret()
            Loop
        End Sub

        ' Outside edit mode the status text is the address of the link whose text is under the mouse.
        Private Sub Box_MouseMove(sender As Object, e As MouseEventArgs) Handles Box.MouseMove
            Dim i As Integer = Box.GetCharIndexFromPosition(e.Location)
            Dim a As HtmlElement = OpenElements(i).FindLast(Function(x) x.TagName = "A" AndAlso x.InnerStart <= i AndAlso i < x.InnerEnd)
            Status(If(a Is Nothing OrElse Editing, "", a.GetAttribute("href")))
        End Sub

        Private Sub Box_MouseLeave(sender As Object, e As EventArgs) Handles Box.MouseLeave
            Status("")
        End Sub

        Private Sub Status(text As String)
            If text = StatusText Then Return
            _StatusText = text
            RaiseEvent StatusTextChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Box_MouseUp(sender As Object, e As MouseEventArgs) Handles Box.MouseUp
            If e.Button = MouseButtons.Left Then Doc.RaiseClick()
        End Sub

        ' The page string as it is now; the tags in it are parsed once per change.
        Friend ReadOnly Property Html As String
            Get
                If CachedHtml Is Nothing Then
                    CachedHtml = Box.Text
                    CachedTags = Nothing
                End If
                Return CachedHtml
            End Get
        End Property

        Friend ReadOnly Property Tags As List(Of Global.System.Text.RegularExpressions.Match)
            Get
                Dim h As String = Html
                If CachedTags Is Nothing Then CachedTags = HtmlSource.Tags(h)
                Return CachedTags
            End Get
        End Property

        ' Mono's TextBox miscounts SelectionLength over line ends, and a Select from some other
        ' selection can go wrong; the selected text and a Select from none are right.
        Friend ReadOnly Property SelLength As Integer
            Get
                Return Box.SelectedText.Length
            End Get
        End Property

        Friend Sub SelectSpan(start As Integer, length As Integer)
            Box.Select(0, 0)
            Box.Select(start, length)
        End Sub

        Friend ReadOnly Property Editing As Boolean
            Get
                Return Not Box.ReadOnly
            End Get
        End Property

        ' Typing since more than a second ago, or any command, starts a new undo step.
        Private Sub Box_TextChanged(sender As Object, e As EventArgs) Handles Box.TextChanged
            CachedHtml = Nothing
            If Setting Then Return
            If Now > Typed.AddSeconds(1) Then
                UndoList.Add(Shown)
                RedoList.Clear()
            End If
            Typed = Now
            Shown = Html
        End Sub

        ' Replaces part of the page as one undo step; the selection is the new part or moves along.
        Friend Sub Put(start As Integer, length As Integer, newHtml As String, selectIt As Boolean)
            Dim caret As Integer = Box.SelectionStart, selLength As Integer = SelLength
            UndoList.Add(Html)
            RedoList.Clear()
            Setting = True
            SelectSpan(start, length)
            Box.SelectedText = newHtml
            Setting = False
            Shown = Html
            Typed = Date.MinValue
            If selectIt Then
                SelectSpan(start, newHtml.Length)
            ElseIf caret < start Then
                SelectSpan(caret, selLength)
            ElseIf caret >= start + length Then
                SelectSpan(caret + newHtml.Length - length, selLength)
            Else
                SelectSpan(start + newHtml.Length, 0)
            End If
        End Sub

        Private Sub UndoStep(from As List(Of String), [to] As List(Of String))
            If from.Count = 0 Then Return
            Dim caret As Integer = Box.SelectionStart
            [to].Add(Html)
            Setting = True
            Box.Text = from(from.Count - 1)
            Setting = False
            from.RemoveAt(from.Count - 1)
            Shown = Html
            Typed = Date.MinValue
            SelectSpan(Math.Min(caret, Box.TextLength), 0)
            Box.ScrollToCaret()
        End Sub

        ' The elements open at a position of the string, outermost first (a tag the position
        ' lies in counts as open).
        Friend Function OpenElements(pos As Integer) As List(Of HtmlElement)
            Dim open As New List(Of Global.System.Text.RegularExpressions.Match)
            For Each m In Tags
                If m.Index >= pos Then Exit For
                Dim name As String = m.Groups(2).Value.ToLower
                If m.Groups(1).Value = "/" Then
                    If pos >= m.Index + m.Length Then
                        Dim i As Integer = open.FindLastIndex(Function(x) x.Groups(2).Value.ToLower = name)
                        If i >= 0 Then open.RemoveRange(i, open.Count - i)
                    End If
                ElseIf Not HtmlSource.IsVoid(m.Value) OrElse pos < m.Index + m.Length Then
                    open.Add(m)
                End If
            Next
            Return open.ConvertAll(Function(m) New HtmlElement(Me, m.Index, m.Value))
        End Function

        ' Widens a selection that lies in a link to the whole link; True if the span holds a link.
        Friend Function LinkSpan(ByRef start As Integer, ByRef length As Integer) As Boolean
            Dim a As HtmlElement = OpenElements(start).FindLast(Function(x) x.TagName = "A" AndAlso x.GetAttribute("href") <> "")
            If a IsNot Nothing AndAlso start + length <= a.OuterEnd Then
                length = a.OuterEnd - a.Start
                start = a.Start
                Return True
            End If
            Return HtmlSource.HasLink(Html.Substring(start, length))
        End Function

        Friend Function CommandEnabled(command As String) As Boolean
            Select Case command.ToLower
                Case "copy"
                    Return SelLength > 0
                Case "selectall"
                    Return True
                Case "cut", "delete"
                    Return Editing AndAlso SelLength > 0
                Case "paste"
                    Return Editing AndAlso Clipboard.ContainsText
                Case "unlink"
                    Dim s As Integer = Box.SelectionStart, l As Integer = SelLength
                    Return Editing AndAlso LinkSpan(s, l)
            End Select
            Return Editing
        End Function

        ' Where the runs of text in the selection start (tags and blanks skipped); the selection's
        ' start if it holds no text.
        Friend Function TextStarts() As List(Of Integer)
            Dim s As Integer = Box.SelectionStart, e As Integer = s + SelLength, p As Integer = s, starts As New List(Of Integer)
            For Each m In Tags
                If m.Index >= e Then Exit For
                If m.Index < s Then Continue For
                If Html.Substring(p, m.Index - p).Trim <> "" Then starts.Add(p)
                p = m.Index + m.Length
            Next
            If Html.Substring(p, Math.Max(0, e - p)).Trim <> "" Then starts.Add(p)
            If starts.Count = 0 Then starts.Add(s)
            Return starts
        End Function

        ' A command's state or value at the position pos, by default where the selected text starts.
        Friend Function CommandState(command As String, Optional pos As Integer = -1) As Boolean
            Dim open As List(Of HtmlElement) = OpenElements(If(pos < 0, TextStarts()(0), pos))
            Dim names As List(Of String) = open.ConvertAll(Function(x) x.TagName)
            Select Case command.ToLower
                Case "bold"
                    Return names.Contains("B") OrElse names.Contains("STRONG")
                Case "italic"
                    Return names.Contains("I") OrElse names.Contains("EM")
                Case "underline"
                    Return names.Contains("U")
                Case "insertorderedlist"
                    Return names.Contains("OL")
                Case "insertunorderedlist"
                    Return names.Contains("UL")
                Case "justifyleft", "justifycenter", "justifyright"
                    Return command.Substring(7).ToLower = HtmlSource.Inherited(open, "align").ToLower
            End Select
            Return False
        End Function

        Friend Function CommandValue(command As String, Optional pos As Integer = -1) As Object
            Dim open As List(Of HtmlElement) = OpenElements(If(pos < 0, TextStarts()(0), pos))
            Select Case command.ToLower
                Case "fontname"
                    Dim face As String = HtmlSource.Inherited(open, "face")
                    If face = "" Then face = HtmlSource.Inherited(open, "font-family")
                    Return If(face = "", "Times New Roman", face.Split(","c)(0).Trim(" "c, "'"c))
                Case "fontsize"
                    Dim size As String = HtmlSource.Inherited(open, "size")
                    Return If(size = "", 3, CInt(Val(size)))
                Case "forecolor"
                    Dim c As String = HtmlSource.Inherited(open, "color")
                    If c = "" Then Return 0
                    Dim col As Color = ColorTranslator.FromHtml(c)
                    Return col.R + col.G * 256 + col.B * 65536
            End Select
            Return CommandState(command, pos)
        End Function

        ''' <summary>
        ''' Commands work on the source text rather than on a rendered page: for example, bold
        ''' unwraps a selection that is exactly &lt;b&gt;…&lt;/b&gt; and otherwise wraps it in
        ''' &lt;b&gt;…&lt;/b&gt;. Commands not handled below do nothing, and anything other than
        ''' copy and selectall does nothing outside edit mode.
        ''' </summary>
        Friend Sub Exec(command As String, showUI As Boolean, value As Object)
            Dim s As Integer = Box.SelectionStart, l As Integer = SelLength
            Dim sel As String = Html.Substring(s, l), v As String = CStr(value)
            command = command.ToLower
            If command = "copy" Then Box.Copy()
            If command = "selectall" Then Box.SelectAll()
            If Not Editing Then Return
            Select Case command
                Case "bold", "italic", "underline"
                    Dim t As String = command.Substring(0, 1)
                    Dim m = Global.System.Text.RegularExpressions.Regex.Match(sel, "^<" & t & ">(.*)</" & t & ">$", HtmlSource.Opt)
                    If m.Success Then
                        Put(s, l, m.Groups(1).Value, True)
                    ElseIf l > 0 Then
                        Put(s, l, "<" & t & ">" & sel & "</" & t & ">", True)
                    End If
                Case "forecolor", "fontname", "fontsize", "createlink", "justifyleft", "justifycenter", "justifyright", "indent"
                    Dim tag As String = "font color=", tagEnd As String = "font"
                    Select Case command
                        Case "fontname" : tag = "font face="
                        Case "fontsize" : tag = "font size="
                        Case "createlink" : tag = "a href=" : tagEnd = "a"
                        Case "indent" : tag = "blockquote" : tagEnd = tag : v = Nothing
                        Case "forecolor"
                        Case Else : tag = "div align=" : tagEnd = "div" : v = command.Substring(7)
                    End Select
                    If v IsNot Nothing Then tag &= """" & v & """"
                    If l > 0 Then Put(s, l, "<" & tag & ">" & sel & "</" & tagEnd & ">", True)
                Case "outdent"
                    Put(s, l, HtmlSource.Outdent(sel), True)
                Case "insertorderedlist", "insertunorderedlist"
                    Dim t As String = If(command = "insertorderedlist", "ol", "ul")
                    Dim items As String = ""
                    For Each line As String In sel.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        items &= "<li>" & line & "</li>" & vbCrLf
                    Next
                    Put(s, l, "<" & t & ">" & vbCrLf & items & "</" & t & ">", True)
                Case "removeformat"
                    ' The formatting elements around the selection are taken in where it fills them, else
                    ' closed before it and opened again after it.
                    Dim e As Integer = s + l, closing As String = "", opening As String = "", plain As String = HtmlSource.RemoveFormat(sel)
                    For Each x In Enumerable.Reverse(OpenElements(s))
                        If HtmlSource.RemoveFormat("<" & x.TagName & ">") <> "" OrElse x.InnerEnd < e Then Exit For
                        If s = x.InnerStart Then s = x.Start Else closing &= "</" & x.TagName.ToLower & ">"
                        If e = x.InnerEnd Then e = x.OuterEnd Else opening = Html.Substring(x.Start, x.InnerStart - x.Start) & opening
                    Next
                    Put(s, e - s, closing & plain & opening, False)
                    SelectSpan(s + closing.Length, plain.Length)
                Case "unlink"
                    LinkSpan(s, l)
                    Put(s, l, HtmlSource.Unlink(Html.Substring(s, l)), True)
                Case "cut"
                    Typed = Date.MinValue
                    Box.Cut()
                Case "paste"
                    Typed = Date.MinValue
                    Box.Paste()
                Case "delete"
                    Put(s, Math.Max(l, Math.Min(1, Html.Length - s)), "", False)
                Case "undo"
                    UndoStep(UndoList, RedoList)
                Case "redo"
                    UndoStep(RedoList, UndoList)
                Case "insertimage"
                    If showUI Then
                        Using d As New OpenFileDialog With {.Title = "Bild einfügen", .Filter = "Bilder|*.jpg;*.jpeg;*.gif;*.png;*.bmp|Alle Dateien|*.*"}
                            If d.ShowDialog(Me) <> DialogResult.OK Then Return
                            v = d.FileName
                        End Using
                    End If
                    Put(s, l, "<img src=""" & v & """>", False)
                Case "horizontalline", "inserthorizontalrule"
                    Put(s, l, "<hr>", False)
            End Select
        End Sub

        ' Mono's print dialog wraps the document's print controller in one with a status dialog, which
        ' the preview would print through (to the printer); the print gets it, the document keeps its own.
        Public Sub ShowPrintDialog()
            Dim Controller As Printing.PrintController = PrintDoc.PrintController
            Using d As New PrintDialog With {.Document = PrintDoc, .UseEXDialog = True}
                If d.ShowDialog(Me) = DialogResult.OK Then PrintDoc.Print()
            End Using
            PrintDoc.PrintController = Controller
        End Sub

        Public Sub ShowPageSetupDialog()
            Using d As New PageSetupDialog With {.Document = PrintDoc}
                d.ShowDialog(Me)
            End Using
        End Sub

        Public Sub ShowPrintPreviewDialog()
            ' Mono's preview keeps its own print controller on the document; printing needs it back.
            Dim Controller As Printing.PrintController = PrintDoc.PrintController
            Using d As New PrintPreviewDialog With {.Document = PrintDoc}
                d.ShowDialog(Me)
            End Using
            PrintDoc.PrintController = Controller
        End Sub

        Private Sub PrintDoc_BeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
            PrintDoc.DocumentName = Doc.Title
            PrintText = Doc.Body.CreateTextRange().Text
            PrintPos = 0
        End Sub

        ''' <summary>
        ''' Each page prints the body's plain text in a 12-point serif font, as many characters as
        ''' MeasureString fits in the margins, rather than the rendered page the library prints.
        ''' </summary>
        Private Sub PrintDoc_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
            Dim chars, lines As Integer
            Using f As New Font(FontFamily.GenericSerif, 12)
                e.Graphics.MeasureString(PrintText.Substring(PrintPos), f, e.MarginBounds.Size, StringFormat.GenericTypographic, chars, lines)
                e.Graphics.DrawString(PrintText.Substring(PrintPos, chars), f, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic)
            End Using
            PrintPos += chars
            e.HasMorePages = chars > 0 AndAlso PrintPos < PrintText.Length
        End Sub
    End Class

    Public Class HtmlDocument
        Private ReadOnly WB As WebBrowser
        Private ReadOnly Clicks As New List(Of EventHandler)

        Friend Sub New(wb As WebBrowser)
            Me.WB = wb
        End Sub

        Public ReadOnly Property DomDocument As Object
            Get
                Return New HtmlDomDocument(WB)
            End Get
        End Property

        Public Property Title As String
            Get
                Dim t As HtmlElementCollection = GetElementsByTagName("title")
                Return If(t.Count = 0, "", t(0).InnerHtml)
            End Get
            Set(value As String)
                Dim t As HtmlElementCollection = GetElementsByTagName("title")
                If t.Count > 0 Then
                    WB.Put(t(0).InnerStart, t(0).InnerEnd - t(0).InnerStart, value, False)
                ElseIf WB.Html.ToLower.Contains("</head>") Then
                    WB.Put(WB.Html.ToLower.IndexOf("</head>"), 0, "<title>" & value & "</title>", False)
                End If
            End Set
        End Property

        Public ReadOnly Property Body As HtmlElement
            Get
                Dim b As HtmlElementCollection = GetElementsByTagName("body")
                Return If(b.Count = 0, New HtmlElement(WB, -1, ""), b(0))
            End Get
        End Property

        Public Property BackColor As Color
            Get
                Dim c As String = Body.GetAttribute("bgcolor")
                Return If(c = "", Color.White, ColorTranslator.FromHtml(c))
            End Get
            Set(value As Color)
                Body.SetAttribute("bgcolor", ColorTranslator.ToHtml(value))
            End Set
        End Property

        ' The element around the caret; a link around it wins, as the link takes the focus in IE.
        Public ReadOnly Property ActiveElement As HtmlElement
            Get
                Dim open As List(Of HtmlElement) = WB.OpenElements(WB.Box.SelectionStart)
                Dim a As HtmlElement = open.FindLast(Function(x) x.TagName = "A")
                If a IsNot Nothing Then Return a
                Return If(open.Count = 0, Body, open(open.Count - 1))
            End Get
        End Property

        Public Function GetElementsByTagName(tagName As String) As HtmlElementCollection
            Dim found As New HtmlElementCollection
            For Each m In WB.Tags
                If m.Groups(1).Value = "" AndAlso m.Groups(2).Value.ToLower = tagName.ToLower Then found.Items.Add(New HtmlElement(WB, m.Index, m.Value))
            Next
            Return found
        End Function

        ''' <summary>
        ''' OpenNew ignores replaceInHistory, since no history is kept here, and only clears the
        ''' text.
        ''' </summary>
        Public Function OpenNew(replaceInHistory As Boolean) As HtmlDocument
            WB.Box.Text = ""
            Return Me
        End Function

        Public Sub Write(text As String)
            WB.NewDocument(WB.Html & text, True)
        End Sub

        Public Sub ExecCommand(command As String, showUI As Boolean, value As Object)
            WB.Exec(command, showUI, value)
        End Sub

        ''' <summary>
        ''' Only onclick handlers are kept here; any other event name is ignored, while the library
        ''' attaches a handler for any DOM event.
        ''' </summary>
        Public Sub AttachEventHandler(eventName As String, eventHandler As EventHandler)
            If eventName.ToLower = "onclick" Then Clicks.Add(eventHandler)
        End Sub

        ''' <summary>
        ''' Clicks come from a left mouse-up on the text box, and the source element is the one
        ''' around the caret rather than the one under the pointer.
        ''' </summary>
        Friend Sub RaiseClick()
            WB.LastEvent = New HtmlDomEvent With {.srcElement = ActiveElement}
            For Each h As EventHandler In Clicks.ToArray
                h(Me, EventArgs.Empty)
            Next
        End Sub
    End Class

    ' An element of the page string: its start tag at Start (-1 for a page without <body>).
    Public Class HtmlElement
        Private ReadOnly WB As WebBrowser
        Friend ReadOnly Start As Integer
        Private Tag As String

        Friend Sub New(wb As WebBrowser, start As Integer, tag As String)
            Me.WB = wb
            Me.Start = start
            Me.Tag = tag
        End Sub

        Public ReadOnly Property TagName As String
            Get
                Return If(Start < 0, "BODY", HtmlSource.Name(Tag).ToUpper)
            End Get
        End Property

        Friend ReadOnly Property InnerStart As Integer
            Get
                Return Math.Max(Start, 0) + Tag.Length
            End Get
        End Property

        ' Where the content ends: at the matching end tag, or at the page's end if there is none.
        Friend ReadOnly Property InnerEnd As Integer
            Get
                If Start >= 0 AndAlso HtmlSource.IsVoid(Tag) Then Return InnerStart
                Dim depth As Integer = 0
                For Each m In WB.Tags
                    If m.Index >= Start AndAlso Start >= 0 AndAlso m.Groups(2).Value.ToLower = HtmlSource.Name(Tag) Then
                        depth += If(m.Groups(1).Value = "/", -1, 1)
                        If depth = 0 Then Return m.Index
                    End If
                Next
                Return WB.Html.Length
            End Get
        End Property

        Friend ReadOnly Property OuterEnd As Integer
            Get
                If Start >= 0 AndAlso HtmlSource.IsVoid(Tag) Then Return InnerStart
                Dim e As Integer = InnerEnd
                Return If(e < WB.Html.Length, WB.Html.IndexOf(">"c, e) + 1, e)
            End Get
        End Property

        Public ReadOnly Property OuterHtml As String
            Get
                Return WB.Html.Substring(Math.Max(Start, 0), OuterEnd - Math.Max(Start, 0))
            End Get
        End Property

        Public ReadOnly Property InnerHtml As String
            Get
                Return WB.Html.Substring(InnerStart, InnerEnd - InnerStart)
            End Get
        End Property

        Public Function GetAttribute(attributeName As String) As String
            If attributeName.ToLower = "innertext" Then Return HtmlSource.PlainText(InnerHtml)
            Return HtmlSource.Attr(Tag, attributeName)
        End Function

        Public Sub SetAttribute(attributeName As String, value As String)
            If Start < 0 Then Return
            Dim newTag As String = HtmlSource.SetAttr(Tag, attributeName, value)
            WB.Put(Start, Tag.Length, newTag, False)
            Tag = newTag
        End Sub

        Public Property Style As String
            Get
                Return GetAttribute("style")
            End Get
            Set(value As String)
                SetAttribute("style", value)
            End Set
        End Property

        ' The first character shown stands for the scroll position; setting it keeps the selection
        ' (Mono's TextBox keeps the caret in view).
        Public Property ScrollTop As Integer
            Get
                Return WB.Box.GetCharIndexFromPosition(New Point(1, 1))
            End Get
            Set(value As Integer)
                Dim s As Integer = WB.Box.SelectionStart, l As Integer = WB.SelLength
                WB.SelectSpan(Math.Min(value, WB.Box.TextLength), 0)
                WB.Box.ScrollToCaret()
                WB.SelectSpan(s, l)
            End Set
        End Property

        Public Function CreateTextRange() As HtmlTextRange
            Return New HtmlTextRange(WB, InnerStart, InnerEnd - InnerStart)
        End Function
    End Class

    Public Class HtmlElementCollection
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of HtmlElement)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As HtmlElement
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

End Namespace
