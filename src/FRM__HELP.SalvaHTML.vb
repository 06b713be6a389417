' Rewrites the help page held by this form into a reduced, normalized HTML file and writes it over
' strLastPage. SalvaHTML first calls BackupHTML(strLoad), then scans strLoad character by
' character, rebuilding each tag in a short, mostly attribute-free form and swapping marked option
' spans for entries from dttXmlOpzio. A second scan squeezes the whitespace between tags inside
' the body. Fixed string replacements follow: the footer table is reduced to one canonical copy,
' the doctype is updated, today's date goes between the update anchors, and the content between
' header and footer is laid out one tag per line. The result is True once the file is written;
' other exceptions are handed to CLN__STD.GestError and the function yields False.
Partial Public Class FRM__HELP
    Inherits SytaVan.FRM__CHIL

    ''' <summary>
    ''' Each stage feeds the next through the two strings strLoad and strTmpFile, so the order of
    ''' the blocks below matters. Later searches expect markup exactly as earlier blocks leave it,
    ''' such as the lowercase simple tags, "&lt;body lang=it topMargin=3&gt;" and the joined
    ''' "&lt;/body&gt;&lt;/html&gt;". The only explicit result is True after the write; when the
    ''' outer Catch runs, the function ends without a Return and so yields the Boolean default,
    ''' False.
    ''' </summary>
    Public Overridable Function SalvaHTML() As Boolean

        ' Holds the page source read by the first pass. It is then overwritten with that pass's
        ' output, which becomes the input of the second pass.
        Dim strLoad As String = ""
        ' Declared outside the Try so that the Catch block can still close the writer if Write
        ' fails after the file was opened.
        Dim hFile As System.IO.StreamWriter = Nothing

        Try

            '------------------------------------------------------------
            ' Effettua un backup di sicurezza della pagina corrente
            '------------------------------------------------------------
            BackupHTML(strLoad)

            '------------------------------------------------------------
            ' Pulisce la sorgente HTML
            '------------------------------------------------------------
            Dim strTmpFile As String = ""
            ' Tag buffer for the first pass. It fills from '<' through '>' and is flushed at each
            ' '>'. While it is empty, ordinary text characters go straight to strTmpFile, unless
            ' an option span is being captured.
            Dim strIn As String = ""
            ' Set by an opening script tag and cleared by "</script>". While it is set, tags keep
            ' their line breaks and repeated spaces, so markup written inside a script is not
            ' reflowed.
            Dim blnScript As Boolean = False
            ' Set by the title-bar FONT tag (color=white, size=6, class=title) so that its
            ' matching closing FONT is kept, while every other FONT tag is dropped.
            Dim blnHead As Boolean = False
            ' Used only by the second pass. It turns on at the first tag starting "<body " and
            ' switches that pass into whitespace-trimming mode.
            Dim blnBody As Boolean = False
            ' True from an opening span carrying opzione="1" until the next closing span. While it
            ' is true, text is diverted into strOptCur and strParaFor instead of the output.
            Dim blnParaFor As Boolean = False  ' Trova paragrafi formattati
            ' The plain text captured inside an option span, with each '/' turned into '\'. It is
            ' used only as the lookup key into dttXmlOpzio and is cleared after each span is
            ' emitted.
            Dim strParaFor As String = ""      ' Trova paragrafi formattati
            ' Markup of the option span being held back: opening tag, captured text, closing tag.
            ' It is emitted once the span closes, either as captured or rebuilt from the table.
            Dim strOptCur As String = ""       ' Trova paragrafi formattati
            ' First pass over the source that BackupHTML(strLoad) left in strLoad; if strLoad is
            ' empty the loop runs zero times. Each character is classified as tag start, tag end
            ' or other.
            For nIndex As Integer = 0 To strLoad.Length - 1
                Select Case strLoad.Substring(nIndex, 1)
                    ' '<' is appended even when the buffer already holds text. A stray '<' in page
                    ' text therefore starts a tag that runs to the next '>'.
                    Case "<"
                        strIn &= strLoad.Substring(nIndex, 1)
                    ' A complete tag is now in strIn. The If chain below replaces it with its
                    ' normalized form or with "" to drop it. Only the first matching branch
                    ' applies, so a more specific test must stay above a more general one.
                    Case ">"
                        strIn &= strLoad.Substring(nIndex, 1)
                        ' Outside scripts, line breaks inside a tag are removed, so the prefix
                        ' tests below see the tag name and attributes on one line.
                        If blnScript = False Then
                            strIn = strIn.Replace(vbCrLf, "")
                            ' Repeated until no double space is left, because one Replace on four
                            ' spaces leaves two. Example: "<p    class=x>" becomes "<p class=x>".
                            Do While strIn.Contains("  ")
                                strIn = strIn.Replace("  ", " ")
                            Loop
                        End If
                        ' Bold and strong both become a bare "<b>". The test needs "<b " with a
                        ' space or exactly "<b>", so "<br>" and "<body>" do not match here.
                        If strIn.ToLower.StartsWith("<strong") Or strIn.ToLower.StartsWith("<b ") Or strIn.ToLower.Equals("<b>") Then
                            strIn = "<b>"
                        ElseIf strIn.ToLower.StartsWith("</strong") Or strIn.ToLower.StartsWith("</b ") Or strIn.ToLower.Equals("</b>") Then
                            strIn = "</b>"
                        ElseIf strIn.ToLower.StartsWith("<tbody") Then
                            ' Table section wrappers are dropped; the rows they contained stay
                            ' directly inside the table.
                            strIn = ""
                        ElseIf strIn.ToLower.StartsWith("</tbody") Then
                            strIn = ""
                        ElseIf strIn.ToLower.StartsWith("<thead") Then
                            strIn = ""
                        ElseIf strIn.ToLower.StartsWith("</thead") Then
                            strIn = ""
                        ElseIf strIn.ToLower.StartsWith("<em") Then
                            ' Emphasis is rewritten as italic, so the later tests only meet the
                            ' <i> form.
                            strIn = "<i>"
                        ElseIf strIn.ToLower.StartsWith("</em") Then
                            strIn = "</i>"
                        ElseIf strIn.ToLower.StartsWith("<pre") Then
                            ' Attributes are stripped from pre and code, and the tags become
                            ' lowercase. The second pass and the final code clean-up search for
                            ' these exact lowercase forms.
                            strIn = "<pre>"
                        ElseIf strIn.ToLower.StartsWith("</pre") Then
                            strIn = "</pre>"
                        ElseIf strIn.ToLower.StartsWith("<code") Then
                            strIn = "<code>"
                        ElseIf strIn.ToLower.StartsWith("</code") Then
                            strIn = "</code>"
                        ElseIf strIn.ToLower.StartsWith("<i ") Or strIn.ToLower.Equals("<i>") Then
                            ' As with bold, a trailing space or an exact match is required, so
                            ' "<img ...>" is not taken for "<i" and "<ul>" is not taken for "<u".
                            strIn = "<i>"
                        ElseIf strIn.ToLower.StartsWith("</i ") Or strIn.ToLower.Equals("</i>") Then
                            strIn = "</i>"
                        ElseIf strIn.ToLower.StartsWith("<u ") Or strIn.ToLower.Equals("<u>") Then
                            strIn = "<u>"
                        ElseIf strIn.ToLower.StartsWith("</u ") Or strIn.ToLower.Equals("</u>") Then
                            strIn = "</u>"
                        ElseIf strIn.ToLower.StartsWith("<html ") Or strIn.ToLower.Equals("<html>") Then
                            strIn = "<html>"
                        ElseIf strIn.ToLower.StartsWith("</html ") Or strIn.ToLower.Equals("</html>") Then
                            strIn = "</html>"
                        ElseIf strIn.ToLower.StartsWith("<head ") Or strIn.ToLower.Equals("<head>") Then
                            strIn = "<head>"
                        ElseIf strIn.ToLower.StartsWith("</head ") Or strIn.ToLower.Equals("</head>") Then
                            strIn = "</head>"
                        ElseIf strIn.ToLower.StartsWith("<title ") Or strIn.ToLower.Equals("<title>") Then
                            strIn = "<title>"
                        ElseIf strIn.ToLower.StartsWith("</title ") Or strIn.ToLower.Equals("</title>") Then
                            strIn = "</title>"
                        ElseIf strIn.ToLower.StartsWith("<body ") Or strIn.ToLower.Equals("<body>") Then
                            strIn = "<body>"
                        ElseIf strIn.ToLower.StartsWith("</body ") Or strIn.ToLower.Equals("</body>") Then
                            strIn = "</body>"
                        ElseIf strIn.ToLower.StartsWith("<img ") AndAlso _
                            strIn.ToLower.Contains("src=") AndAlso _
                            strIn.Replace("\", "/").ToLower.Contains("/images/help_") AndAlso _
                            strIn.ToLower.Contains(".gif") AndAlso _
                            strIn.ToLower.Contains(".gif""") Then
                            ' Rewrites an absolute help image path into a relative one. Example:
                            ' <img src="C:\site\images\help_pic.gif" border=0> first gets '/' for
                            ' '\'. The prefix up to "src=" is kept, then "../images" is added,
                            ' then the text from "/help_" up to ".gif", then the rest from ".gif"
                            ' with its quote. The result is <img src="../images/help_pic.gif"
                            ' border=0>. The closing quote right after the extension is a
                            ' precondition; without it the tag passes unchanged.
                            strIn = strIn.Replace("\", "/")
                            strIn = _
                                strIn.Substring(0, strIn.ToLower.IndexOf("src=") + 4) & """../images" & _
                                strIn.Substring(strIn.ToLower.IndexOf("/help_"), strIn.ToLower.IndexOf(".gif") - strIn.ToLower.IndexOf("/help_")) & _
                                strIn.Substring(strIn.ToLower.IndexOf(".gif"""))
                        ElseIf strIn.ToLower.StartsWith("<img ") AndAlso _
                            strIn.ToLower.Contains("src=") AndAlso _
                            strIn.Replace("\", "/").ToLower.Contains("/images/help_") AndAlso _
                            strIn.ToLower.Contains(".jpg") AndAlso _
                            strIn.ToLower.Contains(".jpg""") Then
                            ' Same rewrite as the GIF branch for JPG images, with ".jpg" and its
                            ' closing quote as the end markers.
                            strIn = strIn.Replace("\", "/")
                            strIn = _
                                strIn.Substring(0, strIn.ToLower.IndexOf("src=") + 4) & """../images" & _
                                strIn.Substring(strIn.ToLower.IndexOf("/help_"), strIn.ToLower.IndexOf(".jpg") - strIn.ToLower.IndexOf("/help_")) & _
                                strIn.Substring(strIn.ToLower.IndexOf(".jpg"""))
                        ElseIf strIn.ToLower.StartsWith("<a href=") And _
                               strIn.ToLower.Replace("\", "/").Contains("/html/") And _
                               strIn.ToLower.Replace("\", "/").Contains("file:/") And _
                               strIn.ToLower.Replace("\", "/").Contains(".htm") Then
                            ' Links to local files under an html folder become relative links to
                            ' the file name alone. The backslashes are turned into '/' first, so
                            ' "/html/" and "file:/" can be found whatever separator the source
                            ' used.
                            strIn = strIn.Replace("\", "/")
                            If strIn.ToLower.Contains("ampers07.htm#") Then
                                ' Links into this one page keep everything after "/html/",
                                ' including the anchor and the rest of the tag. Example:
                                ' ...\html\ampers07.htm#x"> becomes <A href="ampers07.htm#x">.
                                strIn = "<A href=""" & strIn.Substring(strIn.ToLower.IndexOf("/html/") + 6)
                            Else
                                strIn = "<A href=""" & strIn.Substring(strIn.ToLower.IndexOf("/html/") + 6, strIn.ToLower.IndexOf(".htm") - (strIn.ToLower.IndexOf("/html/") + 6)) & ".htm"">"
                            End If
                        ElseIf strIn.ToUpper.StartsWith("<V:IMAGEDATA") Then
                            ' VML image data and every other tag in the V: and O: prefixes are
                            ' dropped entirely.
                            strIn = ""
                        ElseIf strIn.ToUpper.StartsWith("<V:") Or strIn.ToUpper.StartsWith("</V:") Then
                            strIn = ""
                        ElseIf strIn.ToUpper.StartsWith("<O:") Or strIn.ToUpper.StartsWith("</O:") Then
                            strIn = ""
                        ElseIf strIn.ToUpper.StartsWith("<H") Or strIn.ToUpper.StartsWith("</H") Then
                            ' Heading levels 1 to 4 become plain paragraphs. Other tags starting
                            ' with H, such as <HR> or <H5>, fall into this branch but match
                            ' neither inner test, so they pass unchanged.
                            If strIn.ToUpper.StartsWith("<H1") Or strIn.ToUpper.StartsWith("<H2") Or strIn.ToUpper.StartsWith("<H3") Or strIn.ToUpper.StartsWith("<H4") Then
                                strIn = "<p>"
                            End If
                            If strIn.ToUpper.StartsWith("</H1") Or strIn.ToUpper.StartsWith("</H2") Or strIn.ToUpper.StartsWith("</H3") Or strIn.ToUpper.StartsWith("</H4") Then
                                strIn = "</p>"
                            End If
                        ElseIf strIn.ToLower.StartsWith("<ul ") Or strIn.ToLower.Equals("<ul>") Then
                            ' List and paragraph openings lose their attributes, so later
                            ' exact-match replacements such as "<p></p>" and " <li>" can find
                            ' them.
                            strIn = "<ul>"
                        ElseIf strIn.ToLower.StartsWith("<ol ") Or strIn.ToLower.Equals("<ol>") Then
                            strIn = "<ol>"
                        ElseIf strIn.ToLower.StartsWith("<li ") Or strIn.ToLower.Equals("<li>") Then
                            strIn = "<li>"
                        ElseIf strIn.ToLower.StartsWith("<p ") Or strIn.ToLower.Equals("<p>") Then
                            strIn = "<p>"
                        ElseIf strIn.ToLower.StartsWith("<div ") Or strIn.ToLower.Equals("<div>") Then
                            ' Each div opening becomes a line break, and the closing div is
                            ' dropped.
                            strIn = "<br>"
                        ElseIf strIn.ToLower.Equals("</div>") Then
                            strIn = ""
                        ElseIf strIn.ToLower.StartsWith("<colgroup") Or strIn.ToLower.Equals("</colgroup>") Then
                            ' Column group definitions are dropped.
                            strIn = ""
                        ElseIf strIn.ToLower.Equals("</p>") Then
                            ' Closing tags are matched only exactly, case-insensitively, and are
                            ' rewritten in lowercase. A closing tag with inner spaces passes as
                            ' written.
                            strIn = "</p>"
                        ElseIf strIn.ToLower.Equals("</ul>") Then
                            strIn = "</ul>"
                        ElseIf strIn.ToLower.Equals("</ol>") Then
                            strIn = "</ol>"
                        ElseIf strIn.ToLower.Equals("</li>") Then
                            strIn = "</li>"
                        ElseIf strIn.ToLower.Replace(" ", "").Equals("<br>") Or strIn.ToLower.Replace(" ", "").Equals("<br/>") Then
                            ' Spaces are ignored for this test. Example: "<BR />" lowers to "<br
                            ' />", loses its spaces to "<br/>" and becomes "<br>".
                            strIn = "<br>"
                        ElseIf strIn.ToLower.StartsWith("<span") Or strIn.ToLower.StartsWith("</span") Then
                            ' An option span starts the capture and is held in strOptCur instead
                            ' of being output. Any other span only falls through to the removal
                            ' below.
                            If strIn.ToLower.Contains("<span") AndAlso strIn.ToLower.Contains("opzione=""1""") Then
                                strOptCur = strIn
                                blnParaFor = True
                            ElseIf strIn.ToLower.StartsWith("</span") AndAlso blnParaFor Then
                                ' The closing span ends the capture. Its markup is appended to the
                                ' held span, which is emitted after this tag.
                                strOptCur &= strIn
                                blnParaFor = False
                            End If
                            ' Span tags never reach the output directly. Ordinary spans vanish,
                            ' and option spans come back only through strOptCur. Tags nested
                            ' inside an option span, such as <b>, are still output in place, ahead
                            ' of the held span text.
                            strIn = ""
                        ElseIf strIn.ToLower.StartsWith("<font") Or strIn.ToLower.StartsWith("</font") Then
                            If strIn.ToLower.Contains("<font") AndAlso strIn.ToLower.Contains("color=white") AndAlso strIn.ToLower.Contains("size=6") AndAlso strIn.ToLower.Contains("class=title") Then
                                blnHead = True
                            ElseIf strIn.ToLower.StartsWith("</font") AndAlso blnHead Then
                                blnHead = False
                            Else
                                ' Every other FONT tag is removed, opening or closing.
                                strIn = ""
                            End If
                        ElseIf strIn.ToLower.Equals("<o:p>") Or strIn.ToLower.Equals("</o:p>") Then
                            strIn = ""
                        ElseIf strIn.StartsWith("<META ") Then
                            ' This test is case-sensitive, so only META tags written in uppercase
                            ' with a following space are dropped.
                            strIn = ""
                        End If
                        If strIn.ToLower.StartsWith("<script") Then
                            ' Every script opening is replaced by one fixed form. blnScript is set
                            ' only after the whitespace collapse above, so the script tag itself
                            ' is still collapsed.
                            strIn = "<SCRIPT LANGUAGE=""JavaScript"">"
                            blnScript = True
                        End If
                        ' Only the exact lowercase-equal "</script>" ends script mode.
                        If strIn.ToLower.Equals("</script>") Then
                            blnScript = False
                        End If
                        If strIn.StartsWith("<A ") Then
                            ' Adds the missing quotes around rollover handlers in uppercase
                            ' anchors. Example: onmouseover=a.src=b.src; becomes
                            ' onmouseover="a.src=b.src;". The test is case-sensitive, so a
                            ' lowercase "<a " tag is left as it is.
                            strIn = strIn.Replace("onmouseover=", "onmouseover=""").Replace(".src;", ".src;""").Replace("onmouseout=", "onmouseout=""")
                        End If
                        ' The normalized tag, possibly empty, goes to the output, and the buffer
                        ' is cleared for the next tag.
                        strTmpFile &= strIn
                        strIn = ""
                        ' After each tag, a held option span is emitted only once its closing span
                        ' has been seen, that is, when strOptCur is set and blnParaFor is false.
                        ' It then lands right where the span ended.
                        If strOptCur <> "" Then
                            If Not blnParaFor Then
                                If Not dttXmlOpzio Is Nothing Then
                                    If dttXmlOpzio.Rows.Count > 0 Then
                                        ' Looks up the row whose xx_opzione equals the captured
                                        ' text, as passed through CLN__STD.CStrSQL. Nothing is
                                        ' looked up when the table is Nothing or has no rows.
                                        If dttXmlOpzio.Select("xx_opzione=" & CLN__STD.CStrSQL(strParaFor)).Length > 0 Then
                                            ' With a match, the span is rebuilt from the first
                                            ' matching row. The title is xx_opzione followed by
                                            ' xx_testo, with a fixed background style and
                                            ' opzione="1", and xx_opzione is the visible text.
                                            ' Without a match, the captured markup is used as is,
                                            ' with its '/' still turned into '\'.
                                            strOptCur = "<SPAN title=""" & _
                                                        dttXmlOpzio.Select("xx_opzione=" & CLN__STD.CStrSQL(strParaFor))(0)("xx_opzione").ToString() & _
                                                        dttXmlOpzio.Select("xx_opzione=" & CLN__STD.CStrSQL(strParaFor))(0)("xx_testo").ToString() & _
                                                        """ style=""BACKGROUND: #e9edf4; COLOR: #000000"" opzione=""1"">" & _
                                                        dttXmlOpzio.Select("xx_opzione=" & CLN__STD.CStrSQL(strParaFor))(0)("xx_opzione").ToString() & _
                                                        "</SPAN>"
                                        End If
                                    End If
                                End If
                                ' The span is emitted in either case, and both capture strings are
                                ' reset so the next option span starts empty.
                                strTmpFile &= strOptCur
                                strOptCur = ""
                                strParaFor = ""
                            End If
                        End If
                    Case Else
                        ' Characters inside an open tag go to the tag buffer.
                        If strIn.Length <> 0 Then
                            strIn &= strLoad.Substring(nIndex, 1)
                        ElseIf strOptCur <> "" Then
                            ' Text between the tags of an option span goes only into the capture
                            ' strings. Text seen after an option span closes but before it is
                            ' emitted is discarded.
                            If blnParaFor Then
                                If strLoad.Substring(nIndex, 1) = "/" Then
                                    ' Every '/' is stored as '\' in both the held markup and the
                                    ' lookup key, so "A/B" is looked up as "A\B".
                                    strOptCur &= "\"
                                    strParaFor &= "\"
                                Else
                                    strOptCur &= strLoad.Substring(nIndex, 1)
                                    strParaFor &= strLoad.Substring(nIndex, 1)
                                End If
                            End If
                        Else
                            ' Ordinary text outside any tag is copied unchanged.
                            strTmpFile &= strLoad.Substring(nIndex, 1)
                        End If
                End Select
            Next
            ' The first pass may leave bold or paragraph pairs with nothing between them, and
            ' these are removed once. The lines after it put the html, title, head and body tags
            ' on lines of their own.
            strTmpFile = strTmpFile.Replace("<b></b>", "").Replace("<p></p>", "")
            strTmpFile = strTmpFile.Replace("<html><", "<html>" & vbCrLf & "<").Replace("></html>", ">" & vbCrLf & "</html>")
            strTmpFile = strTmpFile.Replace("<title><", "<title>" & vbCrLf & "<").Replace("></title>", ">" & vbCrLf & "</title>")
            ' Adds a space after the title tag before the "GA:" and "AM:" prefixes. This only
            ' works once the title tag is exactly "<title>", as the first pass made it.
            strTmpFile = strTmpFile.Replace("<title>GA:", "<title> GA:").Replace("<title>AM:", "<title> AM:")
            strTmpFile = strTmpFile.Replace("<head><", "<head>" & vbCrLf & "<").Replace("></head>", ">" & vbCrLf & "</head>")
            ' The body tag gets its fixed attributes only after the line-break replacements that
            ' search for the bare "<body>". The second pass finds the body by this "<body " form.
            strTmpFile = strTmpFile.Replace("<body><", "<body>" & vbCrLf & "<").Replace("></body>", ">" & vbCrLf & "</body>").Replace("<body>", "<body lang=it topMargin=3>")
            strTmpFile = strTmpFile.Replace("><LINK", ">" & vbCrLf & "<LINK")
            ' Removes every tab left in the page, including any inside pre blocks.
            strTmpFile = strTmpFile.Replace(vbTab, "")

            '------------------------------------------------------------
            ' Pulisce il codice dai tag non voluti
            '------------------------------------------------------------
            strLoad = strTmpFile
            ' The second pass starts from empty buffers and reads the first pass's output from
            ' strLoad.
            strTmpFile = ""
            strIn = ""
            ' Second pass. Up to and including the body tag it copies everything unchanged. After
            ' that it trims the text between tags.
            For nIndex As Integer = 0 To strLoad.Length - 1
                ' In body mode the buffer roles are swapped. '>' opens the buffer and '<' closes
                ' it, so strIn holds the gap between two tags with both brackets, while the tag
                ' text itself is output directly.
                If blnBody Then
                    Select Case strLoad.Substring(nIndex, 1)
                        Case "<"
                            strIn &= strLoad.Substring(nIndex, 1)
                            If strIn.Replace(" ", "").Replace(vbCrLf, "").Replace(vbTab, "") = "><" Then
                                strIn = "><"
                            ElseIf strTmpFile.ToLower.Contains("<pre") Then
                                If Not strTmpFile.ToLower.Contains("</pre") Then
                                ElseIf strTmpFile.ToLower.LastIndexOf("<pre") > strTmpFile.ToLower.LastIndexOf("</pre") Then
                                Else
                                    ' Outside pre, line breaks and tabs are removed from the gap
                                    ' and runs of spaces shrink to one. Example: "> Hello\r\n
                                    ' world<" becomes "> Helloworld<".
                                    strIn = strIn.Replace(vbCrLf, "").Replace(vbTab, "")
                                    Do While strIn.Contains("  ")
                                        strIn = strIn.Replace("  ", " ")
                                    Loop
                                End If
                            Else
                                strIn = strIn.Replace(vbCrLf, "").Replace(vbTab, "")
                                Do While strIn.Contains("  ")
                                    strIn = strIn.Replace("  ", " ")
                                Loop
                            End If
                            ' The gap, including its '<', is emitted, and the buffer empties until
                            ' the next '>'.
                            strTmpFile &= strIn
                            strIn = ""
                        Case ">"
                            ' In body mode '>' opens the buffer, so the text that follows a tag is
                            ' measured as one gap.
                            strIn &= strLoad.Substring(nIndex, 1)
                        Case Else
                            If strIn.Length <> 0 Then
                                strIn &= strLoad.Substring(nIndex, 1)
                            Else
                                strTmpFile &= strLoad.Substring(nIndex, 1)
                            End If
                    End Select
                Else
                    Select Case strLoad.Substring(nIndex, 1)
                        Case "<"
                            strIn &= strLoad.Substring(nIndex, 1)
                        Case ">"
                            strIn &= strLoad.Substring(nIndex, 1)
                            If strIn.ToLower.StartsWith("<body ") Then
                                blnBody = True
                            End If
                            strTmpFile &= strIn
                            strIn = ""
                        Case Else
                            If strIn.Length <> 0 Then
                                strIn &= strLoad.Substring(nIndex, 1)
                            Else
                                strTmpFile &= strLoad.Substring(nIndex, 1)
                            End If
                    End Select
                End If
            Next nIndex
            ' Text after the last '<', usually the tail after "</html>", is still in the buffer.
            ' It is added with all spaces, tabs and line breaks removed, so ">\r\n" becomes ">".
            If strIn.Length <> 0 Then
                strTmpFile &= strIn.Replace(" ", "").Replace(vbCrLf, "").Replace(vbTab, "")
            End If
            ' These replacements remove one attribute and empty alt texts, and drop a single space
            ' before closing paragraph, list item, cell, row and list tags.
            strTmpFile = strTmpFile.Replace(" class=calone ", " ")
            strTmpFile = strTmpFile.Replace(" alt="""" ", " ")
            strTmpFile = strTmpFile.Replace(" </p>", "</p>")
            strTmpFile = strTmpFile.Replace(" </li>", "</li>")
            strTmpFile = strTmpFile.Replace(" </td>", "</td>")
            strTmpFile = strTmpFile.Replace(" </tr>", "</tr>")
            strTmpFile = strTmpFile.Replace(" </ul>", "</ul>")
            strTmpFile = strTmpFile.Replace("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>", "")
            strTmpFile = strTmpFile.Replace("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=middle width=169 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=middle width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=middle width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=middle width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>", "")
            strTmpFile = strTmpFile.Replace("<TABLE cellSpacing=0 cellPadding=0 border=0><TR><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=middle width=169 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=middle width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=middle width=168 align=center><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=middle width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=middle width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>", "")
            If Not strTmpFile.Contains("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>") Then
                strTmpFile = strTmpFile.Replace("</body></html>", "<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE></body></html>")
            End If
            ' Replaces the HTML 4.0 Transitional doctype with the 4.01 Transitional one, including
            ' its DTD reference. Any other doctype is left alone.
            If strTmpFile.Contains("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">") Then
                strTmpFile = strTmpFile.Replace("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">", _
                                                "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3c.org/TR/1999/REC-html401-19991224/loose.dtd"">")
            End If
            If Not strTmpFile.Contains("</TD></TR></TABLE><TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>") Then
                strTmpFile = strTmpFile.Replace("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>", _
                                                "</TD></TR></TABLE>" & _
                                                "<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.sytavan.example""><IMG border=0 alt=""Clicca per accedere al sito di SOLNONEX Informatica"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>")
            End If

            '------------------------------------------------------------
            ' Inserisce la data di aggiornamento
            '------------------------------------------------------------
            Try
                ' Writes the update date. It has its own Try because any failure here is skipped
                ' and the page is saved without a new date.
                Dim strAgg As String = ""
                ' Keeps the text before the start anchor and the text from the end anchor onward.
                ' Whatever lay between them is replaced by the current date in dd/MM/yyyy form
                ' followed by "</FONT>". If either anchor is missing, IndexOf gives -1, Substring
                ' throws, and the inner Catch leaves strTmpFile unchanged.
                strAgg = _
                    strTmpFile.Substring(0, strTmpFile.IndexOf("<A name=hINIeDATlAGGp></A>")).Replace("<CODE>Data ultimo aggiornamento:", "<FONT size=2><CODE>Data ultimo aggiornamento:") & _
                    "<A name=hINIeDATlAGGp></A>" & _
                    Format(Date.Now, "dd/MM/yyyy") & _
                    "</FONT>" & _
                    strTmpFile.Substring(strTmpFile.IndexOf("<A name=hFINeDATlAGGp></A>"))
                ' The page is replaced only by a non-empty result.
                If strAgg <> "" Then strTmpFile = strAgg
            Catch ex As Exception
            End Try

            '------------------------------------------------------------
            ' Pulisce il codice dai tag non voluti
            '------------------------------------------------------------
            Do While strTmpFile.Contains("<p></p>")
                ' Each of these cleanups repeats until no match is left, because one Replace can
                ' create a new match. Example: "<p><p><p>" becomes "<p><p>" after one pass and
                ' "<p>" after the next. In the same way, removing "<p></p>" can expose an outer
                ' empty pair.
                strTmpFile = strTmpFile.Replace("<p></p>", "")
            Loop
            Do While strTmpFile.Contains(" <li>")
                ' Spaces before list items are removed one at a time, until none remains.
                strTmpFile = strTmpFile.Replace(" <li>", "<li>")
            Loop
            Do While strTmpFile.Contains("<p><p>")
                strTmpFile = strTmpFile.Replace("<p><p>", "<p>")
            Loop
            Do While strTmpFile.Contains("</p></p>")
                strTmpFile = strTmpFile.Replace("</p></p>", "</p>")
            Loop
            Do While strTmpFile.Contains("<code><CODE>")
                ' Doubled code openings and closings, from the lowercase and uppercase forms, are
                ' merged into one.
                strTmpFile = strTmpFile.Replace("<code><CODE>", "<code>")
            Loop
            Do While strTmpFile.Contains("</CODE></code>")
                strTmpFile = strTmpFile.Replace("</CODE></code>", "</code>")
            Loop
            strTmpFile = _
                strTmpFile.Substring(0, _
                    strTmpFile.IndexOf("</b></FONT></p></TD></TR><TR><TD vAlign=middle colSpan=4 align=left></TD></TR></TABLE><TABLE width=987 border=0><TR><TD>") + _
                    "</b></FONT></p></TD></TR><TR><TD vAlign=middle colSpan=4 align=left></TD></TR></TABLE><TABLE width=987 border=0><TR><TD>".Length - 1) & _
                strTmpFile.Substring( _
                    strTmpFile.IndexOf("</b></FONT></p></TD></TR><TR><TD vAlign=middle colSpan=4 align=left></TD></TR></TABLE><TABLE width=987 border=0><TR><TD>") + _
                    ("</b></FONT></p></TD></TR><TR><TD vAlign=middle colSpan=4 align=left></TD></TR></TABLE><TABLE width=987 border=0><TR><TD>".Length - 1), _
                    strTmpFile.IndexOf("</TD></TR></TABLE><TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/"">") + _
                    1 - (strTmpFile.IndexOf("</b></FONT></p></TD></TR><TR><TD vAlign=middle colSpan=4 align=left></TD></TR></TABLE><TABLE width=987 border=0><TR><TD>") + _
                    "</b></FONT></p></TD></TR><TR><TD vAlign=middle colSpan=4 align=left></TD></TR></TABLE><TABLE width=987 border=0><TR><TD>".Length - 1)).Replace("><", ">" & vbCrLf & "<") & _
                    strTmpFile.Substring( _
                        strTmpFile.IndexOf("</TD></TR></TABLE><TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.sytavan.example/software-erp-medie-imprese/software-erp/software-retail-negozi/"">") + _
                        1)
            ' A list item that the split already put on its own line is first joined back, so that
            ' the next line adds exactly one line break. Example: ">\r\n<li>" becomes "><li>",
            ' then ">\r\n<li>" again, never ">\r\n\r\n<li>".
            strTmpFile = strTmpFile.Replace(">" & vbCrLf & "<li>", "><li>")
            strTmpFile = strTmpFile.Replace("<li>", vbCrLf & "<li>")
            ' Same treatment as list items, so each line break starts exactly one new line.
            strTmpFile = strTmpFile.Replace(">" & vbCrLf & "<br>", "><br>")
            strTmpFile = strTmpFile.Replace("<br>", vbCrLf & "<br>")
            ' Keeps pre and code openings, and their closings, on the same line after the split.
            strTmpFile = strTmpFile.Replace("<pre>" & vbCrLf & "<code>", "<pre><code>")
            strTmpFile = strTmpFile.Replace("</code>" & vbCrLf & "</pre>", "</code></pre>")
            ' Removes every line break and tab right after a code opening. It loops because
            ' removing one can expose the next, as in "<code>\t\r\n".
            Do While strTmpFile.Contains("<code>" & vbTab) Or strTmpFile.Contains("<code>" & vbCrLf)
                strTmpFile = strTmpFile.Replace("<code>" & vbCrLf, "<code>")
                strTmpFile = strTmpFile.Replace("<code>" & vbTab, "<code>")
            Loop
            Do While strTmpFile.Contains(" </code>") Or strTmpFile.Contains(vbTab & "</code>") Or strTmpFile.Contains(vbCrLf & "</code>")
                ' Removes spaces, tabs and line breaks right before a code closing, in any mix,
                ' until none remain.
                strTmpFile = strTmpFile.Replace(vbCrLf & "</code>", "</code>")
                strTmpFile = strTmpFile.Replace(vbTab & "</code>", "</code>")
                strTmpFile = strTmpFile.Replace(" </code>", "</code>")
            Loop

            '------------------------------------------------------------
            ' Salva il file HTML
            '------------------------------------------------------------
            hFile = New System.IO.StreamWriter(strLastPage, False, System.Text.Encoding.Default)
            ' The StreamWriter above overwrites strLastPage (append is False) and uses the
            ' system's default ANSI encoding.
            hFile.Write(strTmpFile)
            hFile.Close()

            ' Reached only after the whole page was written and the writer closed.
            Return True

        Catch ex As Exception

            ' Any failure, from the text rewriting or the write, lands here. The writer is closed
            ' if it was opened, and any error from that close is swallowed so it cannot hide the
            ' original exception.
            Try
                If Not hFile Is Nothing Then
                    hFile.Close()
                End If
            Catch
            End Try

            ' Passes the exception, this form and the error settings of oApp to
            ' CLN__STD.GestError. The function then ends without a Return, so the caller receives
            ' False.
            Dim strErr As String = _
                CLN__STD.GestError( _
                    ex, Me, "", _
                    oApp.InfoError, oApp.ErrorLogFile, True)

        End Try

    End Function

End Class
