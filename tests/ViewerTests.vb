Imports System.Linq

''' <summary>Issue 2: the viewer opens the local guide and navigates.</summary>
<TestFixture>
Public Class ViewerTests
    ''' <summary>
    ''' Menu built by each test; kept in a field so the teardown can close it even when an assertion
    ''' fails partway through.
    ''' </summary>
    Private oMenu As CLE__MENU

    ''' <summary>
    ''' Runs after every test: closes the menu only if the test created one, then clears the field
    ''' so no test inherits another's menu.
    ''' </summary>
    <TearDown>
    Public Sub Fine()
        If oMenu IsNot Nothing Then Chiudi(oMenu)
        oMenu = Nothing
    End Sub

    ''' <summary>
    ''' Reduces the browser's current address to its bare file name, so assertions compare page
    ''' names regardless of the guide's folder.
    ''' </summary>
    Private Shared Function Pagina(ByVal frm As FRM__HELP) As String
        Return Path.GetFileName(frm.WebBrows.Url.LocalPath)
    End Function

    ''' <summary>
    ''' Counts expanded nodes that have children, recursing through the whole tree; a leaf never
    ''' adds to the count. Example: an expanded root whose expanded child has children gives 2.
    ''' </summary>
    Private Shared Function Espansi(ByVal nodes As TreeNodeCollection) As Integer
        Return nodes.Cast(Of TreeNode).Sum(Function(n) If(n.IsExpanded And n.Nodes.Count > 0, 1, 0) + Espansi(n.Nodes))
    End Function

    <Test>
    Public Sub Apertura_AlberoDalSommarioEPaginaIniziale()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        ' With no context page requested, the viewer starts on business.htm.
        Assert.That(Pagina(frm), [Is].EqualTo("business.htm"))
        Assert.That(frm.trContenuto.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text),
                    [Is].EqualTo({"Benvenuti", "Argomenti e Moduli", "Guida Analitica", "Note di versione"}))
        ' Nodes are looked up by their Name key, which is the page's file name, three levels deep.
        Assert.That(frm.trContenuto.Nodes("argomenti.htm").Nodes("ordini.htm").Nodes("evasione.htm"), [Is].Not.Null)
        Assert.That({frm.trContenuto.Visible, frm.cmdHome.Visible, frm.cmdFind.Visible, frm.pnFill.Visible}, [Is].All.True)
    End Sub

    <Test>
    Public Sub PaginaDiContesto_UnNomeODaTreCandidati()
        oMenu = NuovoMenu()
        Assert.That(Pagina(Apri(oMenu, "fatture.htm")), [Is].EqualTo("fatture.htm"))
        ' The first candidate that exists wins, asterisks taken out of the first; none: the home page.
        Assert.That(Pagina(Apri(oMenu, "*listini*.htm", "ordini.htm", "")), [Is].EqualTo("listini.htm"))
        ' An empty second candidate does not end the search; the third candidate, which exists, is
        ' shown.
        Assert.That(Pagina(Apri(oMenu, "manca.htm", "", "ordini.htm")), [Is].EqualTo("ordini.htm"))
        ' When no candidate exists, the viewer falls back to business.htm.
        Assert.That(Pagina(Apri(oMenu, "manca.htm", "nessuna.htm", "")), [Is].EqualTo("business.htm"))
    End Sub

    <Test>
    Public Sub Navigazione_NodoHomeIndietroAvantiComprimi()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        ' Right after opening there is no history, so neither back nor forward is enabled.
        Assert.That(frm.cmdPrec.Enabled Or frm.cmdSuc.Enabled, [Is].False)
        Dim node As TreeNode = frm.trContenuto.Nodes("argomenti.htm").Nodes("ordini.htm")
        frm.trContenuto.SelectedNode = node
        ' Calls the selection handler directly, passing a mouse action as a user click would.
        frm.trContenuto_AfterSelect(frm.trContenuto, New TreeViewEventArgs(node, TreeViewAction.ByMouse))
        Attendi()
        Assert.That(Pagina(frm), [Is].EqualTo("ordini.htm"))
        Assert.That(frm.trContenuto.SelectedNode, [Is].SameAs(node))
        ' After one navigation only back is available; forward stays disabled until the user goes
        ' back.
        Assert.That(frm.cmdPrec.Enabled And Not frm.cmdSuc.Enabled, [Is].True)

        frm.cmdPrec.PerformClick()
        Attendi()
        Assert.That(Pagina(frm), [Is].EqualTo("business.htm"))
        Assert.That(Not frm.cmdPrec.Enabled And frm.cmdSuc.Enabled, [Is].True)
        ' Going back also reselects the tree node that matches the shown page.
        Assert.That(frm.trContenuto.SelectedNode.Name, [Is].EqualTo("business.htm"))
        frm.cmdSuc.PerformClick()
        Attendi()
        Assert.That(Pagina(frm), [Is].EqualTo("ordini.htm"))

        frm.trContenuto.ExpandAll()
        frm.cmdHome.PerformClick()
        Attendi()
        Assert.That(Pagina(frm), [Is].EqualTo("business.htm"))
        ' Home both returns to business.htm and collapses every branch expanded just before.
        Assert.That(Espansi(frm.trContenuto.Nodes), [Is].EqualTo(0))
        frm.trContenuto.ExpandAll()
        frm.cmdComprimi.PerformClick()
        ' Collapsing is checked at once, with no wait, since no page load is involved.
        Assert.That(Espansi(frm.trContenuto.Nodes), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Pannelli_SommarioAppuntiCercaEscChiude()
        oMenu = NuovoMenu()
        Dim frm As FRM__HELP = Apri(oMenu)
        frm.cmdShowHideSummary.PerformClick()
        Assert.That(frm.pnLeft.Visible, [Is].False)
        frm.cmdShowHideSummary.PerformClick()
        Assert.That(frm.pnLeft.Visible, [Is].True)
        ' The notes panel starts hidden, while the summary is shown again after the second toggle.
        Assert.That(frm.pnRight.Visible, [Is].False)
        frm.cmdAppunti.PerformClick()
        Assert.That(frm.pnRight.Visible, [Is].True)
        frm.cmdBookmark_Click(frm.cmdBookmark, EventArgs.Empty)
        Assert.That(frm.pnRight.Visible, [Is].False)
        frm.cmdFind.PerformClick()
        Attendi()
        ' Find switches to the second tab and puts focus in the search box.
        Assert.That(frm.tsHelp.SelectedTabPage, [Is].SameAs(frm.TabPage2))
        Assert.That(frm.ActiveControl, [Is].SameAs(frm.edTrova))

        frm.FRM__HELP_KeyDown(frm, New KeyEventArgs(Keys.Escape))
        Attendi()
        Assert.That(frm.Visible, [Is].False)
        ' A new menu object reads settings.xml again, so the check proves the value "N" was
        ' written out when the form closed.
        Dim oMenuDopo As New CLE__MENU(oMenu.App, Path.Combine(oMenu.App.Dir, "settings.xml"))
        Assert.That(oMenuDopo.GetSettingBus("BS--HELP", "RECENT", "USER", "HelpRemoto", "", ".", ""), [Is].EqualTo("N"))
    End Sub

    <Test>
    Public Sub SenzaGuidaLocale_DomandaENoChiude()
        ' A fresh folder holds no guide, which triggers the not-installed question.
        oMenu = NuovoMenu(NuovaCartella())
        Dim strDomanda As String = ""
        ' The answer is set up before opening: it captures the message text and presses No.
        Rispondi(Of NTSMessageBox)(Sub(f)
                                       strDomanda = f.Controls("lbText").Text
                                       Premi(f, "cmdNo")
                                   End Sub)
        Dim frm As FRM__HELP = Apri(oMenu)
        Assert.That(strDomanda, [Does].StartWith("Guida non installata in locale!"))
        Assert.That(frm.Visible, [Is].False)
    End Sub

    <Test>
    Public Sub Sommario_AnnidamentoEntitaEIcone()
        Dim strGuide As String = NuovaGuida()
        Dim strVoce As String = "<LI> <OBJECT type=""text/sitemap"">" & vbLf & "<param name=""Name"" value=""{0}"">" & vbLf & "<param name=""Local"" value=""html\{1}"">" & vbLf & "</OBJECT>"
        ' Builds nesting a > b > c, a > d, and e at top level; the entity-encoded title tests text
        ' decoding.
        File.WriteAllText(Path.Combine(strGuide, "Help", "sommario.hhc"), String.Join(vbLf,
            "<UL>", String.Format(strVoce, "Uno", "a.htm"), "<UL>", String.Format(strVoce, "Qualit&agrave; &amp; prezzi", "b.htm"),
            "<UL>", String.Format(strVoce, "Tre", "c.htm"), "</UL>", String.Format(strVoce, "Quattro", "d.htm"), "</UL>",
            String.Format(strVoce, "Cinque", "e.htm"), "</UL>"))
        oMenu = NuovoMenu(strGuide)
        Dim frm As FRM__HELP = Apri(oMenu)
        Dim nodes As TreeNodeCollection = frm.trContenuto.Nodes
        ' Node names come from the file name at the end of each Local value.
        Assert.That(nodes.Cast(Of TreeNode).Select(Function(n) n.Name), [Is].EqualTo({"a.htm", "e.htm"}))
        Assert.That(nodes("a.htm").Nodes.Cast(Of TreeNode).Select(Function(n) n.Name), [Is].EqualTo({"b.htm", "d.htm"}))
        Dim nodB As TreeNode = nodes("a.htm").Nodes("b.htm")
        ' The named entity is decoded, but the ampersand entity is left as written; Tag keeps the
        ' relative Local path.
        Assert.That(nodB.Text, [Is].EqualTo("Qualità &amp; prezzi"))
        Assert.That(nodB.Tag, [Is].EqualTo("html\b.htm"))
        Assert.That(nodB.Nodes("c.htm"), [Is].Not.Null)
        ' Nodes with children get image 1 and the leaf e gets 0.
        Assert.That({nodes("a.htm").ImageIndex, nodB.ImageIndex, nodes("e.htm").ImageIndex}, [Is].EqualTo({1, 1, 0}))
    End Sub

End Class
