Imports System.Linq

''' <summary>Issue 3: local search, suggestions, history, PDF list, custom URL tab and printing.</summary>
<TestFixture>
Public Class StrumentiTests
    ''' <summary>
    ''' Each test sets this field; Riapri replaces it with a menu reloaded from settings.xml, so
    ''' Fine closes the latest one.
    ''' </summary>
    Private oMenu As CLE__MENU

    <TearDown>
    Public Sub Fine()
        If oMenu IsNot Nothing Then Chiudi(oMenu)
        oMenu = Nothing
    End Sub

    ''' <summary>
    ''' Compares pages by file name only, whatever guide folder the test copied.
    ''' </summary>
    Private Shared Function Pagina(ByVal frm As FRM__HELP) As String
        Return Path.GetFileName(frm.WebBrows.Url.LocalPath)
    End Function

    ''' <summary>
    ''' Cerca switches to the search tab, types the text, clicks Cerca and waits, then returns the
    ''' trimmed result texts. It does not clear the list itself, so a search that changes nothing
    ''' returns the previous results.
    ''' </summary>
    Private Shared Function Cerca(ByVal frm As FRM__HELP, ByVal strTesto As String) As String()
        frm.tsHelp.SelectedTabPage = frm.TabPage2
        frm.edTrova.Text = strTesto
        frm.cmdCerca.PerformClick()
        Attendi(100)
        Return frm.liTrova.Items.Cast(Of Object).Select(Function(o) o.ToString.Trim).ToArray
    End Function

    ''' <summary>
    ''' Every open viewer is closed first, so that what viewers save on closing is in settings.xml
    ''' before a new menu reads that file. The new menu replaces oMenu and is opened with Apri.
    ''' </summary>
    Private Function Riapri() As FRM__HELP
        For Each frm As FRM__HELP In Application.OpenForms.OfType(Of FRM__HELP).ToList
            frm.Close()
        Next
        oMenu = New CLE__MENU(oMenu.App, Path.Combine(oMenu.App.Dir, "settings.xml"))
        Return Apri(oMenu)
    End Function

    ''' <summary>
    ''' The path of a page inside a guide copy: guide, Help, html, page.
    ''' </summary>
    Private Shared Function Html(ByVal strGuide As String, ByVal strPage As String) As String
        Return Path.Combine(strGuide, "Help", "html", strPage)
    End Function

    <Test>
    Public Sub Ricerca_TutteLeParoleSoloTitoliEDoppioClic()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        ' Searched words must all match: "arcobaleno" alone finds 8 pages, while adding "ordini"
        ' narrows them to 3. The first search writes the help.xml index in App.Dir.
        Assert.That(Cerca(frm, "arcobaleno ordini"), [Is].EqualTo({"AM: Evasione degli ordini", "AM: Ordini clienti", "Note di versione"}))
        Assert.That(File.Exists(Path.Combine(oMenu.App.Dir, "help.xml")), [Is].True)
        Assert.That(Cerca(frm, "arcobaleno").Length, [Is].EqualTo(8), "index pages and chiavescaduta.htm stay out")
        frm.ckTitoli.Checked = True
        Assert.That(Cerca(frm, "ordini"), [Is].EqualTo({"AM: Evasione degli ordini", "AM: Ordini clienti"}))
        Assert.That(Cerca(frm, "   "), [Is].EqualTo({"AM: Evasione degli ordini", "AM: Ordini clienti"}), "a blank search does nothing")
        frm.liTrova.SelectedIndex = 1
        frm.liTrova_DoubleClick(frm.liTrova, EventArgs.Empty)
        Attendi()
        Assert.That(Pagina(frm), [Is].EqualTo("ordini.htm"))
        Dim strMsg As String = ""
        ' The handler is queued before the "rinnovo" search, which finds nothing; the box text
        ' fills strMsg and the list is emptied.
        Rispondi(Of NTSMessageBox)(Sub(f)
                                       strMsg = f.Controls("lbText").Text
                                       Premi(f, "cmdOk")
                                   End Sub)
        Assert.That(Cerca(frm, "rinnovo"), [Is].Empty)
        Assert.That(strMsg, [Is].EqualTo("La ricerca non ha prodotto nessun risultato."))
        ' The titles-only choice is saved when the viewer closes and restored when it reopens.
        Assert.That(Riapri().ckTitoli.Checked, [Is].True)
    End Sub

    <Test>
    Public Sub Ricerca_CaratteriSpecialiELikeSuPiuParole()
        Dim strGuide As String = NuovaGuida()
        ' The page holds %, [ ], and an apostrophe, characters that have a meaning in LIKE
        ' patterns and quoted strings. The search must still match them as plain text.
        File.WriteAllText(Html(strGuide, "sconti.htm"), "<html><head><title>Sconti</title></head><body><p>Sconto 10% [netto] sull'ordine</p></body></html>")
        oMenu = NuovoMenu(strGuide)
        Dim frm As FRM__HELP = Apri(oMenu)
        Assert.That(Cerca(frm, "10% [netto] sull'ordine"), [Is].EqualTo({"Sconti"}))
        Assert.That(Cerca(frm, "10%  sconto"), [Is].EqualTo({"Sconti"}), "a double space adds an empty word that matches every page")
        ' Escaping applied to search words: each *, %, [ and ] becomes a one-character bracket
        ' group, and ' is doubled.
        Assert.That(CLN__STD.NTSTraduciLikeValue("a*b%c[d]e'f"), [Is].EqualTo("a[*]b[%]c[[]d[]]e''f"))
    End Sub

    <Test>
    Public Sub Ricerca_IndiceRicostruitoSoloSeUnaPaginaERecente()
        Dim strGuide As String = NuovaGuida()
        ' Every page is dated in the past, so the index built by the first search is newer than
        ' all of them.
        For Each strFile As String In Directory.GetFiles(Path.Combine(strGuide, "Help", "html"))
            File.SetLastWriteTime(strFile, New Date(2020, 1, 1))
        Next
        oMenu = NuovoMenu(strGuide)
        Assert.That(Cerca(Apri(oMenu), "scadenzario"), [Is].EqualTo({"AM: Fatturazione"}))
        Dim strIndice As String = Path.Combine(oMenu.App.Dir, "help.xml")
        Dim strPagina As String = Html(strGuide, "listini.htm")
        ' listini.htm gains the word, but with a date a minute before the index the index is
        ' reused, so only Fatturazione is found.
        File.WriteAllText(strPagina, File.ReadAllText(strPagina).Replace("</body>", "<p>scadenzario</p></body>"))
        File.SetLastWriteTime(strPagina, File.GetLastWriteTime(strIndice).AddMinutes(-1))
        Assert.That(Cerca(Riapri(), "scadenzario"), [Is].EqualTo({"AM: Fatturazione"}), "older pages: the index is reused")
        ' A minute after the index date, the page is newer and the index is rebuilt, so
        ' listini.htm is found too. Riapri gives a new viewer for each check.
        File.SetLastWriteTime(strPagina, File.GetLastWriteTime(strIndice).AddMinutes(1))
        Assert.That(Cerca(Riapri(), "scadenzario"), [Is].EqualTo({"AM: Fatturazione", "GA: Listini prezzi"}))
    End Sub

    <Test>
    Public Sub Suggerimenti_RicercheSalvateEScelta()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        frm.cmdFind.PerformClick()
        ' The three searches are stored as suggestions; "Magazzino" is stored in lower case, as
        ' the later check shows.
        Cerca(frm, "fatture")
        Cerca(frm, "fattura scadenzario")
        Cerca(frm, "Magazzino")
        frm.edTrova.Focus()
        frm.edTrova.Text = "fat"
        ' The suggestions appear on key handling, not on setting Text, so a key is typed after the
        ' text. For "fat" two searches match and "magazzino" does not.
        Digita(frm, "{END}")
        Assert.That(frm.lsbProposta.Visible, [Is].True)
        Assert.That(frm.lsbProposta.Items.Cast(Of Object).Select(Function(o) o.ToString), [Is].EquivalentTo({"fatture", "fattura scadenzario"}))
        Assert.That(frm.lsbProposta.ClientSize.Height, [Is].GreaterThanOrEqualTo(2 * frm.lsbProposta.ItemHeight), "one row each")
        ' Down moves into the list and selects its first item.
        Digita(frm, "{DOWN}")
        Assert.That(frm.lsbProposta.Visible, [Is].True, "the list stays when Down moves into it")
        Assert.That(frm.lsbProposta.SelectedIndex, [Is].EqualTo(0))
        ' Backspace in the list sends focus back to edTrova.
        Digita(frm, "{BACKSPACE}")
        Assert.That(frm.ActiveControl, [Is].SameAs(frm.edTrova))
        Digita(frm, "{DOWN}")
        frm.lsbProposta.SelectedItem = "fattura scadenzario"
        ' Enter on a suggestion copies it into edTrova, runs the search and hides the list.
        Digita(frm, "{ENTER}")
        Assert.That(frm.edTrova.Text, [Is].EqualTo("fattura scadenzario"))
        Assert.That(frm.liTrova.Items.Cast(Of Object).Select(Function(o) o.ToString.Trim), [Is].EqualTo({"AM: Fatturazione"}))
        Assert.That(frm.lsbProposta.Visible, [Is].False)

        ' "Mag" matches the stored "magazzino", so matching ignores case.
        frm.edTrova.Text = "Mag"
        Digita(frm, "{END}")
        Assert.That(frm.lsbProposta.Items.Cast(Of Object).Select(Function(o) o.ToString), [Is].EqualTo({"magazzino"}), "a search typed with capitals")
        Digita(frm, "{DOWN}")
        Assert.That(frm.lsbProposta.Visible, [Is].True)
        Assert.That(frm.lsbProposta.SelectedIndex, [Is].EqualTo(0), "a single suggestion")
        ' A double-click also copies the suggestion; the wait covers the search it starts.
        frm.lsbProposta_DoubleClick(frm.lsbProposta, EventArgs.Empty)
        Attendi(100)
        Assert.That(frm.edTrova.Text, [Is].EqualTo("magazzino"))
        ' The list is shown by hand only to check that leaving it hides it.
        frm.lsbProposta.Visible = True
        frm.lsbProposta_Leave(frm.lsbProposta, EventArgs.Empty)
        Assert.That(frm.lsbProposta.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub Cronologia_UnaVoltaPerIndirizzoSceltaCancellaERiletta()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        ' ordini.htm is visited twice, yet the history keeps one row per address, most recent
        ' first, with the start page Benvenuti last.
        frm.GoPage("ordini.htm")
        frm.GoPage("fatture.htm")
        frm.GoPage("ordini.htm")
        Attendi()
        frm.tsHelp.SelectedTabPage = frm.TabPage1
        Attendi()
        Assert.That(frm.trCronologia.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), [Is].EqualTo({"Oggi"}))
        Dim nodes As TreeNodeCollection = frm.trCronologia.Nodes(0).Nodes
        ' The first six characters of each history node text come before the title and are cut
        ' here.
        Assert.That(nodes.Cast(Of TreeNode).Select(Function(n) n.Text.Substring(6)), [Is].EqualTo({"AM: Ordini clienti", "AM: Fatturazione", "Benvenuti"}))
        frm.trCronologia.ExpandAll()
        frm.trCronologia.SelectedNode = nodes(1)
        ' The handler is called with ByMouse, as a click reports, and it opens the chosen entry.
        frm.trCronologia_AfterSelect(frm.trCronologia, New TreeViewEventArgs(nodes(1), TreeViewAction.ByMouse))
        Attendi()
        Assert.That(Pagina(frm), [Is].EqualTo("fatture.htm"))
        frm.cmdComprimiCronologia.PerformClick()
        Assert.That(frm.trCronologia.Nodes(0).IsExpanded, [Is].False)

        ' The history is saved on closing and read back on reopening: three rows.
        frm = Riapri()
        Assert.That(frm.dttCronologia.Rows.Count, [Is].EqualTo(3))
        frm.tsHelp.SelectedTabPage = frm.TabPage1
        ' Clearing empties both the tree and the table behind it.
        frm.cmdCancellaCronologia.PerformClick()
        Assert.That(frm.trCronologia.Nodes.Count + frm.dttCronologia.Rows.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Cronologia_GruppiPerGiornoEFormatoDelRecord()
        oMenu = NuovoMenu()
        Dim strRec As Func(Of Integer, String, String) = Function(iGiorni, strPagina) Now.AddDays(-iGiorni).ToString("yyyyMMdd") & "000000000" & strPagina.PadRight(50) & "file:///" & strPagina
        ' Records are joined by "§". Day offsets 0, 1, 3, 7, 8, 29 and 31 test the group borders:
        ' 7 still counts as the last 7 days, 8 and 29 as the last 30, and 31 as older.
        Dim strSalvata As String = String.Join("§", strRec(0, "a"), strRec(1, "b"), strRec(3, "c"), strRec(7, "d"), strRec(8, "e"), strRec(29, "f"), strRec(31, "g"))
        oMenu.SaveSettingBus("BS--HELP", "RECENT", "CRONOLOGIA", "utente", strSalvata, " ", "...", "...", "...")
        Dim frm As FRM__HELP = Apri(oMenu)
        frm.tsHelp.SelectedTabPage = frm.TabPage1
        ' Each group gives its text, a colon, and the last word of each child's text; "Oggi" also
        ' holds Benvenuti, opened by Apri.
        Dim gruppi = frm.trCronologia.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & ":" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(p) p.Text.Split(" "c).Last)))
        Assert.That(gruppi, [Is].EqualTo({"Oggi:Benvenuti,a", "Ieri:b", "Ultimi 7 giorni:c,d", "Ultimi 30 giorni:e,f", "Meno recente:g"}))
        ' After LeggiCronologia reads the saved value again, SaveCronologia writes back exactly
        ' the same string.
        frm.LeggiCronologia()
        frm.SaveCronologia()
        Assert.That(oMenu.GetSettingBus("BS--HELP", "RECENT", "CRONOLOGIA", "utente", "", " ", ""), [Is].EqualTo(strSalvata))
    End Sub

    <Test>
    Public Sub Pdf_AggiungiTrascinaCondivisiSceltaRimuoviApri()
        Dim strPdf As String = NuovaCartella()
        ' Four copies of one sample PDF under different names; nota.txt checks that dropped files
        ' are filtered.
        For Each strNome As String In {"Zeta.pdf", "Alfa.pdf", "Comune.pdf", "nota.txt"}
            File.Copy(Path.Combine(RepoDir, "stubs", "guide", "Help", "pdf", "Manuale.pdf"), Path.Combine(strPdf, strNome))
        Next
        oMenu = NuovoMenu()
        ' Comune.pdf is listed as shared under OPZIONI, apart from the user's own list.
        oMenu.SaveSettingBus("BS--HELP", "OPZIONI", ".", "ElencoFilePDFCondivisi", Path.Combine(strPdf, "Comune.pdf"), " ", "...", "...", "...")
        Dim frm As FRM__HELP = Apri(oMenu)
        ' The file dialog answer is queued before the click; the folder of the chosen file is
        ' saved as PDFDir.
        RispondiFile(Path.Combine(strPdf, "Zeta.pdf"))
        frm.tsHelp.SelectedTabPage = frm.TabPageFile0
        frm.cmdSfogliaPdf.PerformClick()
        Attendi()
        Assert.That(oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "PDFDir", "", ".", ""), [Is].EqualTo(strPdf))
        Dim data As New DataObject(DataFormats.FileDrop, {Path.Combine(strPdf, "Alfa.pdf"), Path.Combine(strPdf, "nota.txt")})
        ' Of the two dropped files only the PDF is added. The list then reads in name order, and
        ' the dropped file is selected and shown. The browser has no Document, because a PDF is
        ' not an HTML page.
        frm.pnContenutoDown_DragDrop(frm.pnContenutoDown, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Attendi()
        Assert.That(frm.trPDF.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), [Is].EqualTo({"Alfa", "Comune", "Zeta"}))
        Assert.That(frm.trPDF.SelectedNode.Text, [Is].EqualTo("Alfa"))
        Assert.That(frm.WebBrows.Url.LocalPath, [Is].EqualTo(Path.Combine(strPdf, "Alfa.pdf")))
        Assert.That(frm.WebBrows.Document, [Is].Null)
        ' The user list keeps only files the user added, in the order they were added; the shared
        ' Comune is not in it.
        Assert.That(oMenu.GetSettingBus("BS--HELP", "RECENT", "FilePDF", "utente", "", " ", ""),
                    [Is].EqualTo(Path.Combine(strPdf, "Zeta.pdf") & "§" & Path.Combine(strPdf, "Alfa.pdf")))

        Dim nodZeta As TreeNode = frm.trPDF.Nodes(2)
        frm.trPDF.SelectedNode = nodZeta
        frm.trPDF_AfterSelect(frm.trPDF, New TreeViewEventArgs(nodZeta, TreeViewAction.ByMouse))
        Attendi()
        Assert.That(frm.WebBrows.Url.LocalPath, [Is].EqualTo(Path.Combine(strPdf, "Zeta.pdf")))
        ' Clears the record of files opened outside the viewer, so Aperti reports only the
        ' cmdOpenPdf call.
        AzzeraAperti()
        frm.cmdOpenPdf.PerformClick()
        Assert.That(Aperti(), [Is].EqualTo({Path.Combine(strPdf, "Zeta.pdf")}))

        ' Removing Zeta moves the selection to its neighbour Comune and shows that file.
        frm.cmdRimuoviPDF.PerformClick()
        Attendi()
        Assert.That(frm.trPDF.SelectedNode.Text, [Is].EqualTo("Comune"))
        Assert.That(frm.WebBrows.Url.LocalPath, [Is].EqualTo(Path.Combine(strPdf, "Comune.pdf")), "the neighbour's PDF is shown")
        frm = Riapri()
        Assert.That(frm.trPDF.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text), [Is].EqualTo({"Alfa", "Comune"}))
        ' With the shared list emptied, only Alfa comes back on reopening. Removing it empties the
        ' tree and returns the browser to the start page.
        oMenu.SaveSettingBus("BS--HELP", "OPZIONI", ".", "ElencoFilePDFCondivisi", "", " ", "...", "...", "...")
        frm = Riapri()
        frm.tsHelp.SelectedTabPage = frm.TabPageFile0
        frm.trPDF.SelectedNode = frm.trPDF.Nodes(0)
        frm.cmdRimuoviPDF.PerformClick()
        Attendi()
        Assert.That(frm.trPDF.Nodes.Count, [Is].EqualTo(0))
        Assert.That(Pagina(frm), [Is].EqualTo("business.htm"))
    End Sub

    <Test>
    Public Sub Url_AggiuntoSalvatoNonRicaricatoRimosso()
        oMenu = NuovoMenu()
        Dim strUrl As String = Path.Combine(NuovaCartella(), "sito.htm")
        File.WriteAllText(strUrl, "<html><head><title>Sito</title></head><body>Sito esterno</body></html>")
        Dim frm As FRM__HELP = Apri(oMenu)
        Dim iCaricamenti As Integer = 0
        ' Counts the loads of the second browser, to show that the page loads only once.
        AddHandler frm.WebBrowsAgg.Navigated, Sub() iCaricamenti += 1
        ' Two inputs are queued in order, the address and then the tab title; they are asked when
        ' the tab is first selected.
        RispondiInput(strUrl)
        RispondiInput("Il mio sito")
        frm.tsView.SelectedTabPage = frm.TabPageView1
        Attendi()
        Assert.That(frm.TabPageView1.Text, [Is].EqualTo("Il mio sito"))
        Assert.That(frm.WebBrowsAgg.Document.Title, [Is].EqualTo("Sito"))
        Dim strSalvato As String = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "URL", "", ".", "")
        Assert.That(strSalvato, [Is].Not.EqualTo(strUrl))
        ' The address is saved encoded; Decodifica changes the variable in place back to the plain
        ' path.
        CLN__STD.Decodifica(strSalvato)
        Assert.That(strSalvato, [Is].EqualTo(strUrl))
        ' Leaving the tab and coming back does not load the page again, so the count stays at 1.
        frm.tsView.SelectedTabPage = frm.TabPageView0
        frm.tsView.SelectedTabPage = frm.TabPageView1
        Attendi()
        Assert.That(iCaricamenti, [Is].EqualTo(1))

        frm = Riapri()
        Assert.That(frm.TabPageView1.Text, [Is].EqualTo("Il mio sito"))
        frm.tsView.SelectedTabPage = frm.TabPageView1
        Attendi()
        ' Confirms the deletion question shown by cmdDelURL.
        RispondiMsg("cmdYes")
        frm.cmdDelURL.PerformClick()
        Attendi()
        ' The tab reverts to "Aggiungi URL" with its icon, the view returns to the first tab, and
        ' TITLE is saved empty rather than missing, since the default "x" is not returned.
        Assert.That(frm.TabPageView1.Text, [Is].EqualTo("Aggiungi URL"))
        Assert.That(frm.TabPageView1.Image, [Is].Not.Null)
        Assert.That(frm.tsView.SelectedTabPage, [Is].SameAs(frm.TabPageView0))
        Assert.That(oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "TITLE", "x", ".", ""), [Is].Empty)
    End Sub

    <Test>
    Public Sub Stampa_PaginaEArgomentoConSottoargomenti()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        Dim iStampe As Integer = 0
        ' Each hand-off to printing adds one to iStampe.
        RispondiStampa(Sub() iStampe += 1)
        frm.cmdPrint.PerformClick()
        Attendi()
        Assert.That(iStampe, [Is].EqualTo(1), "the page is handed to printing")
        ' Disabled on the start page; it becomes enabled once ordini.htm, with evasione under it,
        ' is selected.
        Assert.That(frm.cmdPrintArgomento.Enabled, [Is].False)
        Dim node As TreeNode = frm.trContenuto.Nodes("argomenti.htm").Nodes("ordini.htm")
        frm.trContenuto.SelectedNode = node
        frm.trContenuto_AfterSelect(frm.trContenuto, New TreeViewEventArgs(node, TreeViewAction.ByMouse))
        Attendi()
        Assert.That(frm.cmdPrintArgomento.Enabled, [Is].True)
        Dim strMostrata As String = ""
        ' FRM__PRIN answers are queued in order. The first records the shown file and presses Ok
        ' through BeginInvoke, so the press runs after the form has finished opening. A later
        ' FRM__PRIN, if shown, is cancelled.
        Rispondi(Of FRM__PRIN)(Sub(f)
                                   strMostrata = f.WebBrows.Url.LocalPath
                                   f.BeginInvoke(New Action(Sub() Premi(f, "cmdOk")))
                               End Sub)
        RispondiStampa(Sub() iStampe += 1)
        Rispondi(Of FRM__PRIN)(Sub(f) Premi(f, "cmdAnnulla"))
        frm.cmdPrintArgomento.PerformClick()
        Attendi()
        ' The topic is written to stampa_utente.htm in App.Dir: the parent's title comes before
        ' its subtopic's, and style_topic.css is written next to it.
        Dim strStampa As String = Path.Combine(oMenu.App.Dir, "stampa_utente.htm")
        Assert.That(strMostrata, [Is].EqualTo(strStampa))
        Dim strTesto As String = File.ReadAllText(strStampa)
        Assert.That(strTesto.IndexOf("Ordini clienti"), [Is].LessThan(strTesto.IndexOf("Evasione degli ordini")).And.GreaterThan(-1))
        Assert.That(File.Exists(Path.Combine(oMenu.App.Dir, "style_topic.css")), [Is].True)
        Assert.That(iStampe, [Is].EqualTo(2), "the topic is handed to printing")
    End Sub

End Class
