' Rewrites local file references in exported HTML so that pages work from an output folder. The
' copy helpers find local image and link paths, copy the files under "images" or "files" below the
' output path, and replace each reference with a relative one. They also append to the form-level
' PicNames, MissingPics, MissingFiles and errorstream. InternalLink and InternalLinkChm turn
' "bookme:{{nnnnn}}" links into page file names, and PathDelete blanks out local file links.
' GenerateEpub chains these steps for one EPUB page: normalize the markup, copy pictures, switch
' to forward slashes, drop file links, then rewrite internal links.
Imports System.IO

Partial Class frmExportieren
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Makes four passes over the page: background= attributes, CSS background-image: and
    ''' background: url(...) values, and img src attributes. It returns the rewritten text. Pfad
    ''' must end with a directory separator, because "images" is appended directly to it. Under On
    ''' Error Resume Next, a failing statement is skipped and the scan goes on.
    ''' </summary>
    Private Function CopyPicturesForPageInFolder(ByVal temp As String, ByVal Pfad As String)
        ' ersetzt relative Pfade für Bilddateien
        On Error Resume Next

        Dim tpos, tpos1, tpos2 As Integer
        Dim tFileName, tFileName1, tFileName2 As String

        ' LCase is used only to find the keyword; positions still index the original text because
        ' lowercasing keeps the length.
        tpos = InStr(LCase(temp), "background=")
        Do While tpos > 0
            tFileName = ""
            'Teil für Bilder
            If Mid(temp, tpos + 11, 1) = """" Then
                ' Quoted form: the name runs from just after the opening quote (11 + 1 characters
                ' past the keyword) up to the next double quote.
                tpos1 = InStr(tpos + 12, temp, """")
                If tpos1 > 0 Then

                    tFileName = Mid(temp, tpos + 12, tpos1 - tpos - 12)
                End If
            Else
                ' Unquoted form: the text up to the next ">" is taken and cut at the first space,
                ' so background=a.gif border=0> yields "a.gif".
                tpos1 = InStr(tpos + 12, temp, ">")
                If tpos1 > 0 Then
                    tFileName = Mid(temp, tpos + 11, tpos1 - tpos - 11)
                    tpos1 = InStr(tFileName, " ")
                    If tpos1 > 1 Then tFileName = Strings.Left(tFileName, tpos1 - 1)
                End If
            End If

            If tFileName.Length > 0 Then
                If Strings.Left(tFileName, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                    tFileName1 = Mid(tFileName, 9)
                ElseIf Strings.Left(tFileName, 7) = "file://" Then
                    tFileName1 = Mid(tFileName, 8)
                Else
                    tFileName1 = tFileName
                End If
                ' Only %20 is decoded; other percent escapes stay as they are. Together with the
                ' next line, "C:/P/a%20b.jpg" becomes "C:\P\a b.jpg".
                tFileName1 = Replace(tFileName1, "%20", " ")
                tFileName1 = Replace(tFileName1, "/", "\")
                tpos2 = InStrRev(tFileName1, "\")
                ' Only absolute paths are handled: those with a drive (":\") or a rooted path.
                ' Relative names, including ones already rewritten to "images\...", are left
                ' untouched.
                If tpos2 > 0 Then
                    If InStr(tFileName1, ":\") > 0 Or IO.Path.IsPathRooted(tFileName1) Then
                        If File.Exists(tFileName1) Then
                            ' tFileName2 keeps its leading "\" ("\a b.jpg"), so the target is Pfad
                            ' & "images\a b.jpg".
                            tFileName2 = Mid(tFileName1, tpos2)
                            ' An existing target is never overwritten, so two sources with the
                            ' same file name share the first copy. PicNames lists only newly
                            ' copied files, with a forward slash.
                            If Not File.Exists(Pfad & "images" & tFileName2) Then
                                My.Computer.FileSystem.CopyFile(tFileName1, Pfad & "images" & tFileName2)
                                PicNames = PicNames & "images/" & tFileName2.Substring(1) & vbCrLf
                            End If
                            ' Replace rewrites every occurrence in the page, so later references
                            ' to the same picture already read "images\..." and fail the
                            ' absolute-path test above.
                            temp = Replace(temp, tFileName, "images" & tFileName2)
                        Else
                            ' errorstream doubles as a duplicate check. A path already contained
                            ' in it, even as a substring, is not counted again.
                            If InStr(errorstream, tFileName1) = 0 Then
                                MissingPics = MissingPics + 1
                                errorstream = errorstream & tFileName1 & vbCrLf
                            End If
                        End If
                    End If
                End If
            End If
            ' The search restarts 12 characters past the current hit, on the already rewritten
            ' text.
            tpos = InStr(tpos + 12, LCase(temp), "background=")
        Loop

        ' url( is searched from the keyword onward. If the current rule has none, the next url(
        ' anywhere later in the page is used.
        tpos = InStr(LCase(temp), "background-image:")
        Do While tpos > 0
            tpos = InStr(tpos, LCase(temp), "url(")
            If tpos = 0 Then Exit Do
            tpos1 = InStr(tpos + 4, temp, ")")
            If tpos1 = 0 Then Exit Do
            ' Everything between "url(" and the next ")" is taken verbatim as the file name.
            tFileName = Mid(temp, tpos + 4, tpos1 - tpos - 4)
            If Strings.Left(tFileName, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                tFileName1 = Mid(tFileName, 9)
            ElseIf Strings.Left(tFileName, 7) = "file://" Then
                tFileName1 = Mid(tFileName, 8)
            Else
                tFileName1 = tFileName
            End If
            tFileName1 = Replace(tFileName1, "%20", " ")
            tFileName1 = Replace(tFileName1, "/", "\")
            tpos2 = InStrRev(tFileName1, "\")
            If tpos2 > 0 Then
                If InStr(tFileName1, ":\") > 0 Or IO.Path.IsPathRooted(tFileName1) Then
                    If File.Exists(tFileName1) Then
                        tFileName2 = Mid(tFileName1, tpos2)
                        If Not File.Exists(Pfad & "images" & tFileName2) Then
                            My.Computer.FileSystem.CopyFile(tFileName1, Pfad & "images" & tFileName2)
                            PicNames = PicNames & "images/" & tFileName2.Substring(1) & vbCrLf
                        End If
                        temp = Replace(temp, tFileName, "images" & tFileName2)
                    Else
                        If InStr(errorstream, tFileName1) = 0 Then
                            MissingPics = MissingPics + 1
                            errorstream = errorstream & tFileName1 & vbCrLf
                        End If
                    End If
                End If
            End If
            ' The next search starts just past the url( that was handled, not past the keyword.
            tpos = InStr(tpos + 4, LCase(temp), "background-image:")
        Loop

        ' The shorthand background property gets the same treatment as background-image.
        tpos = InStr(LCase(temp), "background:")
        Do While tpos > 0
            tpos = InStr(tpos, LCase(temp), "url(")
            If tpos = 0 Then Exit Do
            tpos1 = InStr(tpos + 4, temp, ")")
            If tpos1 = 0 Then Exit Do
            tFileName = Mid(temp, tpos + 4, tpos1 - tpos - 4)
            If Strings.Left(tFileName, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                tFileName1 = Mid(tFileName, 9)
            ElseIf Strings.Left(tFileName, 7) = "file://" Then
                tFileName1 = Mid(tFileName, 8)
            Else
                tFileName1 = tFileName
            End If
            tFileName1 = Replace(tFileName1, "%20", " ")
            tFileName1 = Replace(tFileName1, "/", "\")
            tpos2 = InStrRev(tFileName1, "\")
            If tpos2 > 0 Then
                If InStr(tFileName1, ":\") > 0 Or IO.Path.IsPathRooted(tFileName1) Then
                    If File.Exists(tFileName1) Then
                        tFileName2 = Mid(tFileName1, tpos2)
                        If Not File.Exists(Pfad & "images" & tFileName2) Then
                            My.Computer.FileSystem.CopyFile(tFileName1, Pfad & "images" & tFileName2)
                            PicNames = PicNames & "images/" & tFileName2.Substring(1) & vbCrLf
                        End If
                        temp = Replace(temp, tFileName, "images" & tFileName2)
                    Else
                        If InStr(errorstream, tFileName1) = 0 Then
                            MissingPics = MissingPics + 1
                            errorstream = errorstream & tFileName1 & vbCrLf
                        End If
                    End If
                End If
            End If
            tpos = InStr(tpos + 4, LCase(temp), "background:")
        Loop

        tpos = InStr(LCase(temp), "<img ")
        Do While tpos > 0
            ' The name starts 5 characters after "src=", which assumes a quote character follows;
            ' it ends at the next double quote.
            tpos = InStr(tpos, LCase(temp), "src=")
            If tpos = 0 Then Exit Do
            tpos1 = InStr(tpos + 5, temp, """")
            If tpos1 = 0 Then Exit Do
            tFileName = Mid(temp, tpos + 5, tpos1 - tpos - 5)

            ' An empty src ends the whole img pass, so images after it keep their original paths.
            If Len(tFileName) = 0 Then
                Exit Do
            End If

            If Strings.Left(tFileName, 8) = "file:///" And IO.Path.DirectorySeparatorChar = "\" Then
                tFileName1 = Mid(tFileName, 9)
            ElseIf Strings.Left(tFileName, 7) = "file://" Then
                tFileName1 = Mid(tFileName, 8)
            Else
                tFileName1 = tFileName
            End If
            tFileName1 = Replace(tFileName1, "%20", " ")
            tFileName1 = Replace(tFileName1, "/", "\")
            tpos2 = InStrRev(tFileName1, "\")
            If tpos2 > 0 Then
                If InStr(tFileName1, ":\") > 0 Or IO.Path.IsPathRooted(tFileName1) Then
                    If File.Exists(tFileName1) Then
                        tFileName2 = Mid(tFileName1, tpos2)
                        If Not File.Exists(Pfad & "images" & tFileName2) Then
                            My.Computer.FileSystem.CopyFile(tFileName1, Pfad & "images" & tFileName2)
                            PicNames = PicNames & "images/" & tFileName2.Substring(1) & vbCrLf
                        End If
                        temp = Replace(temp, tFileName, "images" & tFileName2)
                    Else
                        If InStr(errorstream, tFileName1) = 0 Then
                            MissingPics = MissingPics + 1
                            errorstream = errorstream & tFileName1 & vbCrLf
                        End If

                    End If
                End If

            End If
            ' The next img tag is looked for after the current src position.
            tpos = InStr(tpos + 5, LCase(temp), "<img ")

        Loop

        Return temp

    End Function

    Private Function CopyLinkedFilesForPageBesideFolder(ByVal temp As String, ByVal Pfad As String)
        ' ersetzt absolute Pfade für Dateilinks
        On Error Resume Next

        Dim tpos, tpos1, tpos2 As Integer
        Dim tFileName, tFileName1, tFileName2 As String


        ' The prefix is 13 characters long, which is why all offsets below add 13.
        Dim prefix As String = "href=""file://"
        tpos = InStr(LCase(temp), prefix)
        Do While tpos > 0
            tpos1 = InStr(tpos + 13, temp, """")
            If tpos1 > 0 Then
                tFileName = Mid(temp, tpos + 13, tpos1 - tpos - 13)
                tFileName1 = Replace(tFileName, "%20", " ")
                ' "file:///C:/x.pdf" leaves a "/" before the drive, which Windows drops; on this
                ' platform "file:///tmp/x.pdf" keeps it as the root.
                If Strings.Left(tFileName1, 1) = "/" And IO.Path.DirectorySeparatorChar = "\" Then tFileName1 = Mid(tFileName1, 2)
                tFileName1 = Replace(tFileName1, "/", "\")
                tpos2 = InStrRev(tFileName1, "\")
                If tpos2 > 0 Then
                    ' tFileName2 is the last path segment with its leading "\", e.g. "\x.pdf".
                    tFileName2 = Mid(tFileName1, tpos2)
                    If File.Exists(tFileName1) Then
                        If Not File.Exists(Pfad & "files" & tFileName2) Then
                            My.Computer.FileSystem.CopyFile(tFileName1, Pfad & "files" & tFileName2)
                        End If
                        ' The search starts one character before the end to skip the trailing
                        ' separator. For Pfad "C:\Out\Book\" (length 12) it finds the "\" at
                        ' position 7, so the link becomes "Book\files\x.pdf".
                        tpos2 = InStrRev(Replace(Pfad, "/", "\"), "\", Pfad.Length - 1)
                        ' When Pfad has no earlier separator, the whole Pfad is used as the link
                        ' prefix.
                        If tpos2 = 0 Then
                            temp = Replace(temp, prefix + tFileName, "href=""" & Pfad & "files" & tFileName2)
                        Else
                            temp = Replace(temp, prefix + tFileName, "href=""" & Mid(Pfad, tpos2 + 1) & "files" & tFileName2)
                        End If

                    Else
                        ' Missing targets are counted in MissingFiles, and their links stay
                        ' unchanged.
                        If InStr(errorstream, tFileName1) = 0 Then
                            MissingFiles = MissingFiles + 1
                            errorstream = errorstream & tFileName1 & vbCrLf
                        End If


                    End If
                End If

            End If
            tpos = InStr(tpos + 13, LCase(temp), prefix)
        Loop

        Return temp
    End Function

    ''' <summary>
    ''' Same copying as CopyLinkedFilesForPageBesideFolder. Only the rewritten link differs: it
    ''' points into the output folder itself.
    ''' </summary>
    Private Function CopyLinkedFilesForPageInFolder(ByVal temp As String, ByVal Pfad As String)
        ' alternative für CHM
        On Error Resume Next
        Dim tpos, tpos1, tpos2 As Integer
        Dim tFileName, tFileName1, tFileName2 As String

        Dim prefix As String = "href=""file://"
        tpos = InStr(LCase(temp), prefix)
        Do While tpos > 0
            tpos1 = InStr(tpos + 13, temp, """")
            If tpos1 > 0 Then
                tFileName = Mid(temp, tpos + 13, tpos1 - tpos - 13)
                tFileName1 = Replace(tFileName, "%20", " ")
                ' "file:///C:/x.pdf" leaves a "/" before the drive, which Windows drops; on this
                ' platform "file:///tmp/x.pdf" keeps it as the root.
                If Strings.Left(tFileName1, 1) = "/" And IO.Path.DirectorySeparatorChar = "\" Then tFileName1 = Mid(tFileName1, 2)
                tFileName1 = Replace(tFileName1, "/", "\")
                tpos2 = InStrRev(tFileName1, "\")
                If tpos2 > 0 Then
                    tFileName2 = Mid(tFileName1, tpos2)
                    If File.Exists(tFileName1) Then
                        If Not File.Exists(Pfad & "files" & tFileName2) Then
                            My.Computer.FileSystem.CopyFile(tFileName1, Pfad & "files" & tFileName2)
                        End If
                        ' The link is relative to the output folder, e.g. "files\x.pdf".
                        temp = Replace(temp, prefix + tFileName, "href=""files" & tFileName2)
                    Else
                        If InStr(errorstream, tFileName1) = 0 Then
                            MissingFiles = MissingFiles + 1
                            errorstream = errorstream & tFileName1 & vbCrLf
                        End If
                    End If
                End If
            End If
            tpos = InStr(tpos + 13, LCase(temp), prefix)
        Loop

        Return temp

    End Function

    ''' <summary>
    ''' Rewrites links of the form "bookme:{{12345}}" found after an href= into "bme12345.htm".
    ''' </summary>
    Private Function InternalLink(temp As String) As String
        On Error Resume Next

        ' a-Tag
        Dim tpos As Integer
        ' A page without any "<a" is returned unchanged.
        tpos = InStr(LCase(temp), "<a")
        If tpos = 0 Then
            InternalLink = temp
            Exit Function
        End If
        tpos = InStr(tpos + 2, LCase(temp), "href=")

        Do While tpos > 0

            ' This search is case-sensitive and not bounded by the current tag, so the next marker
            ' anywhere later in the page is taken.
            tpos = InStr(tpos, temp, "bookme:{{")
            If tpos = 0 Then Exit Do
            ' The code must be exactly five digits. Mid(temp, tpos + 16) skips 9 + 5 characters
            ' plus the closing "}}", so "bookme:{{00042}}" becomes "bme00042.htm". Markers that
            ' fail the test are left as they are.
            If Mid(temp, tpos + 9, 5) Like "#####" Then
                temp = Strings.Left(temp, tpos - 1) & "bme" & Mid(temp, tpos + 9, 5) & ".htm" & Mid(temp, tpos + 16)
            End If
            ' The scan moves on to the next anchor tag and its href=.
            tpos = InStr(tpos + 12, LCase(temp), "<a")
            If tpos = 0 Then Exit Do

            tpos = InStr(tpos, LCase(temp), "href=")
        Loop

        InternalLink = temp
    End Function


    ''' <summary>
    ''' Performs exactly the same rewriting as InternalLink.
    ''' </summary>
    Private Function InternalLinkChm(temp As String) As String
        On Error Resume Next

        ' a-Tag
        Dim tpos As Integer
        tpos = InStr(LCase(temp), "<a")
        If tpos = 0 Then
            InternalLinkChm = temp
            Exit Function
        End If
        tpos = InStr(tpos + 2, LCase(temp), "href=")

        Do While tpos > 0

            tpos = InStr(tpos, temp, "bookme:{{")
            If tpos = 0 Then Exit Do
            If Mid(temp, tpos + 9, 5) Like "#####" Then
                temp = Strings.Left(temp, tpos - 1) & "bme" & Mid(temp, tpos + 9, 5) & ".htm" & Mid(temp, tpos + 16)
            End If
            tpos = InStr(tpos + 12, LCase(temp), "<a")
            If tpos = 0 Then Exit Do

            tpos = InStr(tpos, LCase(temp), "href=")
        Loop

        InternalLinkChm = temp
    End Function

    ''' <summary>
    ''' Replaces each local file link target with "#". It copies nothing and does not touch
    ''' errorstream or the missing-file counters.
    ''' </summary>
    Private Function PathDelete(ByVal temp As String)
        ' löscht Pfade, ohne Fehlermeldung auszugeben (für Cookbooks)
        On Error Resume Next


        Dim tpos, tpos1 As Integer
        Dim tFileName As String

        Dim prefix As String = "href=""file://"
        ' CompareMethod.Text makes the search case-insensitive.
        tpos = InStr(temp, prefix, CompareMethod.Text)
        Do While tpos > 0
            tpos1 = InStr(tpos + 13, temp, """")
            If tpos1 > 0 Then
                tFileName = Mid(temp, tpos + 13, tpos1 - tpos - 13)
                temp = Replace(temp, prefix & tFileName, "href=""#")

            End If
            tpos = InStr(tpos + 13, temp, prefix, CompareMethod.Text)

        Loop
        Return temp

    End Function

    ''' <summary>
    ''' Builds one XHTML page for the EPUB from the epubTop resource, a heading with the title, and
    ''' the page body. It returns "" when the HTML contains no paragraph.
    ''' </summary>
    Private Function GenerateEpub(ByVal Titel As String, ByVal HtmlText As String, ByVal Pfad As String) As String
        Dim i, tpos As Integer

        Dim EpubText As String

        ' The body is taken from the first "<p>", matched case-insensitively, onward. Anything
        ' before it, such as the source head, is dropped.
        tpos = InStr(HtmlText, "<p>", CompareMethod.Text)

        If tpos > 0 Then
            EpubText = My.Resources.epubTop
            EpubText = Replace(EpubText, "<title></title>", "<title>" + maskChar(Titel) + "</title>")

            ' InStr is 1-based, so Substring(tpos - 1) starts exactly at "<p>".
            EpubText = EpubText & vbCrLf & "<h4>" & maskChar(Titel) & "</h4>" & vbCrLf & HtmlText.Substring(tpos - 1)

            EpubText = Replace(EpubText, "target=""_blank""", "")
            EpubText = Replace(EpubText, "target=_blank", "")

            ' These combined closings must be replaced before the single </LI>, </UL> and </OL>
            ' replacements. Once those are lowercased, the pair would no longer match.
            EpubText = Replace(EpubText, "</LI></UL>", "</li>" & vbCrLf & "</ul>" & vbCrLf)
            EpubText = Replace(EpubText, "</LI></OL>", "</li>" & vbCrLf & "</ol>" & vbCrLf)
            EpubText = Replace(EpubText, "</BODY>", vbCrLf & "</body>")
            EpubText = Replace(EpubText, "</HTML>", vbCrLf & "</html>")
            ' Only the exact uppercase spellings listed here are lowercased; mixed-case tags pass
            ' through unchanged.
            EpubText = Replace(EpubText, "<P>", "<p>")
            EpubText = Replace(EpubText, "</P>", "</p>")
            EpubText = Replace(EpubText, "<LI>", "<li>")
            EpubText = Replace(EpubText, "</LI>", "</li>")
            EpubText = Replace(EpubText, "<UL>", "<ul>")
            EpubText = Replace(EpubText, "</UL>", "</ul>")
            EpubText = Replace(EpubText, "<OL>", "<ol>")
            EpubText = Replace(EpubText, "</OL>", "</ol>")
            EpubText = Replace(EpubText, "<STRONG>", "<strong>")
            EpubText = Replace(EpubText, "</STRONG>", "</strong>")
            EpubText = Replace(EpubText, "<EM>", "<em>")
            EpubText = Replace(EpubText, "</EM>", "</em>")
            EpubText = Replace(EpubText, "<U>", "<u>")
            EpubText = Replace(EpubText, "</U>", "</u>")
            EpubText = Replace(EpubText, "<HR SIZE=1 noShade>", "<hr size=""1"" noshade=""noshade"" />")
            EpubText = Replace(EpubText, "<IMG", "<img")
            EpubText = Replace(EpubText, "<SPAN", "<span")
            EpubText = Replace(EpubText, "</SPAN>", "</span>")
            EpubText = Replace(EpubText, "<FONT", "<font")
            EpubText = Replace(EpubText, "</FONT>", "</font>")
            EpubText = Replace(EpubText, "<B>", "<b>")
            EpubText = Replace(EpubText, "</B>", "</b>")
            EpubText = Replace(EpubText, "<A", "<a")
            EpubText = Replace(EpubText, "</A>", "</a>")
            EpubText = Replace(EpubText, "HREF=", "href=")
            EpubText = Replace(EpubText, "<BR>", "<br />")
            EpubText = Replace(EpubText, "<H1>", "<h1>")
            EpubText = Replace(EpubText, "</H1>", "</h1>")
            EpubText = Replace(EpubText, "<H2>", "<h2>")
            EpubText = Replace(EpubText, "</H2>", "</h2>")
            EpubText = Replace(EpubText, "<H3>", "<h3>")
            EpubText = Replace(EpubText, "</H3>", "</h3>")
            EpubText = Replace(EpubText, "<H4>", "<h4>")
            EpubText = Replace(EpubText, "</H4>", "</h4>")
            EpubText = Replace(EpubText, "<H5>", "<h5>")
            EpubText = Replace(EpubText, "</H5>", "</h5>")
            EpubText = Replace(EpubText, "<H6>", "<h6>")
            EpubText = Replace(EpubText, "</H6>", "</h6>")

            ' Each img tag is closed XHTML-style. The first ">" after the tag is replaced, so <img
            ' src="a.jpg"> becomes <img src="a.jpg" />. The next search starts at that position.
            i = InStr(EpubText, "<img", CompareMethod.Text)
            Do While i > 0
                Dim j As Integer = InStr(i + 5, EpubText, ">", CompareMethod.Text)
                If j > 0 Then
                    EpubText = EpubText.Substring(0, j - 1) & " />" & EpubText.Substring(j)
                End If
                i = InStr(j, EpubText, "<img", CompareMethod.Text)
            Loop

            ' Pictures are copied before the slash change, because the copy step writes
            ' "images\name" and the next line turns it into "images/name".
            EpubText = CopyPicturesForPageInFolder(EpubText, Pfad)
            EpubText = Replace(EpubText, "\", "/")

            ' Local file links are blanked rather than copied for EPUB output, and internal links
            ' are then mapped to bme page names.
            EpubText = PathDelete(EpubText)
            EpubText = InternalLink(EpubText)

            GenerateEpub = EpubText
        Else
            Return ""
        End If

    End Function
End Class
