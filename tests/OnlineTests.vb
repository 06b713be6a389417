Imports System.Linq
Imports System.Net
Imports System.Net.Sockets

''' <summary>Issue 4: the online guide through the BusHelpWs stand-in, started here on a free loopback port.</summary>
<TestFixture>
Public Class OnlineTests
    Private oServer As Process
    Private strUrl As String         ' http://127.0.0.1:port/BusHelpWs/BusHelpWs.asmx
    Private strBase As String        ' http://127.0.0.1:port/BusHelpWs
    ''' <summary>
    ''' The menu for the current test, created in Inizio and closed in Fine; ApriOnline overwrites
    ''' it with the menu it is given, so a menu built inside a test is closed by Fine as well.
    ''' </summary>
    Private oMenu As CLE__MENU

    ''' <summary>
    ''' Binding to port 0 lets the system pick an unused loopback port. The listener is stopped
    ''' before returning, so the service started later can bind the same port.
    ''' </summary>
    Private Shared Function PortaLibera() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        ' LocalEndpoint carries the real port only after Start; before that it would report 0.
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    ''' <summary>
    ''' For port 5000 this gives the service address with :5000 after the loopback host; strBase is
    ''' the same text without the final "/BusHelpWs.asmx".
    ''' </summary>
    Private Shared Function Indirizzo(ByVal iPort As Integer) As String
        Return "http://127.0.0.1:" & iPort & "/BusHelpWs/BusHelpWs.asmx"
    End Function

    ''' <summary>Starts the service on a port, on a copy of the sample guide.</summary>
    Private Shared Function Avvia(ByVal iPort As Integer) As Process
        ' The service executable is looked for next to the test assembly.
        Dim strExe As String = Path.Combine(TestContext.CurrentContext.TestDirectory, "BusHelpWs.exe")
        ' The arguments are the quoted executable path, the port, and the quoted Help folder of a
        ' fresh copy from NuovaGuida, so each started service serves its own copy. Standard output
        ' is redirected so that the first line can be read below.
        Dim oProc As Process = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & iPort & " """ & Path.Combine(NuovaGuida(), "Help") & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        ' ReadLine blocks until the service prints its first line. Checking that the line names
        ' this exact address makes the caller wait until the service is listening, and fails the
        ' start if it bound elsewhere.
        Assert.That(oProc.StandardOutput.ReadLine(), [Does].Contain("listening on " & Indirizzo(iPort)))
        Return oProc
    End Function

    ''' <summary>
    ''' Accepts Nothing, so teardown and Finally blocks can call it even when the start failed. It
    ''' kills only a process that is still running, then waits for the exit before disposing.
    ''' </summary>
    Private Shared Sub Ferma(ByVal oProc As Process)
        If oProc Is Nothing Then Return
        If Not oProc.HasExited Then oProc.Kill()
        oProc.WaitForExit()
        oProc.Dispose()
    End Sub

    <OneTimeSetUp>
    Public Sub AvviaServer()
        ' One port serves the whole fixture. strUrl and strBase are built from it before the
        ' start, so the check in Avvia and the later page addresses agree.
        Dim iPort As Integer = PortaLibera()
        strUrl = Indirizzo(iPort)
        strBase = "http://127.0.0.1:" & iPort & "/BusHelpWs"
        oServer = Avvia(iPort)
    End Sub

    <OneTimeTearDown>
    Public Sub FermaServer()
        Ferma(oServer)
    End Sub

    <SetUp>
    Public Sub Inizio()
        oMenu = NuovoMenu()
    End Sub

    <TearDown>
    Public Sub Fine()
        ' Nothing is closed when no menu was made. The field is then cleared so that a second call
        ' has nothing to close.
        If oMenu IsNot Nothing Then Chiudi(oMenu)
        oMenu = Nothing
    End Sub

    ''' <summary>
    ''' A menu pointed at the service (or another address), and the viewer opened as Apri does; its
    ''' fallback address strWeb is pointed there too, so that no test calls any other address.
    ''' </summary>
    Private Function ApriOnline(ByVal oM As CLE__MENU, Optional ByVal strServizio As String = Nothing, Optional ByVal strRemoto As String = Nothing,
                                Optional ByVal args() As String = Nothing) As FRM__HELP
        ' Recorded so that Fine closes this menu, even when the caller built it inside the test.
        oMenu = oM
        ' The service address is saved before CreaHelp so that the viewer reads it while being
        ' built. strServizio replaces strUrl, as ServizioSpento does with a port where nothing
        ' listens.
        oM.SaveSettingBus("OPZIONI", ".", ".", "HelpRemotoURL", If(strServizio, strUrl), " ", "...", "...", "...")
        ' The HelpRemoto choice is written only when one is given; "S" makes the viewer open
        ' online without a Scegli call.
        If strRemoto IsNot Nothing Then oM.SaveSettingBus("BS--HELP", "RECENT", "USER", "HelpRemoto", strRemoto, " ", "NNS", "...", "...")
        Dim frm As FRM__HELP = Launcher.CreaHelp(oM, If(args, New String() {}))
        ' Set before Show, so the fallback address is the same one that the test controls.
        frm.strWeb = If(strServizio, strUrl)
        frm.Show()
        Attendi()
        Return frm
    End Function

    Private Sub Scegli(ByVal frm As FRM__HELP, ByVal strTipo As String)
        ' Changing SelectedValue triggers the viewer's own handling of the choice: "S" is online
        ' and "N" is local, as the fallback in ServizioSpento shows.
        frm.cbTipo.SelectedValue = strTipo
        Attendi()
    End Sub

    Private Function Pagina(ByVal strNome As String) As String
        Return strBase & "/html/" & strNome
    End Function

    ''' <summary>
    ''' Flattens a tree in pre-order: each node gives "name|text|tag|image(", then its children's
    ''' entries, then ")". A node with one childless child gives 4 entries: its own, the child's,
    ''' ")" and ")". So two arrays are equal only when shape, names, texts, tags and images all
    ''' match.
    ''' </summary>
    Private Shared Function Albero(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode).SelectMany(Function(n) {n.Name & "|" & n.Text & "|" & CStr(n.Tag) & "|" & n.ImageIndex & "("}.
            Concat(Albero(n.Nodes)).Concat({")"})).ToArray
    End Function

    Private Sub Clicca(ByVal frm As FRM__HELP, ByVal node As TreeNode)
        frm.trContenuto.SelectedNode = node
        ' The AfterSelect handler is called directly with ByMouse, the action a user click
        ' reports, and Attendi lets the navigation finish.
        frm.trContenuto_AfterSelect(frm.trContenuto, New TreeViewEventArgs(node, TreeViewAction.ByMouse))
        Attendi()
    End Sub

    ''' <summary>Queues the answer to the next message box and returns a holder of its text.</summary>
    Private Function Messaggio(ByVal strButton As String) As Text.StringBuilder
        ' The queued handler copies lbText and presses strButton when the next NTSMessageBox
        ' appears. The returned builder stays empty until then, so read it after the action that
        ' shows the box.
        Dim sb As New Text.StringBuilder
        Rispondi(Of NTSMessageBox)(Sub(f)
                                       sb.Append(f.Controls("lbText").Text)
                                       Premi(f, strButton)
                                   End Sub)
        Return sb
    End Function

    <Test>
    Public Sub SceltaOnline_AlberoDaGetMenuEElencoPagine()
        Dim frm As FRM__HELP = ApriOnline(oMenu)
        Scegli(frm, "S")
        ' Online, the tree comes from the service's menu: four top-level nodes, with evasione
        ' nested two levels under argomenti.
        Assert.That(frm.trContenuto.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name),
                    [Is].EqualTo({"business.htm", "argomenti.htm", "analitica.htm", "versione.htm"}))
        Assert.That(frm.trContenuto.Nodes("argomenti.htm").Nodes("ordini.htm").Nodes("evasione.htm"), [Is].Not.Null)
        ' dttElencoHtml lists all ten pages at every depth; EquivalentTo ignores their order.
        Assert.That(frm.dttElencoHtml.Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r(0))),
                    [Is].EquivalentTo({"business.htm", "argomenti.htm", "ordini.htm", "evasione.htm", "fatture.htm", "magazzino.htm",
                                       "analitica.htm", "inventario.htm", "listini.htm", "versione.htm"}))
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
        Assert.That({frm.trContenuto.Visible, frm.cmdHome.Visible, frm.pnFill.Visible}, [Is].All.True)
        ' Online pages are not edited: the edit keys ask for no password.
        frm.FRM__HELP_KeyDown(frm, New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.Home))
        Attendi()
        Assert.That(frm.pnEdit.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub Navigazione_NodoHomeIndietroDaGetPage()
        ' The saved choice "S" makes the viewer start online with no Scegli call.
        Dim frm As FRM__HELP = ApriOnline(oMenu, , "S")
        Clicca(frm, frm.trContenuto.Nodes("argomenti.htm").Nodes("ordini.htm"))
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("ordini.htm")))
        Assert.That(frm.WebBrows.Document.Title, [Is].EqualTo("AM: Ordini clienti"))
        ' Home leads to business.htm; then Prec goes back to ordini.htm, and Suc goes forward
        ' again to business.htm.
        frm.cmdHome.PerformClick()
        Attendi()
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
        frm.cmdPrec.PerformClick()
        Attendi()
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("ordini.htm")))
        frm.cmdSuc.PerformClick()
        Attendi()
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
    End Sub

    <Test>
    Public Sub SceltaSalvataAllaChiusura_ERiapreOnline()
        Dim frm As FRM__HELP = ApriOnline(oMenu)
        Scegli(frm, "S")
        frm.Close()
        Attendi()
        ' A new menu on the same settings.xml reads what the viewer saved when it closed.
        Dim oMenuDopo As New CLE__MENU(oMenu.App, Path.Combine(oMenu.App.Dir, "settings.xml"))
        Assert.That(oMenuDopo.GetSettingBus("BS--HELP", "RECENT", "USER", "HelpRemoto", "", ".", ""), [Is].EqualTo("S"))
        ' No strRemoto is passed here, so the "S" shown comes only from the saved setting.
        Dim frm2 As FRM__HELP = ApriOnline(oMenuDopo)
        Assert.That(frm2.cbTipo.SelectedValue, [Is].EqualTo("S"))
        Assert.That(frm2.WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
        Assert.That(frm2.trContenuto.Nodes.Count, [Is].EqualTo(4))
    End Sub

    <Test>
    Public Sub PaginaDiContestoOnline_TreCandidati()
        ' The first existing candidate wins: "*listini*.htm" matches listini.htm, although
        ' ordini.htm also exists. The next two calls pass no choice but reuse oMenu, whose
        ' HelpRemoto the first call already set to "S". With "manca.htm" and an empty entry the
        ' third candidate is used, and with no match the start page opens.
        Assert.That(ApriOnline(oMenu, , "S", {"*listini*.htm", "ordini.htm", ""}).WebBrows.Url.ToString, [Is].EqualTo(Pagina("listini.htm")))
        Assert.That(ApriOnline(oMenu, , , {"manca.htm", "", "fatture.htm"}).WebBrows.Url.ToString, [Is].EqualTo(Pagina("fatture.htm")))
        Assert.That(ApriOnline(oMenu, , , {"manca.htm", "nessuna.htm", ""}).WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
    End Sub

    <Test>
    Public Sub RicercaOnline_RisultatiDoppioClicENessunRisultato()
        Dim frm As FRM__HELP = ApriOnline(oMenu, , "S")
        frm.cmdFind.PerformClick()
        ' With titles only, the upper-case "ORDINI" still matches the two titles that contain
        ' "ordini".
        frm.ckTitoli.Checked = True
        frm.edTrova.Text = "ORDINI"
        frm.cmdCerca.PerformClick()
        Assert.That(frm.liTrova.Items.Cast(Of Object).Select(Function(o) o.ToString.Trim),
                    [Is].EqualTo({"AM: Evasione degli ordini", "AM: Ordini clienti"}))
        ' Index 1 is "AM: Ordini clienti"; the double-click opens its online page.
        frm.liTrova.SelectedIndex = 1
        frm.liTrova_DoubleClick(frm.liTrova, EventArgs.Empty)
        Attendi()
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("ordini.htm")))
        ' Not only titles: a word of the body alone.
        frm.ckTitoli.Checked = False
        frm.edTrova.Text = "giacenza"
        frm.cmdCerca.PerformClick()
        Assert.That(frm.liTrova.Items.Cast(Of Object).Select(Function(o) o.ToString.Trim),
                    [Is].EqualTo({"AM: Magazzino e disponibilità", "GA: Inventario di fine anno"}))

        ' The answer is queued before the search, because the empty result shows the box during
        ' cmdCerca.
        Dim sb As Text.StringBuilder = Messaggio("cmdOk")
        frm.edTrova.Text = "zzqx nessuna"
        frm.cmdCerca.PerformClick()
        Assert.That(sb.ToString, [Is].EqualTo("La ricerca non ha prodotto nessun risultato."))
        Assert.That(frm.liTrova.Items.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub ServizioSpento_MessaggioERitornoAlLocale_ERiscelto()
        ' A freshly picked port where nothing is started, so connecting to it fails.
        Dim iPort As Integer = PortaLibera()
        Dim strSpento As String = Indirizzo(iPort)
        Dim frm As FRM__HELP = ApriOnline(oMenu, strSpento)
        ' Queued before Scegli, because the failure message appears while the choice is handled.
        Dim sb As Text.StringBuilder = Messaggio("cmdOk")
        Scegli(frm, "S")
        Assert.That(sb.ToString, [Does].StartWith("Guida online non disponibile! Non è stato possibile raggiungere il WebService."))
        ' The failing address ends in "?WSDL", so the service description is the first thing the
        ' viewer requests.
        Assert.That(sb.ToString, [Does].Contain("URL non disponibile " & strSpento & "?WSDL"))
        ' After the failure the combo falls back to "N" and the local business.htm file is shown
        ' with the local tree.
        Assert.That(frm.cbTipo.SelectedValue, [Is].EqualTo("N"))
        Assert.That(frm.WebBrows.Url.IsFile And Path.GetFileName(frm.WebBrows.Url.LocalPath) = "business.htm", [Is].True)
        Assert.That(frm.trContenuto.Nodes.Count, [Is].EqualTo(4))

        ' The service is back on the same port: online can be chosen again.
        Dim oRipreso As Process = Avvia(iPort)
        Try
            Scegli(frm, "S")
            Assert.That({frm.trContenuto.Visible, frm.cmdHome.Visible, frm.pnFill.Visible}, [Is].All.True)
            Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo("http://127.0.0.1:" & iPort & "/BusHelpWs/html/business.htm"))
            ' The choice is set back to "N" before the service stops, so the later Scegli "S" is
            ' again a change.
            Scegli(frm, "N")
        Finally
            ' OneTimeTearDown stops only oServer, so this process is stopped here even if an
            ' assertion fails.
            Ferma(oRipreso)
        End Try
        ' And down again: the message again, and the local guide.
        sb = Messaggio("cmdOk")
        Scegli(frm, "S")
        Assert.That(sb.ToString, [Does].StartWith("Guida online non disponibile!"))
        Assert.That(frm.cbTipo.SelectedValue, [Is].EqualTo("N"))
        Assert.That(frm.trContenuto.Visible, [Is].True)
    End Sub

    <Test>
    Public Sub SenzaGuidaLocale_OnlineSceltaEComboDisabilitata()
        ' An empty folder as the guide means there is no local guide. The question appears while
        ' the viewer opens, so the Yes answer is queued first; with it the viewer stays open
        ' online, with the combo locked on "S".
        Dim sb As Text.StringBuilder = Messaggio("cmdYes")
        Dim frm As FRM__HELP = ApriOnline(NuovoMenu(NuovaCartella()))
        Assert.That(sb.ToString, [Does].StartWith("Guida non installata in locale!"))
        Assert.That(frm.Visible, [Is].True)
        Assert.That(frm.cbTipo.SelectedValue, [Is].EqualTo("S"))
        Assert.That(frm.cbTipo.Enabled, [Is].False)
        Assert.That(frm.trContenuto.Nodes.Count, [Is].EqualTo(4))
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
    End Sub

    <Test>
    Public Sub RispostaErr_MessaggioENienteMostrato()
        ' The service answers the missing page with an error reply: the message quotes "*ERR*" and
        ' the page name, and the browser stays on business.htm.
        Dim frm As FRM__HELP = ApriOnline(NuovoMenu(NuovaCartella()), , "S")
        Dim sb As Text.StringBuilder = Messaggio("cmdOk")
        frm.GoPage("manca.htm")
        Assert.That(sb.ToString, [Does].StartWith("Guida online non disponibile!"))
        Assert.That(sb.ToString, [Does].Contain("Si è verificato un errore in esecuzione procedura nel WebService."))
        Assert.That(sb.ToString, [Does].Contain("*ERR*").And.Contain("manca.htm"))
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(Pagina("business.htm")))
    End Sub

    <Test>
    Public Sub MenuConSeparatore_StessoAlberoDelLocale()
        ' The local tree is captured before switching online. Its 20 entries are 10 nodes, each
        ' giving an opening and a closing entry. The tree built from the online menu must match it
        ' entry for entry.
        Dim frm As FRM__HELP = ApriOnline(oMenu)
        Dim strLocale() As String = Albero(frm.trContenuto.Nodes)
        Scegli(frm, "S")
        Assert.That(strLocale.Length, [Is].EqualTo(20))
        Assert.That(Albero(frm.trContenuto.Nodes), [Is].EqualTo(strLocale))
    End Sub

    <Test>
    Public Sub IndirizzoPagina_StrMainDirMenoQuindiciCaratteri()
        Dim frm As FRM__HELP = ApriOnline(oMenu, , "S")
        ' Online, strMainDir holds the service address itself.
        Assert.That(frm.strMainDir, [Is].EqualTo(strUrl))
        ' Any folder part is dropped; the GetPage answer "/html/..." follows strMainDir less "/BusHelpWs.asmx".
        frm.GoPage(frm.strMainDir & "html\sotto/FATTURE.htm")
        Attendi()
        ' Removing 15 characters strips "/BusHelpWs.asmx" and leaves strBase. The upper-case
        ' FATTURE.htm is opened as fatture.htm.
        Assert.That(frm.WebBrows.Url.ToString, [Is].EqualTo(strUrl.Substring(0, strUrl.Length - 15) & "/html/fatture.htm"))
        Assert.That(frm.WebBrows.Document.Title, [Is].EqualTo("AM: Fatturazione"))
    End Sub

End Class
