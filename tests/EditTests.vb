Imports System.Linq

''' <summary>Issue 5: edit mode and the help-page editing dialogs.</summary>
<TestFixture>
Public Class EditTests
    ''' <summary>
    ''' Each test sets oMenu; the teardown closes the viewer only when it is set.
    ''' </summary>
    Private oMenu As CLE__MENU
    Private frm As FRM__HELP

    <TearDown>
    Public Sub Fine()
        ' Chiudi fails the test if queued answers were never used, if a modal dialog went
        ' unanswered, or if the error log is not empty, so tests that expect a logged error delete
        ' the log themselves.
        If oMenu IsNot Nothing Then Chiudi(oMenu)
        ' Cleared so that a later test which fails before creating its menu does not close this
        ' test's menu a second time.
        oMenu = Nothing
    End Sub

    Private Shared Function Testo(ByVal frm As FRM__HELP) As TextBox
        ' The browser's first child control is the TextBox that holds the page text, so the tests
        ' read and edit the page through it.
        Return CType(frm.WebBrows.Controls(0), TextBox)
    End Function

    Private Function PaginaSuDisco() As String
        ' Reads the file the browser shows, so these checks see what was written to disk rather
        ' than what is in the text box.
        Return File.ReadAllText(frm.WebBrows.Url.LocalPath)
    End Function

    ''' <summary>Opens the viewer on ordini.htm and starts editing with the password in the code.</summary>
    Private Sub ApriInEdit()
        oMenu = NuovoMenu()
        frm = Apri(oMenu, "ordini.htm")
        ' The answer is queued before the key press because the password box is modal; Banco's
        ' timer fills it in while the key handler waits.
        RispondiInput("<EDIT_PASSWORD>")
        ' The handler is called directly with Ctrl+Alt+Home, so no real keyboard focus is needed.
        frm.FRM__HELP_KeyDown(frm, New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.Home))
        Attendi()
    End Sub

    ''' <summary>Puts the caret just after the given text of the page.</summary>
    Private Sub CursoreDopo(ByVal strDopo As String)
        Dim box As TextBox = Testo(frm)
        ' If the text is missing, IndexOf gives -1 and the caret lands at Length - 1. For example,
        ' the 23-character heading at index 100 puts the caret at 123, but a missing heading puts
        ' it at 22.
        box.SelectionStart = box.Text.IndexOf(strDopo) + strDopo.Length
        box.SelectionLength = 0
    End Sub

    <Test>
    Public Sub InizioEdit_PasswordGiustaSbagliataEOnline()
        oMenu = NuovoMenu()
        frm = Apri(oMenu, "ordini.htm")
        ' A wrong password must leave the edit panel hidden, and the next attempt must still work.
        RispondiInput("sbagliata")
        frm.FRM__HELP_KeyDown(frm, New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.Home))
        Attendi()
        Assert.That(frm.pnEdit.Visible, [Is].False)
        RispondiInput("<EDIT_PASSWORD>")
        frm.FRM__HELP_KeyDown(frm, New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.Home))
        Attendi()
        Assert.That(frm.pnEdit.Visible, [Is].True)
        Assert.That(frm.lbPage.Text, [Is].EqualTo(frm.WebBrows.Url.LocalPath).And.EndsWith("ordini.htm"))
        Assert.That(frm.docHTML.designMode, [Is].EqualTo("On"))
        Assert.That(Testo(frm).ReadOnly, [Is].False)
        ' Or on two Booleans is False only when both panels are disabled.
        Assert.That(frm.pnLeft.Enabled Or frm.pnTop.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub Salva_BackupPoiPaginaPulitaConData()
        ApriInEdit()
        CursoreDopo("<h4>Ordini clienti</h4>")
        ' With no selection, setting SelectedText inserts the text at the caret.
        Testo(frm).SelectedText = "<P class=nuovo><STRONG>Nuova</STRONG> <em>riga</em></P>"
        ' Taken before the save so the backup folder name can be predicted; the check below also
        ' accepts the next second, in case the save crosses a second boundary.
        Dim dtPrima As Date = Now
        frm.cmdSave.PerformClick()
        Dim strPagina As String = PaginaSuDisco()
        ' The save rewrites tags: STRONG becomes b, em becomes i, the class attribute is dropped,
        ' and each part goes on its own CRLF line.
        Assert.That(strPagina, [Does].Contain("<p>" & vbCrLf & "<b>Nuova</b>" & vbCrLf & "<i>riga</i>" & vbCrLf & "</p>"))
        ' The save writes today's date after the start-date anchor.
        Assert.That(strPagina, [Does].Contain("<A name=hINIeDATlAGGp>" & vbCrLf & "</A>" & Now.ToString("dd/MM/yyyy") & "</FONT>"))
        ' Single also checks that exactly one backup exists after one save.
        Dim strBackup As String = Directory.GetFiles(Path.Combine(oMenu.App.AscDir, "help"), "ordini.htm", SearchOption.AllDirectories).Single
        Assert.That(File.ReadAllText(strBackup), [Does].Contain("<STRONG>Nuova</STRONG>"))
        ' The slashes in the format give one folder level for each date and time part, down to the
        ' second.
        Dim strAttesa As String = Path.Combine(oMenu.App.AscDir, "help", dtPrima.ToString("yyyy/MM/dd/HH/mm/ss"), "ordini.htm")
        Assert.That(strBackup, [Is].EqualTo(strAttesa).Or.EqualTo(Path.Combine(oMenu.App.AscDir, "help", dtPrima.AddSeconds(1).ToString("yyyy/MM/dd/HH/mm/ss"), "ordini.htm")))
    End Sub

    <Test>
    Public Sub SalvaHTML_RiduzioneTagEAncoreData()
        ApriInEdit()
        CursoreDopo("<h4>Ordini clienti</h4>")
        ' Inserts a mix of tags with attributes and absolute file links to show how the save
        ' reduces them.
        Testo(frm).SelectedText = "<H2 id=x>Capo</H2><div class=d>Uno</div><span style=x>due</span><font color=red>tre</font><ul type=disc><li class=a>voce</li></ul><a href=""file:///C:/guida/html/Fatture.HTM"">link</a><a href=""file:///C:/guida/html/ampers07.HTM#BN"">opz</a>"
        Assert.That(frm.SalvaHTML(), [Is].True)
        Dim strPagina As String = PaginaSuDisco()
        ' The absolute path is reduced to the file name; the extension is lower-cased where there
        ' is no fragment and kept as it was where there is one.
        Assert.That(strPagina, [Does].Contain("<A href=""Fatture.htm"">").And.Contain("<A href=""ampers07.HTM#BN"">"), "local links with an upper-case extension")
        ' H2 becomes a plain paragraph, div, span and font text runs together after a br, and the
        ' list attributes are dropped.
        Assert.That(strPagina, [Does].Contain("<p>Capo</p>" & vbCrLf & "<br>Unoduetre<ul>" & vbCrLf & "<li>voce</li>"))
        Assert.That(strPagina, [Does].Not.Contain("<span").And.Not.Contain("<font color=red>").And.Not.Contain("<H2"))
        Assert.That(strPagina, [Does].Contain("<body lang=it topMargin=3>"))
        Assert.That(strPagina.TrimEnd, [Does].EndWith("</body></html>"))
        ' Without the date anchors the page is written all the same, with no date set.
        Testo(frm).Text = Testo(frm).Text.Replace("<A name=hFINeDATlAGGp></A>", "")
        Assert.That(frm.SalvaHTML(), [Is].True)
        Assert.That(PaginaSuDisco(), [Does].Not.Contain("hFINeDATlAGGp"))
    End Sub

    <Test>
    Public Sub SalvaHTML_SpanOpzioneRicostruitoDallaTabella()
        ApriInEdit()
        CursoreDopo("<h4>Ordini clienti</h4>")
        Testo(frm).SelectedText = "<p><span class=o opzione=""1"">OPZ/1</span> e <span opzione=""1"">ALTRA</span></p>"
        ' Columns are name, option code and explanation; a span with a class and an opzione
        ' attribute is rebuilt from this row, with the title made of code and explanation.
        frm.dttXmlOpzio.Rows.Add("n", "OPZ\1", " - spiegazione")
        Assert.That(frm.SalvaHTML(), [Is].True)
        Dim strPagina As String = PaginaSuDisco()
        Assert.That(strPagina, [Does].Contain("<SPAN title=""OPZ\1 - spiegazione"" style=""BACKGROUND: #e9edf4; COLOR: #000000"" opzione=""1"">OPZ\1</SPAN>"))
        ' The span with no class is written as it was.
        Assert.That(strPagina, [Does].Contain("<span opzione=""1"">ALTRA</span>"))
    End Sub

    <Test>
    Public Sub Ripristina_EChiudiEditConSalvataggio()
        ApriInEdit()
        Dim strOriginale As String = Testo(frm).Text
        CursoreDopo("<h4>Ordini clienti</h4>")
        Testo(frm).SelectedText = "<p>bozza</p>"
        ' Cancelling puts back the page text from the start of editing and throws away the draft.
        frm.cmdAnnulla.PerformClick()
        Assert.That(Testo(frm).Text, [Is].EqualTo(strOriginale))
        CursoreDopo("<h4>Ordini clienti</h4>")
        Testo(frm).SelectedText = "<p>definitiva</p>"
        ' Answers the save question that ending the edit asks.
        RispondiMsg("cmdYes")
        frm.cmdEndEdit.PerformClick()
        Attendi()
        Assert.That(PaginaSuDisco(), [Does].Contain("<p>definitiva</p>"))
        Assert.That(Testo(frm).Text, [Does].Contain("<p>definitiva</p>"))
        ' Both must be false: the edit panel is hidden and the text is read-only again.
        Assert.That(frm.pnEdit.Visible Or Testo(frm).ReadOnly = False, [Is].False)
        Assert.That(frm.pnLeft.Enabled And frm.pnTop.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub ChiudiEdit_SalvataggioFallitoRestaInEdit()
        ApriInEdit()
        ' Without the page head marker the cleaned page cannot be laid out, so the save fails.
        Testo(frm).Text = "<html><body><p>rotta</p></body></html>"
        RispondiMsg("cmdYes")
        ' After a failed save the viewer stays in edit mode and the failure is written to the
        ' error log.
        frm.cmdEndEdit.PerformClick()
        Attendi()
        Assert.That(frm.pnEdit.Visible, [Is].True)
        Assert.That(File.ReadAllText(oMenu.App.ErrorLogFile), [Does].Contain("SalvaHTML"))
        ' Deleted so the teardown's empty-log check passes.
        File.Delete(oMenu.App.ErrorLogFile)
    End Sub

    <Test>
    Public Sub Inserimenti_DialoghiACapoEGrassetto()
        ApriInEdit()
        CursoreDopo("<h4>Ordini clienti</h4>")
        ' Each answer is queued before the click that opens its dialog, because the click blocks
        ' until the modal dialog closes.
        Rispondi(Of FRM__HELE)(Sub(f)
                                   f.optNumerato.Checked = True
                                   Premi(f, "cmdOk")
                               End Sub)
        frm.cmdLista.PerformClick()
        Rispondi(Of FRM__HELT)(Sub(f)
                                   f.edRighe.Value = 2
                                   f.edColonne.Value = 3
                                   Premi(f, "cmdOk")
                               End Sub)
        frm.cmdInsTabe.PerformClick()
        Rispondi(Of FRM__HREF)(Sub(f)
                                   f.liPagine.SelectedItem = "fatture.htm"
                                   f.edTesto.Text = "Vedi fatture"
                                   Premi(f, "cmdOk")
                               End Sub)
        frm.cmdLink.PerformClick()
        Rispondi(Of FRM__HELO)(Sub(f)
                                   f.edOpzione.Text = "OPZ1"
                                   Premi(f, "cmdOk")
                               End Sub)
        ' This click opens the option dialog answered just above, as the expected SPAN below
        ' shows.
        frm.cmdListaNum.PerformClick()
        frm.cmdAcapo.PerformClick()
        ' A cancelled table dialog must insert nothing; the expected text holds only one table.
        Rispondi(Of FRM__HELT)(Sub(f) Premi(f, "cmdAnnulla"))
        frm.cmdInsTabe.PerformClick()
        ' Expected 2-row, 3-column table, with each cell holding &nbsp;, matching the 2 and 3 set
        ' above.
        Dim strTabella As String = "<TABLE border=1>" & String.Concat(Enumerable.Repeat("<TR>" & String.Concat(Enumerable.Repeat("<TD>&nbsp;</TD>", 3)) & "</TR>", 2)) & "</TABLE>"
        ' The inserts follow one another at the caret, in click order.
        Assert.That(Testo(frm).Text, [Does].Contain("<h4>Ordini clienti</h4><ol><li></li></ol>" & strTabella &
            "<A href=""fatture.htm"">Vedi fatture</A><SPAN title=""OPZ1"" style=""BACKGROUND: #e9edf4; COLOR: #000000"" opzione=""1"">OPZ1</SPAN> <br>"))

        Dim box As TextBox = Testo(frm)
        box.SelectionStart = box.Text.IndexOf("Vedi fatture")
        box.SelectionLength = "Vedi fatture".Length
        ' Checking bold wraps the current selection in b tags.
        frm.ckBold.Checked = True
        Assert.That(box.Text, [Does].Contain("<b>Vedi fatture</b>"))

        CursoreDopo("<br>")
        Rispondi(Of FRM__HIMG)(Sub(f)
                                   f.liImmagini.SelectedItem = "help_logo.gif"
                                   Premi(f, "cmdOk")
                               End Sub)
        frm.cmdImage.PerformClick()
        Attendi()
        ' Inserting an image saves the page at once, using a path relative to the images folder.
        Assert.That(PaginaSuDisco(), [Does].Contain("<img src=""../images/help_logo.gif"">"), "an image is saved at once")
    End Sub

    <Test>
    Public Sub Recupera_BackupSceltoOAnnullato()
        ApriInEdit()
        CursoreDopo("<h4>Ordini clienti</h4>")
        Testo(frm).SelectedText = "<p>prima versione</p>"
        frm.cmdSave.PerformClick()
        ' Each save must get its own backup folder, named to the second; without the pause the
        ' second save would fall into the same folder.
        Threading.Thread.Sleep(1100)
        Testo(frm).Text = Testo(frm).Text.Replace("prima versione", "seconda versione")
        frm.cmdSave.PerformClick()
        Threading.Thread.Sleep(1100)
        Rispondi(Of FRM__HREC)(Sub(f) Premi(f, "cmdAnnulla"))
        frm.cmdRecuperaHTML.PerformClick()
        Assert.That(PaginaSuDisco(), [Does].Contain("seconda versione"))
        Dim iBackup As Integer = 0
        Rispondi(Of FRM__HREC)(Sub(f)
                                   iBackup = f.liBackup.Items.Count
                                   ' Index 1 is the backup that holds the first version, as the
                                   ' assertions below confirm.
                                   f.liBackup.SelectedIndex = 1
                                   Premi(f, "cmdOk")
                               End Sub)
        frm.cmdRecuperaHTML.PerformClick()
        Attendi()
        Assert.That(iBackup, [Is].EqualTo(2))
        Assert.That(PaginaSuDisco(), [Does].Contain("prima versione").And.Not.Contain("seconda versione"))
        Assert.That(Testo(frm).Text, [Does].Contain("prima versione"))
        ' Two saves plus the recovery leave three backups, so the recovery also backs up the page
        ' it replaces.
        Assert.That(Directory.GetFiles(Path.Combine(oMenu.App.AscDir, "help"), "ordini.htm", SearchOption.AllDirectories).Length, [Is].EqualTo(3))
    End Sub

    <Test>
    Public Sub Controlli_LogAccettatiTitoliEImmagini()
        oMenu = NuovoMenu()
        frm = Apri(oMenu)
        Dim strOrdini As String = Path.Combine(oMenu.App.CmbDir, "Help", "html", "ordini.htm")
        ' Changes the heading so that the check finds a title that no longer matches it.
        File.WriteAllText(strOrdini, File.ReadAllText(strOrdini).Replace("<h4>Ordini clienti</h4>", "<h4>Ordini dei clienti</h4>"))
        AzzeraAperti()
        ' The answers must match the order in which the checks open their dialogs; any mismatch
        ' leaves a dialog unanswered or an answer unused, and the teardown then fails the test.
        RispondiMsg("cmdYes")
        RispondiInput("arcobaleno")
        RispondiMsg("cmdNo")
        RispondiMsg("cmdNo")
        RispondiMsg("cmdYes")
        RispondiMsg("cmdYes")
        RispondiMsg("cmdYes")
        Dim strFine As String = ""
        Rispondi(Of NTSMessageBox)(Sub(f)
                                       strFine = f.Controls("lbText").Text
                                       Premi(f, "cmdOk")
                                   End Sub)
        ' The click handler is called directly.
        frm.cmdControlli_Click(frm.cmdControlli, EventArgs.Empty)
        Attendi()
        Assert.That(strFine, [Is].EqualTo("Controlli completati!"))
        Dim strAsc As String = oMenu.App.AscDir
        ' Aperti(3) waits for three opened files; backslashes are turned into slashes so
        ' GetFileName works on Linux.
        Assert.That(Aperti(3).Select(Function(f) Path.GetFileName(f.Replace("\", "/"))), [Is].EqualTo({"h4.log", "h4.log", "gifnotused.log"}))
        Assert.That(File.ReadAllText(Path.Combine(strAsc, "h4.log")), [Does].StartWith("Pagine html non inserite nel sommario.hhc:").And.Contain("chiavescaduta.htm"))
        Assert.That(File.ReadAllText(Path.Combine(strAsc, "gifnotused.log")), [Does].Contain("help_schema_vecchio.gif").And.Not.Contain("help_logo.gif"))
        ' The title is rebuilt from the h4 heading, after the prefix " AM: ".
        Assert.That(File.ReadAllText(strOrdini), [Does].Contain("<title> AM: Ordini dei clienti</title>"))
    End Sub

    <Test>
    Public Sub EditorEsterno_ConfiguratoEAperto()
        ApriInEdit()
        Dim strDir As String = NuovaCartella()
        Dim strEditor As String = Path.Combine(strDir, "editor.sh")
        ' The fake editor writes its first argument to aperto.txt, so the test can see which file
        ' it was given.
        File.WriteAllText(strEditor, "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > '" & strDir & "/aperto.txt'" & vbLf)
        Process.Start("chmod", "+x " & strEditor).WaitForExit()
        RispondiFile(strEditor)
        frm.cmdConfig_Click(frm.cmdConfig, EventArgs.Empty)
        ' The chosen editor is stored in the user settings under Editor.
        Assert.That(oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "Editor", "", " ", ""), [Is].EqualTo(strEditor))
        frm.cmdEditor_Click(frm.cmdEditor, EventArgs.Empty)
        ' Polls for up to 3 s because the editor runs as a separate process.
        For i As Integer = 1 To 30
            If File.Exists(Path.Combine(strDir, "aperto.txt")) Then Exit For
            Attendi(100)
        Next
        Assert.That(File.ReadAllText(Path.Combine(strDir, "aperto.txt")), [Is].EqualTo(frm.lbPage.Text))
    End Sub

    <Test>
    Public Sub DecodStrModuli_CodiciSconosciutiEVuoto()
        oMenu = NuovoMenu()
        frm = Apri(oMenu)
        ' Each code separated by + maps to a description, and the descriptions are joined with ",
        ' "; "0" adds nothing, and the unknown code bsModNuovo on the next line is kept as it is.
        Assert.That(frm.DecodStrModuli("CLN__STD.bsModCG+CLN__STD.bsModVE+0"), [Is].EqualTo("Contab. generale e sempl., Vendite/fatturazione"))
        Assert.That(frm.DecodStrModuli("+bsModExtCRM+bsModNuovo"), [Is].EqualTo("CRM, bsModNuovo"))
        Assert.That(frm.DecodStrModuli(""), [Is].EqualTo("Qualsiasi"))
        ' A code list that names nothing fails into the error log and comes back as it was.
        Assert.That(frm.DecodStrModuli("+bsModExtAll"), [Is].EqualTo("+bsModExtAll"))
        Assert.That(File.ReadAllText(oMenu.App.ErrorLogFile), [Does].Contain("DecodStrModuli"))
        ' Deleted so the teardown's empty-log check passes.
        File.Delete(oMenu.App.ErrorLogFile)
    End Sub

End Class
