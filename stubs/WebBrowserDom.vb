' Stands in for Internet Explorer's HTML engine (MSHTML) behind System.Windows.Forms.WebBrowser:
' the DomDocument objects that callers reach by late binding (document, selection, text range,
' window event) and the work on the page string.

Namespace Global.System.Windows.Forms

    Public Class HtmlDomDocument
        Private ReadOnly WB As WebBrowser

        Friend Sub New(wb As WebBrowser)
            Me.WB = wb
        End Sub

        Public Property designMode As String
            Get
                Return If(WB.Editing, "On", "Off")
            End Get
            Set(value As String)
                WB.Box.ReadOnly = value.ToLower <> "on"
                ' Edit mode without a selection has the caret in the body's content.
                If WB.Editing AndAlso WB.SelLength = 0 Then WB.SelectSpan(WB.Document.Body.InnerStart, 0)
            End Set
        End Property

        Public ReadOnly Property selection As HtmlDomSelection
            Get
                Return New HtmlDomSelection(WB)
            End Get
        End Property

        Public ReadOnly Property body As HtmlElement
            Get
                Return WB.Document.Body
            End Get
        End Property

        Public ReadOnly Property parentWindow As HtmlDomWindow
            Get
                Return New HtmlDomWindow(WB)
            End Get
        End Property

        Public Function queryCommandSupported(command As String) As Boolean
            Return True
        End Function

        Public Function queryCommandEnabled(command As String) As Boolean
            Return WB.CommandEnabled(command)
        End Function

        Public Function queryCommandState(command As String) As Boolean
            Return WB.CommandState(command)
        End Function

        Public Function queryCommandValue(command As String) As Object
            Return WB.CommandValue(command)
        End Function

        ' True where the runs of selected text differ in the value.
        Public Function queryCommandIndeterm(command As String) As Boolean
            Return WB.TextStarts().Select(Function(p) WB.CommandValue(command, p)).Distinct().Count() > 1
        End Function
    End Class

    Public Class HtmlDomSelection
        Private ReadOnly WB As WebBrowser

        Friend Sub New(wb As WebBrowser)
            Me.WB = wb
        End Sub

        ' "Control" when just an <img ...> tag is selected.
        Public ReadOnly Property [type] As String
            Get
                If WB.SelLength = 0 Then Return "None"
                If HtmlSource.IsImage(WB.Html.Substring(WB.Box.SelectionStart, WB.SelLength)) Then Return "Control"
                Return "Text"
            End Get
        End Property

        Public Function createRange() As HtmlTextRange
            Return New HtmlTextRange(WB, WB.Box.SelectionStart, WB.SelLength)
        End Function
    End Class

    ' A span of the page string; its start and length are positions in the shown source.
    Public Class HtmlTextRange
        Private ReadOnly WB As WebBrowser
        Private Start, Length As Integer

        Friend Sub New(wb As WebBrowser, start As Integer, length As Integer)
            Me.WB = wb
            Me.Start = start
            Me.Length = length
        End Sub

        ' Keeps the range inside the page after edits and returns its source.
        Private Function Span() As String
            Start = Math.Min(Start, WB.Html.Length)
            Length = Math.Min(Length, WB.Html.Length - Start)
            Return WB.Html.Substring(Start, Length)
        End Function

        Public ReadOnly Property text As String
            Get
                Return HtmlSource.PlainText(Span)
            End Get
        End Property

        Public ReadOnly Property htmlText As String
            Get
                Span()
                Dim b As Integer = Start, l As Integer = Length
                WB.LinkSpan(b, l)
                Return WB.Html.Substring(b, l)
            End Get
        End Property

        ' Replaces the span; the range stays at the start of the new part.
        Public Sub pasteHTML(html As String)
            Span()
            WB.Put(Start, Length, html, False)
            Length = 0
        End Sub

        ' Searches the text outside tags from the start of the range to its end, or to the body's
        ' end for an empty range. Flags: 2 whole word, 4 match case.
        Public Function findText(search As String, Optional count As Integer = 1, Optional flags As Integer = 0) As Boolean
            Span()
            Dim last As Integer = If(Length > 0, Start + Length, WB.Document.Body.InnerEnd)
            Dim masked As String = HtmlSource.Masked(WB.Html)
            Dim bound = Function(i As Integer) i < 0 OrElse i >= masked.Length OrElse Not Char.IsLetterOrDigit(masked(i))
            Dim p As Integer = Start
            Do
                ' count is ignored and the search always runs forward from the range's start. In
                ' MSHTML, count gives how many characters to search and its sign gives the
                ' direction, so a negative count searches backward.
                p = masked.IndexOf(search, p, If((flags And 4) <> 0, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
                If p < 0 OrElse p + search.Length > last Then Return False
                If (flags And 2) = 0 OrElse (bound(p - 1) AndAlso bound(p + search.Length)) Then
                    Start = p
                    Length = search.Length
                    Return True
                End If
                p += 1
            Loop
        End Function

        Public Sub [select](Optional unused As Object = Nothing)
            Span()
            WB.SelectSpan(Start, Length)
        End Sub

        Public Sub scrollIntoView(Optional alignToTop As Boolean = True)
            ' alignToTop is ignored, and the box scrolls to its caret rather than to this range.
            ' MSHTML scrolls the range itself to the top or bottom of the window, as alignToTop
            ' says.
            WB.Box.ScrollToCaret()
        End Sub

        Public Sub collapse(Optional toStart As Boolean = True)
            If Not toStart Then Start += Length
            Length = 0
        End Sub

        ' Collapses to the start and moves by count characters.
        Public Function move(unit As String, count As Integer) As Integer
            ' unit is ignored, and count moves over positions in the page source, tags included.
            ' MSHTML moves by the unit given (character, word, sentence or textedit) and counts
            ' only text.
            Dim p As Integer = Math.Max(0, Math.Min(WB.Html.Length, Start + count))
            move = p - Start
            Start = p
            Length = 0
        End Function

        Public Function getBookmark() As String
            Return Start & " " & Length
        End Function

        Public Function moveToBookmark(bookmark As String) As Boolean
            Start = CInt(bookmark.Split(" "c)(0))
            Length = CInt(bookmark.Split(" "c)(1))
            ' This always returns True, and a bookmark without two numbers throws from Split or
            ' CInt. MSHTML returns False for a bookmark it cannot use.
            Return True
        End Function

        ' A selected <img ...> tag itself, else the innermost element open at the start.
        Public Function commonParentElement() As HtmlElement
            Dim s As String = Span()
            If HtmlSource.IsImage(s) Then Return New HtmlElement(WB, Start + s.Length - s.TrimStart.Length, s.Trim)
            Dim open As List(Of HtmlElement) = WB.OpenElements(Start)
            Return If(open.Count = 0, WB.Document.Body, open(open.Count - 1))
        End Function

        Public Function queryCommandEnabled(command As String) As Boolean
            Return WB.CommandEnabled(command)
        End Function
    End Class

    Public Class HtmlDomWindow
        Private ReadOnly WB As WebBrowser

        Friend Sub New(wb As WebBrowser)
            Me.WB = wb
        End Sub

        Public ReadOnly Property [event] As HtmlDomEvent
            Get
                Return WB.LastEvent
            End Get
        End Property
    End Class

    Public Class HtmlDomEvent
        Public Property srcElement As HtmlElement
        Public Property returnValue As Object = True
    End Class

    ' The work on the page string.
    Friend NotInheritable Class HtmlSource
        Friend Const Opt As Text.RegularExpressions.RegexOptions = Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline

        Friend Shared Function Tags(html As String) As List(Of Text.RegularExpressions.Match)
            Return Text.RegularExpressions.Regex.Matches(html, "<(/?)([a-zA-Z][a-zA-Z0-9]*)\b[^>]*>").Cast(Of Text.RegularExpressions.Match).ToList
        End Function

        Friend Shared Function Name(tag As String) As String
            Return Text.RegularExpressions.Regex.Match(tag, "^</?([a-zA-Z][a-zA-Z0-9]*)").Groups(1).Value.ToLower
        End Function

        Friend Shared Function IsVoid(tag As String) As Boolean
            Return " img br hr input meta link basefont area col param ".Contains(" " & Name(tag) & " ") OrElse tag.EndsWith("/>")
        End Function

        Friend Shared Function IsImage(html As String) As Boolean
            Return Text.RegularExpressions.Regex.IsMatch(html.Trim, "^<img\b[^>]*>$", Opt)
        End Function

        Friend Shared Function HasLink(html As String) As Boolean
            Return Text.RegularExpressions.Regex.IsMatch(html, "<a\s[^>]*href", Opt)
        End Function

        Private Shared Function AttrMatch(tag As String, name As String) As Text.RegularExpressions.Match
            Return Text.RegularExpressions.Regex.Match(tag, "\s" & name & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", Opt)
        End Function

        Friend Shared Function Attr(tag As String, name As String) As String
            Dim m As Text.RegularExpressions.Match = AttrMatch(tag, name)
            Return m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value
        End Function

        Friend Shared Function SetAttr(tag As String, attrName As String, value As String) As String
            Dim m As Text.RegularExpressions.Match = AttrMatch(tag, attrName)
            Dim a As String = " " & attrName & "=""" & value & """"
            If m.Success Then Return tag.Substring(0, m.Index) & a & tag.Substring(m.Index + m.Length)
            Return tag.Insert(Name(tag).Length + 1, a)
        End Function

        ' The innermost value of an attribute (or of a style property such as font-family).
        Friend Shared Function Inherited(open As List(Of HtmlElement), name As String) As String
            For i As Integer = open.Count - 1 To 0 Step -1
                Dim v As String = open(i).GetAttribute(name)
                If name.Contains("-") Then v = Text.RegularExpressions.Regex.Match(open(i).GetAttribute("style"), name & "\s*:\s*([^;]+)", Opt).Groups(1).Value.Trim
                If v <> "" Then Return v
            Next
            Return ""
        End Function

        Friend Shared Function Unlink(html As String) As String
            Return Text.RegularExpressions.Regex.Replace(html, "</?a\b[^>]*>", "", Opt)
        End Function

        Friend Shared Function RemoveFormat(html As String) As String
            Return Text.RegularExpressions.Regex.Replace(html, "</?(b|i|u|strong|em|font|span|sub|sup|s|strike)\b[^>]*>", "", Opt)
        End Function

        Friend Shared Function Outdent(html As String) As String
            Return Text.RegularExpressions.Regex.Replace(html, "^(\s*)<blockquote\b[^>]*>(.*)</blockquote>(\s*)$", "$1$2$3", Opt)
        End Function

        ' The text a reader sees: no tags, blanks collapsed and none beside a block's tags, a line break
        ' after each block.
        Friend Shared Function PlainText(html As String) As String
            Dim s As String = Text.RegularExpressions.Regex.Replace(html, "<(script|style|head|title)\b.*?</\1>|<!--.*?-->", "", Opt)
            s = Text.RegularExpressions.Regex.Replace(s, "\s+", " ")
            s = Text.RegularExpressions.Regex.Replace(s, " ?(<(p|div|h[1-6]|li|tr|table|ul|ol|blockquote)\b[^>]*>) ?", "$1", Opt)
            s = Text.RegularExpressions.Regex.Replace(s, " ?<(br|hr|/p|/div|/h[1-6]|/li|/tr|/table|/ul|/ol|/blockquote)\b[^>]*> ?", vbCrLf, Opt)
            s = Text.RegularExpressions.Regex.Replace(s, "<[^>]*>", "")
            Return Net.WebUtility.HtmlDecode(s).Replace(ChrW(160), " ")
        End Function

        ' The page string with each tag blanked out, so a search finds only text.
        Friend Shared Function Masked(html As String) As String
            Return Text.RegularExpressions.Regex.Replace(html, "<[^>]*>", Function(m) New String(ChrW(0), m.Length))
        End Function
    End Class

End Namespace
