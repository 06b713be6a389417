' Sets up and drives the help viewer form. Init stores the menu, application and call parameters,
' creates and initialises the business entity, and checks whether a local help contents file
' exists. The Load handler then fills the combo boxes, restores history and the last viewed page,
' and chooses local or online help, closing the form when neither is available. On first
' activation the call parameters pick the starting page, and navigation events keep the contents
' tree, back/forward buttons and history in step with the browser. Init must run before Load,
' because every handler reads the objects it stores.
Imports System.Data.SqlClient

Partial Public Class FRM__HELP
    Inherits SytaVan.FRM__CHIL

    ''' <summary>
    ''' Returns False when the entity cannot be created or its own Init fails, so the caller should
    ''' not show the form in that case. An empty Ditta falls back to oApp.Ditta.
    ''' </summary>
    Public Overloads Function Init(ByRef Menu As CLE__MENU, ByRef Param As CLE__CLDP, Optional ByVal Ditta As String = "", Optional ByRef SharedControls As CLE__EVNT = Nothing) As Boolean

        oMenu = Menu
        oApp = oMenu.App

        oCallParams = Param

        If Ditta <> "" Then
            Me.DittaCorrente = Ditta
        Else
            Me.DittaCorrente = oApp.Ditta
        End If
        GctlTipoDoc = ""

        ' The designer controls are built here, so they exist only after Init. MinimumSize then
        ' takes the designer size as the smallest size the window may shrink to.
        Me.InitializeComponent()

        MinimumSize = Size

        'Istanzio la classe delle funzioni
        Dim stErr As String = ""
        Dim oBasnObj As Object = Nothing
        ' The entity is created dynamically by name. On failure the error text is shown between
        ' bars and Init returns before oCleBasn is assigned.
        If Not NTSIstanziaDll(oApp.ServerDir, oApp.NetDir, "BN__HELP", "BE__BASN", oBasnObj, stErr, False, "", "") Then
            oApp.MsgBoxErr(oApp.Tr(Me, 127791222149375000, "ERRORE in fase di creazione Entity:" + vbCrLf + "|" + stErr + "|"))
            Return False
        End If
        oCleBasn = CType(oBasnObj, CLE__BASN)
        ' Remoting decides whether the entity runs remotely and fills the server and port used by
        ' the entity Init below. The event handler is attached before that Init, so events raised
        ' during initialisation already reach GestisciEventiEntity.
        bRemoting = Menu.Remoting("BN__HELP", strRemoteServer, strRemotePort)
        AddHandler oCleBasn.RemoteEvent, AddressOf GestisciEventiEntity
        If Not oCleBasn.Init(oApp, NTSScript, oMenu.oCleComm, "", bRemoting, strRemoteServer, strRemotePort) Then Return False

        ' The help root defaults to CmbDir. A fixed editor folder replaces it only when that
        ' folder already holds a contents file; any exception keeps CmbDir.
        strHelpDirectoryLocal = oApp.CmbDir
        Try
            If System.IO.File.Exists("c:\NTSHelpEditor\2015\help\sommario.hhc") Then
                strHelpDirectoryLocal = "c:\NTSHelpEditor\2015"
            End If
        Catch excError As Exception
            strHelpDirectoryLocal = oApp.CmbDir
        End Try
        ' bHelpLocalExist becomes True only when help\sommario.hhc exists under the chosen root.
        ' Load relies on this flag to decide whether local help can be offered, and an exception
        ' leaves it False.
        Try
            If System.IO.File.Exists(strHelpDirectoryLocal & "\help\sommario.hhc") Then
                bHelpLocalExist = True
            End If
        Catch excError As Exception
            bHelpLocalExist = False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Binds the three combo boxes to small in-memory tables and sets the control captions. The
    ''' work sits between the two InitControlsBeginEndInit calls, which also run after a caught
    ''' error.
    ''' </summary>
    Public Overridable Sub InitControls()
        Me.InitControlsBeginEndInit(Me, False)

        Dim oTable As New DataTable
        Dim oTableF As New DataTable
        Dim oTableDimF As New DataTable
        Try

            oTable.Columns.Add("cod", GetType(String))
            oTable.Columns.Add("val", GetType(String))
            ' "N" means local help and "S" means online help. These two codes are compared
            ' throughout the form, for example cbTipo.SelectedValue = "N".
            oTable.Rows.Add(New Object() {"N", "Help Locale"})
            oTable.Rows.Add(New Object() {"S", "Help OnLine"})

            cbTipo.DataSource = oTable
            cbTipo.ValueMember = "cod"
            cbTipo.DisplayMember = "val"

            ' Each font name serves as both the stored value and the displayed text.
            oTableF.Columns.Add("val")
            oTableF.Columns.Add("cod")
            oTableF.Rows.Add()
            oTableF.Rows.Add()
            oTableF.Rows(0).Item("val") = "Times New Roman"
            oTableF.Rows(0).Item("cod") = "Times New Roman"
            oTableF.Rows(1).Item("val") = "Courier New"
            oTableF.Rows(1).Item("cod") = "Courier New"
            oTableF.AcceptChanges()

            cbFont.DataSource = oTableF
            cbFont.ValueMember = "cod"
            cbFont.DisplayMember = "val"

            oTableDimF.Columns.Add("val")
            oTableDimF.Columns.Add("cod")
            oTableDimF.Rows.Add()
            oTableDimF.Rows.Add()
            oTableDimF.Rows.Add()
            oTableDimF.Rows.Add()
            oTableDimF.Rows.Add()
            oTableDimF.Rows.Add()
            oTableDimF.Rows.Add()
            oTableDimF.Rows(0).Item("cod") = 1
            oTableDimF.Rows(0).Item("val") = "8 pt"
            oTableDimF.Rows(1).Item("cod") = 2
            oTableDimF.Rows(1).Item("val") = "10 pt"
            oTableDimF.Rows(2).Item("cod") = 3
            oTableDimF.Rows(2).Item("val") = "12 pt"
            oTableDimF.Rows(3).Item("cod") = 4
            oTableDimF.Rows(3).Item("val") = "14 pt"
            oTableDimF.Rows(4).Item("cod") = 5
            oTableDimF.Rows(4).Item("val") = "18 pt"
            oTableDimF.Rows(5).Item("cod") = 6
            oTableDimF.Rows(5).Item("val") = "24 pt"
            oTableDimF.Rows(6).Item("cod") = 7
            oTableDimF.Rows(6).Item("val") = "36 pt"
            oTableDimF.AcceptChanges()

            cbFontDim.DataSource = oTableDimF
            cbFontDim.ValueMember = "cod"
            cbFontDim.DisplayMember = "val"
            cbFontDim.SelectedValue = "3"

            ' Images load in their own Try with an empty Catch, so a missing image file leaves the
            ' remaining buttons unchanged. The "page" and "book" keys name the tree node images.
            Try
                cmdPrec.Image = Image.FromFile(oApp.ChildImageDir & "\moveprevious.gif")
                cmdPrec.Text = ""
                cmdSuc.Image = Image.FromFile(oApp.ChildImageDir & "\movenext.gif")
                cmdSuc.Text = ""

                cmdHome.Image = Image.FromFile(oApp.ChildImageDir & "\magaz.gif")

                cmdPrint.Image = Image.FromFile(oApp.ChildImageDir & "\print.gif")
                cmdPrint.Text = ""

                ImageList1.Images.Add("page", Image.FromFile(oApp.ChildImageDir & "\new_treeview.gif"))
                ImageList1.Images.Add("book", Image.FromFile(oApp.ChildImageDir & "\open_treeview.gif"))

            Catch excError As Exception
            End Try

            cbTipo.NTSSetParam(oApp.Tr(Me, 129641067417675781, "Tipo di help"))

            ckTitoli.NTSSetParam(oMenu, oApp.Tr(Me, 129640269596289063, "Cerca solo nei titoli"), "S", "N")

            edTrova.NTSSetParam(oMenu, oApp.Tr(Me, 129640269596298828, "Trova"), 0)
            liTrova.NTSSetParam(oApp.Tr(Me, 129640269596308594, "Lista risultati"))

            cbFont.NTSSetParam(oApp.Tr(Me, 128961837843474966, "Font"))
            cbFontDim.NTSSetParam(oApp.Tr(Me, 128961837842849950, "Dimensione Font"))
            ckItalic.NTSSetParam(oMenu, oApp.Tr(Me, 128961837842537442, "I"), "S", "N")
            ckUnderline.NTSSetParam(oMenu, oApp.Tr(Me, 128961837842693696, "U"), "S", "N")
            ckBold.NTSSetParam(oMenu, oApp.Tr(Me, 128961837843006204, "B"), "S", "N")

            ' The script hook runs after every caption and binding is set, so a script sees the
            ' fully configured controls.
            NTSScriptExec("InitControls", Me, Nothing)

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

        Me.InitControlsBeginEndInit(Me, True)
    End Sub

    Public Overridable Sub FRM__HELP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' History is read before the controls are bound. The PDF list is read before it is
            ' loaded into its tree.
            LeggiCronologia()
            InitControls()
            LeggiFilePDF()
            CaricaPDF()
            pnRight.Visible = False

            Dim strUrlLast As String
            Dim strTitleLast As String

            ' The last URL is passed to Decodifica only when it is non-empty. The tab title is
            ' replaced only when both the saved URL and the saved title are non-blank.
            strUrlLast = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "URL", "", ".", "")
            If strUrlLast <> "" Then
                Decodifica(strUrlLast)
            End If
            strTitleLast = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "TITLE", "", ".", "")

            If strUrlLast.Trim <> "" AndAlso strTitleLast.Trim <> "" Then
                TabPageView1.Text = strTitleLast
                TabPageView1.Image = Nothing
            End If
            cmdDelURL.Visible = False
            cmdDelURL.Enabled = False
            GctlSetRoules()
            pnEdit.Visible = False
            lbFindInPage.Visible = True
            Me.Text = oApp.NomeProcedura + " Help "

            ' The version offset is added to 1994. For example, a BUSNET_VERSION of 21 gives
            ' "NET2015".
            strBusVer = "NET" & (1994 + oApp.BUSNET_VERSION).ToString

            strBusKey = oApp.ActKey.Matricola.ToString

            tsHelp.SelectedTabPage = TabPage0

            cmdPrec.Enabled = False
            cmdSuc.Enabled = False

            ' The stored "-1" or "0", written by ckTitoli_CheckedChanged, converts back to True or
            ' False here.
            ckTitoli.Checked = CBool(oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "Titoli", "0", ".", "0"))

            NTSKeyUpF1Disable()

            Dim strHTMLPref As String = ""
            ' The saved preference is normalised to "S" or "N". Any other value counts as local
            ' help.
            strHTMLPref = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "HelpRemoto", "N", ".", "N")
            If strHTMLPref.ToUpper = "S" Then
                strHTMLPref = "S"
            Else
                strHTMLPref = "N"
            End If
            ' When local help is missing and the preference is local, the user is asked whether to
            ' switch to online help. Declining closes the form and stops the rest of Load.
            If Not bHelpLocalExist And strHTMLPref = "N" Then
                If oApp.MsgBoxInfoYesNo_DefYes("Guida non installata in locale! Voi utilizzare la guida online?") = Windows.Forms.DialogResult.Yes Then
                    cbTipo.SelectedValue = "S"
                    cbTipo.Enabled = False
                Else
                    Me.Close()
                    Exit Sub
                End If
            End If

            ' Without local help, online mode is forced and the selector is locked. With local
            ' help, a differing value is assigned, which raises the selection change. When the
            ' value already matches, the handler is called directly, so the type-specific setup
            ' runs in both branches.
            If Not bHelpLocalExist Then
                cbTipo.SelectedValue = "S"
                cbTipo.Enabled = False
            Else
                If cbTipo.SelectedValue <> strHTMLPref Then
                    cbTipo.SelectedValue = strHTMLPref
                Else
                    cbTipo_SelectedIndexChanged(cbTipo, Nothing)
                End If
            End If
            ' This check runs after the help-type selection above, so bHelpOnlineExist reflects
            ' whatever that selection set.
            If Not bHelpLocalExist And Not bHelpOnlineExist Then
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the first page. With no parameters, or with all three page parameters empty and a
    ''' blank strParam, the home page opens. A non-blank strParam alone is opened as a page under
    ''' the html folder.
    ''' </summary>
    Public Overridable Sub FRM__HELP_ActivatedFirst(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ActivatedFirst
        Try
            Cursor = Cursors.WaitCursor

            If oCallParams Is Nothing Then
                cmdHome_Click(cmdHome, Nothing)
            ElseIf oCallParams.strPar1 = "" And oCallParams.strPar2 = "" And oCallParams.strPar3 = "" Then
                If oCallParams.strParam.Trim = "" Then
                    cmdHome_Click(cmdHome, Nothing)
                Else
                    GoPage(strMainDir & "html" & strSep & oCallParams.strParam)
                End If
            Else

                ' In local mode the candidates are checked on disk in this order: strPar1 with
                ' asterisks removed, then strPar2, then strPar3, then business.htm. Only the file
                ' name of the first existing candidate is used. For example, if strPar1 is
                ' "a*.htm" and a.htm is missing but strPar2 "b.htm" exists, the form opens
                ' html\b.htm.
                If cbTipo.SelectedValue = "N" Then

                    Dim oFile As System.IO.FileInfo

                    oFile = New IO.FileInfo(strMainDir & "html" & strSep & oCallParams.strPar1.Replace("*", ""))
                    If Not oFile.Exists Then
                        oFile = New IO.FileInfo(strMainDir & "html" & strSep & oCallParams.strPar2)
                    End If
                    If Not oFile.Exists Then
                        oFile = New IO.FileInfo(strMainDir & "html" & strSep & oCallParams.strPar3)
                    End If
                    If Not oFile.Exists Then
                        oFile = New IO.FileInfo(strMainDir & "html" & strSep & "business.htm")
                    End If
                    GoPage(strMainDir & "html" & strSep & oFile.Name)

                Else

                    ' In online mode the same fallback order is checked against the xx_html column
                    ' of dttElencoHtml instead of the disk. CStrSQL quotes each name for the
                    ' Select filter. Without that table the home page opens.
                    If dttElencoHtml Is Nothing Then
                        cmdHome_Click(cmdHome, Nothing)
                    Else
                        Dim stgRicerca As String

                        stgRicerca = ""
                        If dttElencoHtml.Select("xx_html=" & CStrSQL(oCallParams.strPar1.Replace("*", "")), "").Length > 0 Then
                            stgRicerca = oCallParams.strPar1.Replace("*", "")
                        End If
                        If stgRicerca = "" And dttElencoHtml.Select("xx_html=" & CStrSQL(oCallParams.strPar2), "").Length > 0 Then
                            stgRicerca = oCallParams.strPar2
                        End If
                        If stgRicerca = "" And dttElencoHtml.Select("xx_html=" & CStrSQL(oCallParams.strPar3), "").Length > 0 Then
                            stgRicerca = oCallParams.strPar3
                        End If
                        If stgRicerca = "" Then
                            stgRicerca = "business.htm"
                        End If
                        GoPage(strMainDir & "html" & strSep & stgRicerca)

                    End If

                End If

            End If

            ' The configuration flags are set only after the first page has been requested.
            LeggiConfigurazioneHelp()

            Try
                ' The editor button is shown only when the editor executable is reachable. It is
                ' hidden when the file is absent or when the check throws.
                If System.IO.File.Exists("\\helpserver.example\Utenti\editor\guida\HelpEditor.exe") Then
                    GctlSetVisEnab(cmdEditorNTS, True)

                    Try
                        ' When a cmdHHEdit control exists, three steps run in order: a script file
                        ' is deleted, the saved layout rows for this form are removed from uiconf,
                        ' and the form is closed. Each step swallows its own errors, so a failure
                        ' in one does not stop the next.
                        If Not CType(NTSFindControlByName(Me, "cmdHHEdit"), NTSButton) Is Nothing Then
                            Try
                                ' The script path comes from RptDir by lowercasing it and
                                ' replacing \rpt with \script. For example, "D:\App\Rpt" becomes
                                ' "d:\app\script\bn__help.nts".
                                System.IO.File.Delete(oApp.RptDir.ToLower.Replace("\rpt", "\script") & "\" & "bn__help.nts")
                            Catch excError As Exception
                            End Try
                            Dim cnHelp As SqlConnection = Nothing
                            Try
                                Dim cmComando As SqlCommand = Nothing

                                ' The connection is also closed in the Catch, so a failing delete
                                ' does not leave it open.
                                cnHelp = New SqlClient.SqlConnection(CType(oApp.DbAp, CLA__DBAS).Connect)
                                cmComando = New SqlClient.SqlCommand("DELETE FROM uiconf WHERE ui_child = 'BN__HELP' AND ui_form = 'FRM__HELP'", cnHelp)
                                cmComando.Connection.Open()
                                cmComando.ExecuteNonQuery()
                                cnHelp.Close()
                            Catch excError As Exception
                                If Not cnHelp Is Nothing Then cnHelp.Close()
                            End Try
                            Try
                                Me.Close()
                            Catch excError As Exception
                            End Try
                        End If
                    Catch excError As Exception
                    End Try
                Else
                    cmdEditorNTS.Visible = False
                End If
            Catch excError As Exception
                cmdEditorNTS.Visible = False
            End Try

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Public Overridable Sub FRM__HELP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape alone, with no modifier keys, closes the form.
            If Not e.Control And Not e.Alt And Not e.Shift And e.KeyCode = Keys.Escape Then
                Me.Close()
            End If

            ' Ctrl+Alt+Home opens the editor only in local mode, only when the edit panel is
            ' hidden, and only after the correct password is entered.
            If e.Control And e.Alt And Not e.Shift And e.KeyCode = Keys.Home And cbTipo.SelectedValue = "N" Then
                ' Edit file
                If pnEdit.Visible = False Then
                    If oApp.InputBoxNew(oApp.Tr(Me, 129641187675439453, "Inserire la password per editare il file"), "") = "<EDIT_PASSWORD>" Then
                        Call StartEdit()
                    End If
                End If
            End If

            ' Enter in the search box hides the suggestion list and runs the search. The final
            ' call stops Enter from also moving focus to the next control.
            If e.KeyCode = System.Windows.Forms.Keys.Enter And edTrova.Focused Then
                lsbProposta.Visible = False
                cmdCerca_Click(Nothing, Nothing)
                NTSKeyDownEnterNotEmulateTabNow()
            End If
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub FRM__HELP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' Stores the current help type under HelpRemoto, which Load reads on the next opening.
            oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "HelpRemoto", cbTipo.SelectedValue, " ", "NNS", "...", "...")

            SaveCronologia()

            NTSScriptExec("FRM__HELP_FormClosing", Me, Nothing)

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub

    Public Overridable Sub FRM__HELP_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            dttPage.Dispose()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub ckTitoli_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckTitoli.CheckedChanged
        Try
            ' Stores "-1" or "0", which Load converts back with CBool.
            oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "Titoli", NTSCStr(IIf(ckTitoli.Checked, "-1", "0")), " ", "NNS", "...", "...")
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' All three flags are set True every time; the method is Overridable.
    ''' </summary>
    Public Overridable Sub LeggiConfigurazioneHelp()
        bEditEenable = True
        bVssEnable = True
        bWebsiteEnable = True
    End Sub

    ''' <summary>
    ''' An HTML page is matched to the contents tree by its file name. When Document is Nothing, the
    ''' target is treated as a PDF and synchronised with the PDF tree.
    ''' </summary>
    Public Overridable Sub WebBrows_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrows.Navigated
        Dim strPageHTML As String = ""

        Try

            cmdPrintArgomento.Enabled = False
            If Not WebBrows.Document Is Nothing Then
                ' La webbrows punta ad un file html
                strPageHTML = IO.Path.GetFileName(WebBrows.Document.Url.LocalPath)
                If TreeNodeValidate(trContenuto.Nodes, strPageHTML) Then
                    ' Trovato in TreeView HTML
                    trPDF.SelectedNode = Nothing
                    ' strLastHTM is updated for every matched page, but strLastPage only in local
                    ' mode, where it holds the html path under strMainDir.
                    strLastHTM = strPageHTML
                    If cbTipo.SelectedValue = "N" Then
                        strLastPage = strMainDir & "html\" & strPageHTML
                    End If
                    If cbTipo.SelectedValue = "N" Then
                        ' Printing a topic is enabled only for local pages whose selected tree
                        ' node has child nodes.
                        If trContenuto.SelectedNode.GetNodeCount(False) > 0 Then
                            cmdPrintArgomento.Enabled = True
                        End If
                    End If
                End If
            Else
                ' la webbrows punta a file PDF
                Me.TreeNodePDFValidate(WebBrows.Url.LocalPath)
            End If

            ' The back and forward buttons follow the browser's own history. A history entry is
            ' added after each navigation.
            cmdSuc.Enabled = True
            cmdPrec.Enabled = True

            If Not WebBrows.CanGoBack Then ' Verifica se puo tornare indietro
                cmdPrec.Enabled = False
            End If

            If WebBrows.CanGoForward = False Then ' Verifica se puo tornare avanti
                cmdSuc.Enabled = False
            End If

            InserisciCronologia()
        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub

    ''' <summary>
    ''' Searches depth-first, checking each node's children before its next sibling, and compares
    ''' node Name with the page name case-insensitively. It selects the first match and returns
    ''' True. When nothing matches, the Boolean function returns its default, False.
    ''' </summary>
    Public Function TreeNodeValidate(ByRef nodi As TreeNodeCollection, ByRef strPageHTML As String) As Boolean
        Try

            Dim node As TreeNode

            For Each node In nodi
                If node.Name.ToUpper = strPageHTML.ToUpper Then
                    Try
                        ' SelectedNode can be Nothing before any selection. The resulting
                        ' exception is caught and the matching node is selected directly.
                        If node.TreeView.SelectedNode.Name.ToUpper <> strPageHTML.ToUpper Then
                            node.TreeView.SelectedNode = node
                        End If
                    Catch excError As Exception
                        node.TreeView.SelectedNode = node
                    End Try
                    Return True
                End If
                If node.Nodes.Count > 0 Then
                    If TreeNodeValidate(node.Nodes, strPageHTML) Then Return True
                End If
            Next node

        Catch ex As Exception
            GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Function

End Class
