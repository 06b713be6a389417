' Holds the button handlers of a help window: topic search, navigation in the embedded browser,
' printing, showing or hiding the side panels, and restoring or saving the current HTML page.
' Search runs in one of two modes. The local mode filters the dttPage table with one LIKE
' condition per word. The online mode calls a web service that returns "|"-separated "title§url"
' entries. Both modes fill liTrova and strCercaUrl in parallel, so list item i opens URL i. The
' restore handler shares strLastPage with the repair dialog and copies the recovered file over it.
' Most handlers pass exceptions to CLN__STD.GestError.
Imports System.Xml
Imports System.Security.Cryptography
Imports System.IO

Partial Public Class FRM__HELP
    Inherits FRM__CHIL

    'Generic Object
    '---------------------------------------------------------

    'Home Directory
    '---------------------------------------------------------

    'Carattere di Separazione directory (come in URL)
    '--------------------------------------------------------------------------------
    ' In Windows il carattere di separazione è sempre '\'
    ' In ASP.Net viene creato un percorso stile URL con percorso '/' (es che.aspx)
    '---------------------------------------------------------

    'Ricerca
    '---------------------------------------------------------

    ' Cerca sull'html/xml seguendo il modello di ricerca su Web (blocchi singoli e somma)
    ' Nella lista vengono mostrati tutti gli argomenti che rispettano tutte le parole indicate
    '-------------------------------------------------------------------------------------
    Public Overridable Sub cmdCerca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCerca.Click
        Dim objRow() As DataRow
        Dim strErr As String
        Dim Indice As Integer

        Dim cw() As String = Nothing
        Dim strTmpName() As String

        Dim strPaginaRicerca As String = ""

        Dim iI As Integer = 0

        Dim RetObject As Object
        Dim aParam(3) As Object

        aParam(0) = strBusVer 'VERSIONE_SISTEMA
        aParam(1) = strBusKey  'PAROLA CHIAVE

        Dim strErrWS As String = ""

        Try
            ' A blank search box returns before the cursor changes, so the current list and
            ' strCercaUrl stay as they are.
            If edTrova.Text.Trim = "" Then Exit Sub
            Cursor = Cursors.WaitCursor

            Call AutoRecents()

            'Svuoto lista
            liTrova.Items.Clear()

            'Azzero l'array
            strCercaUrl = Nothing

            ' Only the value "N" selects the local table search. Any other value sends the query
            ' to the web service.
            If cbTipo.SelectedValue = "N" Then
                ' Splitting on a single space means repeated spaces yield empty words. An empty
                ' word becomes "like '%%'", which matches every row, so it does not narrow the
                ' result.
                cw = edTrova.Text.ToLower.Trim.Split(" "c)

                ' Each word becomes its own AND-ed condition on the title or page column, escaped
                ' by NTSTraduciLikeValue. For example, "stampa fattura" with ckTitoli unchecked
                ' gives "(page like '%stampa%') AND (page like '%fattura%')".
                strPaginaRicerca = "(" & _
                                    IIf(ckTitoli.Checked, "title", "page").ToString & _
                                    " like '%" & _
                                    CLN__STD.NTSTraduciLikeValue(cw(0)) & _
                                    "%')"

                For iI = 1 To cw.Length - 1 Step 1
                    strPaginaRicerca = strPaginaRicerca & _
                                    " AND (" & _
                                    IIf(ckTitoli.Checked, "title", "page").ToString & _
                                    " like '%" & _
                                    CLN__STD.NTSTraduciLikeValue(cw(iI)) & _
                                    "%')"
                Next

                ' The table is built on first use. Later searches reuse the rows already loaded.
                If dttPage.Rows.Count = 0 Then Call CreaTable()

                ' The sort argument "title" puts the matches in alphabetical order, and the list
                ' shows them in that order.
                objRow = dttPage.Select(strPaginaRicerca, "title")

                If objRow.Length > 0 Then
                    ReDim strTmpName(objRow.Length - 1)
                    ' Each URL keeps the same index as its title in liTrova.
                    ReDim strCercaUrl(objRow.Length - 1)

                    For Indice = 0 To objRow.Length - 1

                        ' Only the displayed title goes through ReplaceText. The "name" column is
                        ' stored unchanged as the URL that matches this list position.
                        strTmpName(Indice) = ReplaceText(objRow(Indice).Item("title").ToString)
                        strCercaUrl(Indice) = objRow(Indice).Item("name").ToString

                    Next
                    'Aggiungo campi alla lista
                    liTrova.Items.AddRange(strTmpName)
                End If

            Else

                ' The third parameter tells the service whether to match titles only ("S") or full
                ' pages ("N"). Unlike the local mode, the query text is trimmed but not lowercased
                ' or split.
                aParam(2) = IIf(ckTitoli.Checked, "S", "N").ToString
                aParam(3) = edTrova.Text.Trim

                ' strErrWS receives error detail, which is appended to the message when the call
                ' returns Nothing.
                RetObject = CallWebService(strMainDir + "?WSDL", "BusHelpWs", "BusHelpWs", "Trova", aParam, strErrWS)

                ' Exit Sub inside the Try still runs the Finally block, so the cursor is restored.
                ' The "no results" message is skipped in this case.
                If RetObject Is Nothing Then
                    ' The error message appears only while bHelpOnlineExist is True. Because the
                    ' flag is cleared just below, later failures exit without a message until
                    ' GetMenu answers again.
                    If bHelpOnlineExist Then
                        oApp.MsgBoxErr(oApp.Tr(Me, 129640272705576172, "Guida online non disponibile! Non è stato possibile raggiungere il WebService." & strErrWS))
                    End If

                    bHelpOnlineExist = False

                    Exit Sub
                Else
                    ' An empty or blank response leaves the list empty and falls through to the
                    ' "no results" message.
                    If Not RetObject.ToString.Trim = "" Then

                        cw = RetObject.ToString.Split("|"c)

                        If cw.Length > 0 Then

                            ReDim strTmpName(cw.Length - 1)
                            ' As in the local search, index i holds the URL of list item i.
                            ReDim strCercaUrl(cw.Length - 1)

                            For Indice = 0 To cw.Length - 1
                                ' ReplaceText runs on the whole entry before it is split at "§".
                                ' For an entry "Fatture §html/f.htm", the title is "Fatture" after
                                ' TrimEnd and the URL is "html/f.htm". An entry without "§" throws
                                ' at index 1, and GestError handles the exception.
                                strTmpName(Indice) = ReplaceText(cw(Indice)).Split("§"c)(0).TrimEnd()
                                strCercaUrl(Indice) = ReplaceText(cw(Indice)).Split("§"c)(1)
                            Next

                            liTrova.Items.AddRange(strTmpName)
                        End If
                    End If
                End If
            End If

            ' This check covers both search modes. It runs after the list was cleared at the
            ' start, so it reflects only the current search.
            If liTrova.Items.Count = 0 Then
                oApp.MsgBoxInfo(oApp.Tr(Me, 129640330987480469, "La ricerca non ha prodotto nessun risultato."))
            End If

        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ' Apre la pagina web iniziale
    '---------------------------------------------------------
    Public Overridable Sub cmdHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHome.Click
        Dim strStartPage As String
        Dim strErr As String
        Const strNameFile As String = "business.htm"
        Try

            ' strMainDir must already end with a separator. With strMainDir "C:\Help\" and strSep
            ' "\", the result is "C:\Help\html\business.htm". The same strMainDir serves as the
            ' web service address in the search handler, which is why strSep is used here rather
            ' than a fixed backslash.
            strStartPage = strMainDir & _
                           "html" & _
                           strSep & _
                           strNameFile

            GoPage(strStartPage)

            ' Collapsing the tree after navigating home keeps the index from staying expanded on
            ' the previous topic.
            trContenuto.CollapseAll()

        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Torna indietro nell'esplora risorse interno
    '---------------------------------------------------------
    Public Overridable Sub cmdPrec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrec.Click
        Dim strErr As String
        Try
            WebBrows.GoBack()
        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Torna avanti nell'esplora risorse interno
    '---------------------------------------------------------
    Public Overridable Sub cmdSuc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSuc.Click
        Dim strErr As String
        Try
            WebBrows.GoForward()
        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Stampa pagina html
    '-----------------------------------------------------------------
    Public Overridable Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim strErr As String
        Try

            WebBrows.ShowPrintDialog()

        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Stampa argomento
    '-----------------------------------------------------------------
    Public Overridable Sub cmdPrintArgomento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrintArgomento.Click
        Dim frmStampa As FRM__PRIN
        Dim objError As Exception
        Dim strErr As String

        Try
            ' The print form opens only when CreaStampa returns True for the selected tree node.
            ' Otherwise nothing is shown and no error is raised.
            If CreaStampa(Me.trContenuto.SelectedNode) Then
                frmStampa = CType(Me.NTSNewFormModal("FRM__PRIN"), FRM__PRIN)
                ' The print form gets a new, empty CLE__CLDP, so it receives no parameters from
                ' this window.
                frmStampa.Init(oMenu, New CLE__CLDP, DittaCorrente)
                frmStampa.ShowDialog()
            End If

        Catch objError
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Visualizzare o nascondere l'indice
    '-----------------------------------------------------------------
    Public Overridable Sub cmdShowHideSummary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShowHideSummary.Click
        Dim strErr As String
        Try
            ' Showing the panel goes through GctlSetVisEnab, while hiding it sets Visible
            ' directly.
            If Not pnLeft.Visible Then
                GctlSetVisEnab(pnLeft, True)
            Else
                pnLeft.Visible = False
            End If

        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Visualizzare o nascondere gli appunti
    '-----------------------------------------------------------------
    Public Overridable Sub cmdAppunti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAppunti.Click
        Dim strErr As String
        Try

            ' Same toggle as the index panel, applied to the notes panel on the right.
            If Not pnRight.Visible Then
                GctlSetVisEnab(pnRight, True)
            Else
                pnRight.Visible = False
            End If

        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub


    ' Visualizzo pagina di ricerca
    '---------------------------------------------------------
    Public Overridable Sub cmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim strErr As String
        Try

            'Visualizzo pagina di ricerca
            Me.tsHelp.SelectedTabPage = Me.TabPage2

            ' Focus moves to the search box so the user can type at once after the search tab
            ' opens.
            edTrova.Focus()

        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Comprimi argomento albero
    '-----------------------------------------------------------------
    Public Overridable Sub cmdComprimi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdComprimi.Click
        Dim strErr As String
        Try
            trContenuto.CollapseAll()
        Catch objError As Exception
            strErr = CLN__STD.GestError(objError, Me)
        End Try
    End Sub

    ' Visualizzo form per recupera html
    '-----------------------------------------------------------------
    Public Overridable Sub cmdRecuperaHTML_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRecuperaHTML.Click
        Dim frmHtmlRepair As FRM__HREC
        Dim objCldp As CLE__CLDP
        Dim fileCopy As System.IO.FileInfo
        Dim objError As Exception
        Dim strErr As String

        Try

            'Istanzio il form di recupero html
            frmHtmlRepair = CType(NTSNewFormModal("FRM__HREC"), FRM__HREC)

            'Inizializzo variabili globali
            objCldp = New CLE__CLDP
            ' bPar1 starts False, so closing the dialog without confirming counts as a cancel.
            ' strPar1 gives the dialog the path of the page currently shown.
            objCldp.bPar1 = False
            objCldp.strPar1 = strLastPage

            ' After ShowDialog returns, the code reads bPar1 for the user's choice and strPar2 for
            ' the path of the recovered file.
            frmHtmlRepair.Init(oMenu, objCldp, DittaCorrente)
            frmHtmlRepair.ShowDialog()

            ' ...è stato effettuato il backup ...
            If objCldp.bPar1 Then

                ' The backup runs before the copy below, so the current page content is saved
                ' before it is overwritten.
                BackupHTML()

                fileCopy = New System.IO.FileInfo(objCldp.strPar2)

                ' The copy must come before the delete, because deleting first would lose the
                ' recovered file. Passing True to CopyTo lets it replace the existing strLastPage.
                fileCopy.CopyTo(strLastPage, True)
                fileCopy.Delete()

                'Aggiorno browser
                WebBrows.Refresh()

            Else
                ' ... annullata la scelta del backup

                If System.IO.File.Exists(objCldp.strPar2) Then
                    ' On cancel, the recovered file is removed if it exists, so no temporary copy
                    ' is left behind.
                    System.IO.File.Delete(objCldp.strPar2)
                End If

            End If

        Catch objError
            strErr = CLN__STD.GestError(objError, Me)

        End Try

    End Sub

    ' Salve pagina html modificata
    '-----------------------------------------------------------------
    Public Overridable Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' This handler has no Try block of its own, so any exception from SalvaHTML reaches the
        ' event caller instead of GestError.
        SalvaHTML()

    End Sub
End Class
