' Holds two help-maintenance routines and one search-box key handler for the help form.
' DecodStrModuli turns a packed list of module codes into a comma-separated list of readable
' Italian module names. cmdControlli_Click loads every page in the html folder into an in-memory
' table, tagging each page by where it sits in sommario.hhc, and then runs a series of optional
' checks, each confirmed by a yes/no prompt. Each check writes a log under oApp.AscDir and opens
' it; one check rewrites page titles on disk. edTrova_KeyUp refreshes the autocomposition list as
' the user types and moves focus into it on the arrow keys.
Imports System.Text

Partial Public Class FRM__HELP
    Inherits FRM__CHIL

    ''' <summary>
    ''' Returns the readable names for the codes in strIn, in input order, joined by ", ". For
    ''' example, "CLN__STD.bsModCG+CLN__STD.bsModMG" becomes "bsModCG bsModMG", then "Contab.
    ''' generale e sempl., Magazzino, ", and finally loses its trailing ", ". Unknown codes are
    ''' copied through as typed.
    ''' </summary>
    Public Overridable Function DecodStrModuli(ByVal strIn As String) As String
        ' strRet keeps the caller's untouched text, so it is what gets returned if the loop or the
        ' final trim throws.
        Dim strRet As String = strIn
        Dim tmpRet As String = ""
        Dim strApp As String
        Dim strGen As String

        ' The prefix is stripped and "+0" is dropped before each remaining "+" becomes a space, so
        ' both "+" and spaces act as separators for the split below.
        strIn = strIn.Replace("CLN__STD.", "").Replace("+0", "").Replace("+", " ").Trim()

        ' An input that is empty after cleaning is treated as the catch-all code, so it decodes to
        ' "Qualsiasi".
        If strIn = "" Then strIn = "bsModAll"

        Try
            ' Each token adds its name followed by ", " so the separator after the last name can
            ' be cut off in one step after the loop.
            For Each strGen In strIn.Split(" ")
                strApp = strGen.Trim

                If strApp = "bsModCG" Then
                    tmpRet = tmpRet & "Contab. generale e sempl., "
                ElseIf strApp = "bsModOR" Then
                    tmpRet = tmpRet & "Ordini, "
                ElseIf strApp = "bsModVE" Then
                    tmpRet = tmpRet & "Vendite/fatturazione, "
                ElseIf strApp = "bsModPR" Then
                    tmpRet = tmpRet & "Provvigioni, "
                ElseIf strApp = "bsModST" Then
                    tmpRet = tmpRet & "Statistiche, "
                ElseIf strApp = "bsModMG" Then
                    tmpRet = tmpRet & "Magazzino, "
                ElseIf strApp = "bsModDB" Then
                    tmpRet = tmpRet & "Distinta base, "
                ElseIf strApp = "bsModCI" Then
                    tmpRet = tmpRet & "Contab. analitica, "
                ElseIf strApp = "bsModCE" Then
                    tmpRet = tmpRet & "Cespiti, "
                ElseIf strApp = "bsModGT" Then
                    tmpRet = tmpRet & "Source Extender, "
                ElseIf strApp = "bsModCN" Then
                    tmpRet = tmpRet & "Conai, "
                ElseIf strApp = "bsModAS" Then
                    tmpRet = tmpRet & "Customer Service, "
                ElseIf strApp = "bsModPI" Then
                    tmpRet = tmpRet & "Produzione, "
                ElseIf strApp = "bsModIE" Then
                    tmpRet = tmpRet & "Import/Export, "
                ElseIf strApp = "bsModRA" Then
                    tmpRet = tmpRet & "RDA-RDO, "
                ElseIf strApp = "bsModTV" Then
                    tmpRet = tmpRet & "Tentata vendita, "
                ElseIf strApp = "bsModPM" Then
                    tmpRet = tmpRet & "Project Management, "
                ElseIf strApp = "bsModIC" Then
                    tmpRet = tmpRet & "Intrastat, "
                ElseIf strApp = "bsModCT" Then
                    tmpRet = tmpRet & "Generazione File pdf da Documenti, "
                ElseIf strApp = "bsModPE" Then
                    tmpRet = tmpRet & "Percipienti/Rit. acconto, "
                ElseIf strApp = "bsModTE" Then
                    tmpRet = tmpRet & "Tesoreria, "
                ElseIf strApp = "bsModSM" Then
                    tmpRet = tmpRet & "San Marino, "
                ElseIf strApp = "bsModCP" Then
                    tmpRet = tmpRet & "Configuratore del prodotto, "
                ElseIf strApp = "bsModSQ" Then
                    tmpRet = tmpRet & "Sistema qualità, "
                ElseIf strApp = "bsModAll" Then
                    tmpRet = tmpRet & "Qualsiasi, "
                ElseIf strApp = "bsModExtCP2" Then
                    tmpRet = tmpRet & "Config. su distinta neutra, "
                ElseIf strApp = "bsModExtRET" Then
                    tmpRet = tmpRet & "Retail, "
                ElseIf strApp = "bsModExtTCO" Then
                    tmpRet = tmpRet & "Taglie e colori, "
                ElseIf strApp = "bsModExtNOT" Then
                    tmpRet = tmpRet & "Bilancio UE e nota integrativa, "
                ElseIf strApp = "bsModExtANB" Then
                    tmpRet = tmpRet & "Black list, "
                ElseIf strApp = "bsModExtCRM" Then
                    tmpRet = tmpRet & "CRM, "
                ElseIf strApp = "bsModExtPIK" Then
                    tmpRet = tmpRet & "Picking su Palmare, "
                ElseIf strApp = "bsModExtPAR" Then
                    tmpRet = tmpRet & "Parcellazione, "
                ElseIf strApp = "bsModExtCON" Then
                    tmpRet = tmpRet & "Telematico Oper. Rilevanti Iva, "
                ElseIf strApp = "bsModExtANG" Then
                    tmpRet = tmpRet & "Anagrafiche generali, "
                ElseIf strApp = "bsModExtCGE" Then
                    tmpRet = tmpRet & "Contab. gen. Easy, "
                ElseIf strApp = "bsModExtORE" Then
                    tmpRet = tmpRet & "Ordini Easy, "
                ElseIf strApp = "bsModExtMGE" Then
                    tmpRet = tmpRet & "Magazzino Easy, "
                ElseIf strApp = "bsModExtCGS" Then
                    tmpRet = tmpRet & "Contabilità professionisti, "
                ElseIf strApp = "bsModExtF24" Then
                    tmpRet = tmpRet & "Modulo F24, "
                ElseIf strApp = "bsModExtLEX" Then
                    tmpRet = tmpRet & "Logistica extended, "
                ElseIf strApp = "bsModExtINT" Then
                    tmpRet = tmpRet & "Internazionale, "
                ElseIf strApp = "bsModExtSSE" Then
                    tmpRet = tmpRet & "Commesse light, "
                ElseIf strApp = "bsModExtEIV" Then
                    tmpRet = tmpRet & "Elenchi Iva Cli-for, "
                ElseIf strApp = "bsModExtTCP" Then
                    tmpRet = tmpRet & "Produzione Taglie e colori, "
                ElseIf strApp = "bsModExtBNF" Then
                    tmpRet = tmpRet & "BUSNET Frame, "
                ElseIf strApp = "bsModExtDWH" Then
                    ' This code adds no text. If it is the only token, tmpRet stays empty, the
                    ' Substring below throws, and the original input is returned after GestError.
                    tmpRet = tmpRet & "Datawarehouse, "
                ElseIf strApp = "bsModExtAll" Then

                ElseIf strApp = "bsModSupIPL" Then
                    tmpRet = tmpRet & "Inventari su palmare, "
                ElseIf strApp = "bsModSupRPL" Then
                    tmpRet = tmpRet & "Controllo ric. merce su palmare, "
                ElseIf strApp = "bsModSupRME" Then
                    tmpRet = tmpRet & "Logistica di Magazzino su Palmare, "
                ElseIf strApp = "bsModSupWCR" Then
                    tmpRet = tmpRet & "Web CRM, "
                ElseIf strApp = "bsModSupEMA" Then
                    tmpRet = tmpRet & "E-mail integrata, "
                ElseIf strApp = "bsModSupDWE" Then
                    tmpRet = tmpRet & "Datawarehouse extended, "
                ElseIf strApp = "bsModSupCAE" Then
                    tmpRet = tmpRet & "Contab. analitica DC, "
                ElseIf strApp = "bsModSupBUD" Then
                    tmpRet = tmpRet & "Budgeting e Controllo di Gestione, "
                ElseIf strApp = "bsModSupDKO" Then
                    tmpRet = tmpRet & "Desktop Consolle, "
                ElseIf strApp = "bsModSupTEN" Then
                    tmpRet = tmpRet & "Tesoreria e flussi finanziari, "
                ElseIf strApp = "bsModSupTEX" Then
                    tmpRet = tmpRet & "Tesoreria Extended, "
                ElseIf strApp = "bsModSupGPV" Then
                    tmpRet = tmpRet & "Gestione punti vendita, "
                ElseIf strApp = "bsModSupGPE" Then
                    tmpRet = tmpRet & "Gestione punti vendita extended, "

                Else
                    ' Any code not listed above is appended as it stands, trimmed, so new codes
                    ' still show up in the output.
                    tmpRet = tmpRet & strGen.Trim & ", "

                End If
            Next
            ' Removes the final ", " left by the last token. This needs at least one token to have
            ' appended text.
            strRet = tmpRet.Substring(0, tmpRet.Length - 2)
        Catch exc As Exception
            GestError(exc, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

        Return strRet

    End Function

    ''' <summary>
    ''' Builds a table with one row per .htm page, then offers six independent checks in a fixed
    ''' order. Every check reads the table built here rather than the files, so the title rewrite
    ''' does not change what the later checks see. Any exception, for example a page without a
    ''' &lt;title&gt;…&lt;/title&gt; pair, ends the whole run through GestError, so later checks are
    ''' skipped.
    ''' </summary>
    Public Overridable Sub cmdControlli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdControlli.Click

        Dim tbHhcHtm As New DataTable
        Try
            tbHhcHtm.Clear()
            tbHhcHtm.TableName = "PAGINE"
            tbHhcHtm.Columns.Clear()

            ' The name column holds the full path returned by GetFiles, not only the file name.
            ' The later checks rebuild the short name through FileInfo when they need it.
            tbHhcHtm.Columns.Add("name", GetType(String)) 'nomefile
            tbHhcHtm.Columns.Add("isInHhc", GetType(String))
            tbHhcHtm.Columns("isInHhc").DefaultValue = "S"
            tbHhcHtm.Columns.Add("tipoGAoAM", GetType(String))
            tbHhcHtm.Columns.Add("title", GetType(String))
            tbHhcHtm.Columns.Add("page", GetType(String))

            ' strMainDir is concatenated without a separator, so it must already end with one. The
            ' same rule holds for the html and images folders below.
            Dim strHhc As String = IO.File.ReadAllText(strMainDir & "sommario.hhc", System.Text.Encoding.Default)
            For Each strFile In IO.Directory.GetFiles(strMainDir & "html", "*.htm")
                Dim infFile As New IO.FileInfo(strFile)
                Dim Page As String
                Dim srFile As New IO.StreamReader(strFile, System.Text.Encoding.Default)
                Page = srFile.ReadToEnd()
                srFile.Close()
                ' The +7 skips the length of "<title>", so the title text starts at Pos and ends
                ' just before "</title>".
                Dim Pos As Integer = Page.IndexOf("<title>", StringComparison.OrdinalIgnoreCase) + 7
                Dim Len As Integer = Page.IndexOf("</title>", Pos, StringComparison.OrdinalIgnoreCase) - Pos
                Dim Title As String = Page.Substring(Pos, Len)
                ' A page counts as listed in the table of contents when "html\name" appears
                ' anywhere in the .hhc text, compared case-insensitively.
                If strHhc.ToLower.Contains("html\" & infFile.Name.ToLower) Then
                    'capitolo
                    If strHhc.ToLower.IndexOf("html\" & infFile.Name.ToLower) > strHhc.ToLower.IndexOf("value=""Argomenti e Moduli"">".ToLower) And _
                            strHhc.ToLower.IndexOf("html\" & infFile.Name.ToLower) < strHhc.ToLower.IndexOf("value=""Guida Analitica"">".ToLower) Then
                        'argomenti e MODULI
                        tbHhcHtm.Rows.Add(New Object() {strFile, "S", "AM:", Title, Page})
                    ElseIf strHhc.ToLower.IndexOf("html\" & infFile.Name.ToLower) > strHhc.ToLower.IndexOf("value=""Guida Analitica"">".ToLower) And _
                            strHhc.ToLower.IndexOf("html\" & infFile.Name.ToLower) < strHhc.ToLower.IndexOf("value=""Note di versione"">".ToLower) Then
                        'GUIDA analitica
                        tbHhcHtm.Rows.Add(New Object() {strFile, "S", "GA:", Title, Page})
                    Else
                        ' The page is listed but lies outside both sections (for example after
                        ' "Note di versione"), so it gets no prefix. The title-rewrite step skips
                        ' such pages.
                        tbHhcHtm.Rows.Add(New Object() {strFile, "S", "", Title, Page})
                    End If
                Else
                    ' Pages missing from the .hhc are marked "N" and get no section prefix.
                    tbHhcHtm.Rows.Add(New Object() {strFile, "N", "", Title, Page})
                End If
            Next
            ' Marks all loaded rows as unchanged. The table is only read from now on.
            tbHhcHtm.AcceptChanges()

            ' The first check asks the user for free text. It lists every page whose content lacks
            ' that text, compared case-insensitively. An empty answer skips this check.
            If oApp.MsgBoxInfoYesNo_DefNo("Controllare se ci sono pagine senza?") = DialogResult.Yes Then
                Dim strTesto As String = ""
                Dim strApp As String = oApp.InputBoxNew("Digitare cosa ricercare:", "")
                If strApp <> "" Then
                    For pas As Integer = 0 To tbHhcHtm.Rows.Count - 1
                        With tbHhcHtm.Rows(pas)
                            If Not .Item("page").ToString.ToLower.Contains(strApp.ToLower) Then
                                strTesto &= .Item("name").ToString & vbCrLf
                            End If
                        End With
                    Next
                    If strTesto <> "" Then
                        Dim fileLogger As System.IO.StreamWriter = Nothing
                        ' The log is overwritten each time (append is False). The check for pages
                        ' missing from sommario.hhc writes to this same h4.log later.
                        fileLogger = New IO.StreamWriter(oApp.AscDir & "\h4.log", False, System.Text.Encoding.Default)
                        fileLogger.Write("Pagine senza " & strApp & ":" & vbCrLf & strTesto)
                        fileLogger.Close()
                        fileLogger.Dispose()
                        NTSProcessStart(oApp.AscDir & "\h4.log", "")
                    End If
                End If
            End If

            ' Lists the pages that do not contain this exact anchor, compared case-insensitively.
            ' The match uses the literal markup, so a different spacing or quoting of the anchor
            ' counts as missing.
            If oApp.MsgBoxInfoYesNo_DefNo("Controllare se ci sono pagine senza <A name=hINIeDATlAGGp></A>?") = DialogResult.Yes Then
                Dim strTesto As String = ""
                For pas As Integer = 0 To tbHhcHtm.Rows.Count - 1
                    With tbHhcHtm.Rows(pas)
                        If Not .Item("page").ToString.ToLower.Contains("<A name=hINIeDATlAGGp></A>".ToLower) Then
                            strTesto &= .Item("name").ToString & vbCrLf
                        End If
                    End With
                Next
                If strTesto <> "" Then
                    Dim fileLogger As System.IO.StreamWriter = Nothing
                    fileLogger = New IO.StreamWriter(oApp.AscDir & "\hINIeDATlAGGp.log", False, System.Text.Encoding.Default)
                    fileLogger.Write("<A name=hINIeDATlAGGp></A>:" & vbCrLf & strTesto)
                    fileLogger.Close()
                    fileLogger.Dispose()
                    NTSProcessStart(oApp.AscDir & "\hINIeDATlAGGp.log", "")
                End If
            End If

            ' Same test as the previous check, for the closing anchor, written to its own log.
            If oApp.MsgBoxInfoYesNo_DefNo("Controllare se ci sono pagine senza <A name=hFINeDATlAGGp></A>?") = DialogResult.Yes Then
                Dim strTesto As String = ""
                For pas As Integer = 0 To tbHhcHtm.Rows.Count - 1
                    With tbHhcHtm.Rows(pas)
                        If Not .Item("page").ToString.ToLower.Contains("<A name=hFINeDATlAGGp></A>".ToLower) Then
                            strTesto &= .Item("name").ToString & vbCrLf
                        End If
                    End With
                Next
                If strTesto <> "" Then
                    Dim fileLogger As System.IO.StreamWriter = Nothing
                    fileLogger = New IO.StreamWriter(oApp.AscDir & "\hFINeDATlAGGp.log", False, System.Text.Encoding.Default)
                    fileLogger.Write("Pagine senza <A name=hFINeDATlAGGp></A>:" & vbCrLf & strTesto)
                    fileLogger.Close()
                    fileLogger.Dispose()
                    NTSProcessStart(oApp.AscDir & "\hFINeDATlAGGp.log", "")
                End If

            End If

            ' Recomputes the same containment test used when loading, so its result matches the
            ' rows whose isInHhc is "N".
            If oApp.MsgBoxInfoYesNo_DefNo("Controllare se html non inseriti nel sommario.hhc?") = DialogResult.Yes Then
                Dim strTesto As String = ""
                For pas As Integer = 0 To tbHhcHtm.Rows.Count - 1
                    With tbHhcHtm.Rows(pas)
                        Dim infFile As New IO.FileInfo(.Item("name").ToString)
                        If Not strHhc.ToLower.Contains("html\" & infFile.Name.ToLower) Then
                            strTesto &= .Item("name").ToString & vbCrLf
                        End If
                    End With
                Next

                If strTesto <> "" Then
                    Dim fileLogger As System.IO.StreamWriter = Nothing
                    fileLogger = New IO.StreamWriter(oApp.AscDir & "\h4.log", False, System.Text.Encoding.Default)
                    fileLogger.Write("Pagine html non inserite nel sommario.hhc:" & vbCrLf & strTesto)
                    fileLogger.Close()
                    fileLogger.Dispose()
                    NTSProcessStart(oApp.AscDir & "\h4.log", "")
                End If
            End If

            ' Only pages inside the two tagged sections are changed, and read-only files are left
            ' alone. Each file is read again from disk, so an earlier rewrite in the same run is
            ' not lost.
            If oApp.MsgBoxInfoYesNo_DefNo("Trasferire i <h4> in <title>?") = DialogResult.Yes Then
                For pas As Integer = 0 To tbHhcHtm.Rows.Count - 1
                    With tbHhcHtm.Rows(pas)
                        If .Item("tipoGAoAM").ToString <> "" Then
                            Dim infFile As New IO.FileInfo(.Item("name").ToString)
                            If Not infFile.IsReadOnly Then
                                Dim srFile As New IO.StreamReader(.Item("name").ToString, System.Text.Encoding.Default)
                                Dim Page As String = srFile.ReadToEnd()
                                srFile.Close()
                                ' Pos1 is not advanced past the tag, so Title includes "<title>"
                                ' itself, for example "<title>Vecchio". That lets the replacement
                                ' below bring back the tag.
                                Dim Pos1 As Integer = Page.IndexOf("<title>", StringComparison.OrdinalIgnoreCase)
                                Dim Len1 As Integer = Page.IndexOf("</title>", Pos1, StringComparison.OrdinalIgnoreCase) - Pos1
                                Dim Title As String = Page.Substring(Pos1, Len1)

                                ' Takes the trimmed text inside the first <h4>. A page without
                                ' both <h4> and </h4> makes Substring throw, which ends every
                                ' remaining check.
                                Dim Pos2 As Integer = Page.IndexOf("<h4>", StringComparison.OrdinalIgnoreCase) + 4
                                Dim Len2 As Integer = Page.IndexOf("</h4>", Pos2, StringComparison.OrdinalIgnoreCase) - Pos2
                                Dim SubTitle As String = Page.Substring(Pos2, Len2).Trim()
                                Dim swFile As System.IO.StreamWriter = Nothing
                                swFile = New IO.StreamWriter(.Item("name").ToString, False, System.Text.Encoding.Default)
                                ' For example, "<title>Vecchio</title>…<h4> Clienti </h4>" in an
                                ' AM: page becomes "<title> AM: Clienti</title>". Line breaks from
                                ' the heading are removed. Replace changes every occurrence of the
                                ' old title text in the page, not only the one in the head.
                                Page = Page.Replace(Title, ("<title> " & .Item("tipoGAoAM").ToString & " " & SubTitle).Replace(vbCrLf, ""))
                                swFile.Write(Page)
                                swFile.Close()
                                swFile.Dispose()
                            End If
                        End If
                    End With
                Next
            End If

            ' The image check uses the page text captured at load time, not the rewritten files.
            If oApp.MsgBoxInfoYesNo_DefNo("Verificare se ci sono immagini non contenute in HTM?") = DialogResult.Yes Then
                Dim strTesto As String = ""
                ' The whole table, including each page's full text and path, is serialized so that
                ' one lowercased string can be searched for every image name.
                tbHhcHtm.WriteXml(oApp.AscDir & "\gifnotused.xml")
                Dim Page As String = IO.File.ReadAllText(oApp.AscDir & "\gifnotused.xml", System.Text.Encoding.Default)
                Page = Page.ToLower
                For Each strFile In IO.Directory.GetFiles(strMainDir & "images", "*.gif")
                    Dim infFile As New IO.FileInfo(strFile)
                    ' An image counts as used if its lowercase file name appears anywhere in that
                    ' dump. A name that is a substring of another referenced name also counts as
                    ' used.
                    If Not Page.Contains(infFile.Name.ToLower) Then
                        strTesto &= strFile & vbCrLf
                    End If
                Next
                For Each strFile In IO.Directory.GetFiles(strMainDir & "images", "*.jpg")
                    Dim infFile As New IO.FileInfo(strFile)
                    If Not Page.Contains(infFile.Name.ToLower) Then
                        strTesto &= strFile & vbCrLf
                    End If
                Next
                If strTesto <> "" Then
                    Dim fileLogger As System.IO.StreamWriter = Nothing
                    fileLogger = New IO.StreamWriter(oApp.AscDir & "\gifnotused.log", False, System.Text.Encoding.Default)
                    fileLogger.Write("immagini non contenute in HTM:" & vbCrLf & strTesto)
                    fileLogger.Close()
                    fileLogger.Dispose()
                    NTSProcessStart(oApp.AscDir & "\gifnotused.log", "")
                End If
            End If
            oApp.MsgBoxInfo("Controlli completati!")
        Catch exc As Exception
            Dim strRis As String = GestError(exc, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Enter is ignored. Every other key first refreshes the proposals for the current text, then
    ''' Up or Down moves focus into lsbProposta.
    ''' </summary>
    Public Overridable Sub edTrova_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles edTrova.KeyUp
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                Case Else
                    MostraAutoComposizione(edTrova.Text)
#Region " autocomposizione "
                    'autocomposizione 
                    Select Case e.KeyCode
                        ' The SelectionMode toggle clears any previous selection, and the index
                        ' sequence leaves the last proposal selected, so Up enters the list from
                        ' the bottom.
                        Case Keys.Up
                            e.Handled = True
                            lsbProposta.Focus()
                            lsbProposta.SelectionMode = SelectionMode.None
                            lsbProposta.SelectionMode = SelectionMode.One
                            lsbProposta.SelectedIndex = lsbProposta.ItemCount - 1
                            lsbProposta.SelectedIndex = lsbProposta.ItemCount - 2
                            lsbProposta.SelectedIndex = lsbProposta.ItemCount - 1
                            lsbProposta.Focus()

                        ' Deselecting and reselecting index 0 leaves the first proposal selected,
                        ' so Down enters the list from the top. With an empty list SetSelected
                        ' throws, and GestError reports it.
                        Case Keys.Down
                            e.Handled = True
                            lsbProposta.Focus()
                            lsbProposta.SetSelected(0, False)
                            lsbProposta.SetSelected(0, True)
                            lsbProposta.Focus()
                    End Select
#End Region
            End Select
        Catch exc As Exception
            Dim strRis As String = GestError(exc, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
