' Provides the help form's actions for its PDF list, an extra user-defined URL tab, inserting a
' picked snippet into the HTML editor, and starting an external editor. Changes to the PDF list go
' through dttFilePDF, then SaveFilePDF, then CaricaPDF, which reloads trPDF, so nodes are found
' again by name afterwards. bNavigateAdd is shared by the tab-change and URL-removal handlers, so
' the extra browser loads its page only once until the URL is removed. Every handler catches its
' exceptions and passes them to CLN__STD.GestError without rethrowing.
Imports mshtml

Partial Public Class FRM__HELP
    Inherits FRM__CHIL

    ''' <summary>
    ''' A tree node's Name holds the PDF path. It is used as the "percorso" filter value and as the
    ''' navigation target, but the tree search compares it case-insensitively while Select matches
    ''' the SQL value as given.
    ''' </summary>
    Public Overridable Sub cmdRimuoviPDF_Click(sender As System.Object, e As System.EventArgs) Handles cmdRimuoviPDF.Click
        Dim strPercorso As String
        Dim nodoPrecedente As System.Windows.Forms.TreeNode = Nothing
        Dim nodo As System.Windows.Forms.TreeNode
        Dim dtrHLP() As DataRow

        Try
            If trPDF.SelectedNode Is Nothing = False Then
                strPercorso = trPDF.SelectedNode.Name

                ' Leaves nodoPrecedente on the node just before the selected one, or Nothing when
                ' the selected node is first, so that a neighbour can be reselected after removal.
                For Each nodo In trPDF.Nodes
                    If nodo.Name.ToUpper = strPercorso.ToUpper Then
                        Exit For
                    End If
                    nodoPrecedente = nodo
                Next

                ' All matching rows are deleted, duplicates included, and AcceptChanges commits
                ' the deletions so those rows are gone from the table before it is saved.
                dtrHLP = dttFilePDF.Select("percorso=" & CLN__STD.CStrSQL(trPDF.SelectedNode.Name))
                For i As Integer = 0 To dtrHLP.Length - 1
                    dtrHLP(i).Delete()
                Next
                dttFilePDF.AcceptChanges()


                ' After the save and reload, the neighbour is looked up again by name among the
                ' reloaded nodes rather than being reused directly.
                SaveFilePDF()
                CaricaPDF()

                ' Example: with A, B, C and B removed, A is reselected. If A is removed, the new
                ' first node, B, is selected. If the only node is removed, the tree is empty and
                ' the form falls back to cmdHome_Click.
                If nodoPrecedente Is Nothing = False Then
                    For Each nodo In trPDF.Nodes
                        If nodo.Name.ToUpper = nodoPrecedente.Name.ToUpper Then
                            trPDF.SelectedNode = nodo
                            WebBrows.Navigate(nodoPrecedente.Name)
                            ' The content tree's selection is cleared because the browser now
                            ' shows a PDF, not a content page.
                            trContenuto.SelectedNode = Nothing
                            Exit For
                        End If
                    Next
                Else
                    If trPDF.Nodes.Count > 0 Then
                        trPDF.SelectedNode = trPDF.Nodes(0)
                        WebBrows.Navigate(trPDF.SelectedNode.Name)
                        trContenuto.SelectedNode = Nothing
                    Else
                        cmdHome_Click(cmdHome, Nothing)
                    End If
                End If
            End If
        Catch ex As Exception
            Dim strOut As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Only existing files whose extension is .PDF in any case are inserted. Folders and other
    ''' files are skipped. For example, dropping a.pdf, b.txt and c.PDF inserts a and c, and c's
    ''' path is passed on.
    ''' </summary>
    Public Overridable Sub pnContenutoDown_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles pnContenutoDown.DragDrop
        Dim sFiles() As String
        Dim fninfo As System.IO.FileInfo
        Dim strPercorso As String

        Try
            strPercorso = ""

            sFiles = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For j As Integer = 0 To sFiles.Length - 1
                If System.IO.File.Exists(sFiles(j)) Then
                    fninfo = New System.IO.FileInfo(sFiles(j))
                    If fninfo.Extension.ToUpper = ".PDF" Then
                        InserisciFilePDF(fninfo.FullName)
                        strPercorso = fninfo.FullName
                    End If
                End If
            Next j

            ' The list is saved and reloaded once for the whole drop, and only when at least one
            ' file qualified. The last accepted file is then handed to TreeNodePDFValidate.
            If strPercorso <> "" Then
                SaveFilePDF()
                CaricaPDF()
                TreeNodePDFValidate(strPercorso)
            End If


        Catch ex As Exception
            Dim strOut As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tsView_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tsView.SelectedPageChanged
        Dim strURL As String
        Dim strTitolo As String

        Try
            ' cmdDelURL is hidden on every page change and shown again only while TabPageView1 has
            ' a stored URL and title.
            cmdDelURL.Visible = False
            cmdDelURL.Enabled = False

            If e.Page.Name = TabPageView1.Name Then

                ' The URL is stored encoded and decoded before use. An empty value is left as is.
                strURL = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "URL", "", ".", "")
                If strURL <> "" Then CLN__STD.Decodifica(strURL)
                strTitolo = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "TITLE", "", ".", "")

                If strURL.Trim <> "" AndAlso strTitolo.Trim <> "" Then
                    GctlSetVisEnab(cmdDelURL, False)
                    GctlSetVisEnab(cmdDelURL, True)

                    ' This flag stops the page from reloading on every return to the tab.
                    ' cmdDelURL_Click resets it.
                    If bNavigateAdd = False Then
                        Try
                            WebBrowsAgg.Navigate(strURL)
                        Catch ex As Exception
                            ' If Navigate throws, the browser is refreshed instead.
                            WebBrowsAgg.Refresh()
                        End Try
                        bNavigateAdd = True
                    End If
                Else
                    ' When either setting is missing, the user is prompted. A blank URL or title
                    ' saves nothing and leaves the tab unchanged, so the next visit prompts again.
                    strURL = oApp.InputBoxNew("Inserire l'URL:", "")
                    strTitolo = oApp.InputBoxNew("Inserire il titolo:", "")
                    If strURL.Trim <> "" AndAlso strTitolo.Trim <> "" Then
                        GctlSetVisEnab(cmdDelURL, False)
                        GctlSetVisEnab(cmdDelURL, True)

                        ' The URL is encoded only for saving and decoded back so that navigation
                        ' uses the plain address.
                        CLN__STD.Codifica(strURL)
                        oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "URL", strURL, " ", "NNS", "...", "...")
                        CLN__STD.Decodifica(strURL)
                        oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "TITLE", strTitolo, " ", "NNS", "...", "...")
                        TabPageView1.Text = strTitolo
                        TabPageView1.Image = Nothing
                        Try
                            WebBrowsAgg.Navigate(strURL)
                        Catch ex As Exception
                            WebBrowsAgg.Refresh()
                        End Try
                        bNavigateAdd = True
                    End If
                End If
            Else

            End If
        Catch ex As Exception
            Dim strOut As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub

    Public Overridable Sub cmdDelURL_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelURL.Click
        Try
            ' After confirmation, the tab's default title and resource image are restored and both
            ' settings are cleared. Those empty values make the next visit to the tab prompt
            ' again.
            If oApp.MsgBoxInfoYesNo_DefNo("Rimuovere ll'URL aggiunto?") = Windows.Forms.DialogResult.Yes Then
                TabPageView1.Text = "Aggiungi URL"

                Dim iconRS As New System.ComponentModel.ComponentResourceManager(GetType(FRM__HELP))
                TabPageView1.Image = CType(iconRS.GetObject("TabPageView1.Image"), System.Drawing.Image)

                oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "URL", "", " ", "NNS", "...", "...")
                oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "TITLE", "", " ", "NNS", "...", "...")
                tsView.SelectedTabPage = TabPageView0
                bNavigateAdd = False
                cmdDelURL.Visible = False
                cmdDelURL.Enabled = False
            End If
        Catch ex As Exception
            Dim strOut As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdListaNum_Click(sender As System.Object, e As System.EventArgs) Handles cmdListaNum.Click
        Dim frm As FRM__HELO = Nothing
        Dim cldp As CLE__CLDP
        Dim txtRange As mshtml.IHTMLTxtRange
        Try

            frm = NTSNewFormModal("FRM__HELO")
            cldp = New CLE__CLDP
            ' cldp carries the dialog's result. bPar1 stays False unless the dialog sets it, in
            ' which case strPar1 holds the HTML to insert.
            cldp.bPar1 = False

            frm.Init(oMenu, cldp, DittaCorrente, Nothing)
            frm.ShowDialog()

            If cldp.bPar1 Then
                ' The snippet plus a space replaces the current selection in docHTML.
                ' collapse(False) then moves the caret to the end of the inserted text.
                txtRange = docHTML.selection.createRange
                txtRange.pasteHTML(cldp.strPar1 & " ")
                txtRange.collapse(False)
                txtRange.select()

            End If

        Catch ex As Exception
            Dim strOut As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdEditorNTS_Click(sender As System.Object, e As System.EventArgs) Handles cmdEditorNTS.Click
        Dim strPath As String

        Try

            ' The editor is started only when the executable exists at this fixed network path.
            ' Otherwise nothing happens.
            If System.IO.File.Exists("\\helpeditor.example\Utenti\redattore\guida\HelpEditor.exe") Then
                strPath = """\\helpeditor.example\Utenti\redattore\guida\HelpEditor.exe"""
                ' Each argument is wrapped in quotes so values with spaces stay whole: /vers takes
                ' strBusVer and /page takes strLastHTM.
                NTSProcessStart(strPath, """/vers=" & strBusVer & """ ""/page=" & strLastHTM & """")
            End If
        Catch ex As Exception
            Dim strOut As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
End Class
