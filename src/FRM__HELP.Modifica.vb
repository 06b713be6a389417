' Switches the help viewer into an in-place HTML editor and provides the editing commands.
' StartEdit captures the browser's DOM document into docHTML, puts it in design mode and locks the
' side and top panels. The toolbar handlers all work through docHTML: they insert markup at the
' selection, or run execCommand for bold, italic, underline, font name and size. cmdEndEdit_Click
' optionally saves, reloads the last page and undoes every StartEdit setting. BackupHTML writes a
' timestamped copy of the current page, and external editor settings are read and stored under the
' same BS--HELP keys.
#Region " Imports "

Imports System.IO

#End Region

Partial Public Class FRM__HELP
    Inherits SytaVan.FRM__CHIL

#Region " Form Controls "

#End Region

    Public Overridable Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            ' Reloads the displayed page, which throws away in-memory edits that have not been
            ' saved.
            WebBrows.Refresh()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdEndEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEndEdit.Click
        Try
            ' Answering Yes saves first. If SalvaHTML reports failure the method returns and the
            ' form stays in edit mode, so nothing unsaved is lost by the navigation below.
            If oApp.MsgBoxInfoYesNo_DefYes("Salvare le modifiche prima di uscire dall'editor?") = DialogResult.Yes Then
                If Not Me.SalvaHTML() Then Return
            End If
            ' The steps from here reverse StartEdit one by one. A change to one side needs the
            ' matching change on the other.
            Me.GoPage(Me.strLastPage)
            pnEdit.Visible = False
            lbFindInPage.Visible = False

            WebBrows.IsWebBrowserContextMenuEnabled = False
            WebBrows.AllowNavigation = True
            docHTML.designMode = "Off"
            pnLeft.Enabled = True
            pnTop.Enabled = True
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the page text has been read, even if the dated copy could not be written,
    ''' because that failure is only logged. Only a failure before that point leaves the Boolean
    ''' default False. strTxt is ByRef, so the caller also receives the normalized text.
    ''' </summary>
    Public Overridable Function BackupHTML(Optional ByRef strTxt As String = "") As Boolean
        Dim myFile As IO.StreamWriter = Nothing
        Dim Di As DirectoryInfo = Nothing
        Dim fileEs As FileInfo = Nothing

        Try
            ' Reads the document through WebBrows.DocumentStream. The reader is closed before the
            ' text is processed further.
            Dim srDoc As New StreamReader(WebBrows.DocumentStream, System.Text.Encoding.Default)
            strTxt = srDoc.ReadToEnd
            srDoc.Close()
            ' Typographic quotes and the ellipsis become plain ASCII, and &nbsp; becomes a space.
            ' The backup is written with Encoding.Default, the system ANSI code page.
            strTxt = strTxt.Replace("‘", "'").Replace("’", "'").Replace("&nbsp;", " ").Replace("…", "...")
            ' Curly double quotes become a plain double quote. Together with the line above, this
            ' normalizes every typographic quote form before the text is written.
            strTxt = strTxt.Replace("”", """").Replace("“", """")
            Try
                ' A failure creating the base help folder is ignored, because CreateDirectory
                ' below builds the whole dated chain anyway.
                Di = New DirectoryInfo(oApp.AscDir & "\help")
                If Not Di.Exists Then Di.Create()
            Catch ex As Exception
            End Try
            Try
                fileEs = New FileInfo(Me.strLastPage)
                ' Builds zero-padded, 24-hour folders below AscDir\help for year, month, day,
                ' hour, minute and second, then adds the page's file name. A backup at 9:05:07
                ' ends in ...\09\05\07\<page name>. Two backups of the same page within one second
                ' share a path, and the second overwrites the first because the writer does not
                ' append.
                Dim strPath As String = oApp.AscDir & "\help\" & Now.Year.ToString("0000") & "\" _
                                & Now.Month.ToString("00") & "\" _
                                & Now.Day.ToString("00") & "\" _
                                & Now.Hour.ToString("00") & "\" _
                                & Now.Minute.ToString("00") & "\" _
                                & Now.Second.ToString("00") & "\" _
                                & fileEs.Name
                Directory.CreateDirectory(IO.Path.GetDirectoryName(strPath))
                myFile = New StreamWriter(strPath, False, System.Text.Encoding.Default)
                myFile.Write(strTxt)
                myFile.Close()
            Catch ex As Exception
                Try
                    ' Closes the writer if it was opened, so the file handle is released before
                    ' the error is reported. A failure while closing is ignored.
                    If myFile IsNot Nothing Then myFile.Close()
                Catch ex1 As Exception
                End Try
                Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
            End Try
            Return True
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Function

    Public Overridable Sub cmdImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImage.Click
        Dim frm As FRM__HIMG = Nothing
        Dim idp As CLE__CLDP
        Dim myRange As mshtml.IHTMLTxtRange
        Try
            ' bPar1 starts False and acts as the dialog's confirmation flag. The picture's markup
            ' comes back in strPar1.
            frm = NTSNewFormModal("FRM__HIMG")
            idp = New CLE__CLDP
            idp.bPar1 = False
            idp.strPar1 = ""
            ' The range is taken before the modal dialog opens, so the image goes where the
            ' selection was when the button was pressed.
            myRange = docHTML.selection.createRange()
            frm.Init(oMenu, idp, "", Nothing)
            frm.strHelpDirectoryLocal = Me.strHelpDirectoryLocal
            ' The image dialog receives the same browser control and the local help folder, so it
            ' works on the page being edited.
            frm.WebBrows = WebBrows
            frm.ShowDialog()
            If idp.bPar1 Then
                Try
                    myRange.pasteHTML(idp.strPar1)
                    ' collapse(False) moves the range to the end of the pasted HTML, and select
                    ' puts the caret there so typing continues after the image.
                    myRange.collapse(False)
                    myRange.select()
                    ' Saves right after the insert by running the save button's handler.
                    Me.cmdSave_Click(Nothing, Nothing)

                Catch ex As Exception
                    ' Only failures of the paste itself show this message. Errors before it go to
                    ' the general handler.
                    oApp.MsgBoxErr(oApp.Tr(Me, 129073271974620710, "Impossibile inserire un'immagine nel punto selezionato."))
                End Try
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLista.Click
        Dim frm As FRM__HELE = Nothing
        Dim idp As CLE__CLDP
        Dim myRange As mshtml.IHTMLTxtRange

        Try
            frm = NTSNewFormModal("FRM__HELE")
            idp = New CLE__CLDP
            idp.bPar1 = False
            idp.bPar2 = False
            myRange = docHTML.selection.createRange()
            frm.Init(oMenu, idp, "", Nothing)
            frm.ShowDialog()
            ' bPar1 means the dialog was confirmed, and bPar2 picks the list kind. True inserts a
            ' bulleted <ul>, False a numbered <ol>, each with one empty item. The range was
            ' captured before the dialog opened.
            If idp.bPar1 Then
                If idp.bPar2 Then
                    myRange.pasteHTML("<ul><li></li></ul>")
                    myRange.collapse(False)
                    myRange.select()
                Else
                    myRange.pasteHTML("<ol><li></li></ol>")
                    myRange.collapse(False)
                    myRange.select()
                End If
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdAcapo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAcapo.Click
        Dim myRange As mshtml.IHTMLTxtRange

        Try
            Try
                ' Inserts a <br> line break at the selection and leaves the caret after it. A
                ' paste failure shows a translated message instead of going through the error log.
                myRange = docHTML.selection.createRange()
                myRange.pasteHTML("<br>")
                myRange.collapse(False)
                myRange.select()
            Catch ex As Exception
                oApp.MsgBoxErr(oApp.Tr(Me, 129073271974620231, "Impossibile andare a capo nel punto selezionato."))
            End Try
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdInsTabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsTabe.Click
        Dim frm As FRM__HELT = Nothing
        Dim idp As CLE__CLDP
        Dim myRange As mshtml.IHTMLTxtRange
        Try
            frm = NTSNewFormModal("FRM__HELT")
            idp = New CLE__CLDP
            idp.bPar1 = False
            frm.Init(oMenu, idp, DittaCorrente, Nothing)
            frm.ShowDialog()
            ' Unlike the image and list commands, the range is taken after the dialog closes. The
            ' table markup from strPar1 therefore goes wherever the document's selection is at
            ' that moment.
            If idp.bPar1 Then
                myRange = docHTML.selection.createRange()
                myRange.pasteHTML(idp.strPar1)
                myRange.collapse(False)
                myRange.select()
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub FRM__HELP_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    End Sub

    Public Overridable Sub FRM__HELP_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop, pnTop.DragDrop, pnContenuto.DragDrop, pnCerca.DragDrop, pnEdit.DragDrop, pnLeft.DragDrop
    End Sub

    Public Overridable Sub cmdLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLink.Click
        Dim frm As FRM__HREF = Nothing
        Dim idp As CLE__CLDP
        Dim myRange As mshtml.IHTMLTxtRange
        Try
            frm = NTSNewFormModal("FRM__HREF")
            idp = New CLE__CLDP
            idp.bPar1 = False
            frm.Init(oMenu, idp, DittaCorrente, Nothing)
            ' The link dialog gets the help root folder and separator so it can build link
            ' targets. Its markup is pasted at the selection taken after it closes.
            frm.strMainDir = strMainDir
            frm.strSep = strSep
            frm.ShowDialog()
            If idp.bPar1 Then
                myRange = docHTML.selection.createRange()
                myRange.pasteHTML(idp.strPar1)
                myRange.collapse(False)
                myRange.select()
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdBookmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBookmark.Click
        Try
            ' Toggles the right panel. GctlSetVisEnab is used only when showing it, and plain
            ' Visible = False when hiding it.
            If pnRight.Visible = False Then
                GctlSetVisEnab(pnRight, True)
            Else
                pnRight.Visible = False
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub ckBold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckBold.CheckedChanged
        Try
            ' The Bold command toggles the current formatting. It only runs when the box and the
            ' document state differ, so setting the checkbox to match the caret does not flip the
            ' text. Focus then returns to the page body.
            If ckBold.Checked <> docHTML.queryCommandState("Bold") Then
                Me.docHTML.execCommand("Bold", Me.ckBold.Checked)
                WebBrows.Document.Body.Focus()
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub ckItalic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckItalic.CheckedChanged
        Try
            ' Same check-then-toggle rule as bold, for italics.
            If ckItalic.Checked <> docHTML.queryCommandState("Italic") Then
                Me.docHTML.execCommand("Italic", Me.ckItalic.Checked)
                WebBrows.Document.Body.Focus()
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub ckUnderline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckUnderline.CheckedChanged
        Try
            ' Same check-then-toggle rule as bold, for underline.
            If ckUnderline.Checked <> docHTML.queryCommandState("Underline") Then
                Me.docHTML.execCommand("Underline", Me.ckUnderline.Checked)
                WebBrows.Document.Body.Focus()
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cbFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFont.SelectedIndexChanged
        Try
            ' Returns early when no document body is loaded yet. It also returns on an empty
            ' choice or when the font already matches the caret, so syncing the combo to the
            ' document does not reapply the font.
            If docHTML.body Is Nothing Then Exit Sub
            If NTSCStr(Me.cbFont.SelectedValue).Trim = "" _
            Or Me.cbFont.SelectedValue = NTSCStr(docHTML.queryCommandValue("FontName")) Then
                Exit Sub
            End If
            ' With no selection, a space is sent to the focused body, the font is applied and a
            ' backspace then removes the space. With a selection, the font is applied to it
            ' directly.
            If Me.docHTML.selection.type = "None" Then
                WebBrows.Document.Body.Focus()
                NTSSendKeys.Send(0, " ")
                Me.docHTML.execCommand("FontName", False, Me.cbFont.SelectedValue)
                NTSSendKeys.Send(0, "{BS}")
            Else
                WebBrows.Document.Body.Focus()
                Me.docHTML.execCommand("FontName", False, Me.cbFont.SelectedValue)
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cbFont_DrawItem(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.ListBoxDrawItemEventArgs) Handles cbFont.DrawItem
        Try
            ' Draws each font name in its own typeface at 9 points. Some fonts cannot be built in
            ' the regular style and the Font constructor throws, so bold and then italic are
            ' tried. e.Handled stops the default drawing.
            If e.Item.ToString.Trim = "" Then Exit Sub
            e.Appearance.DrawBackground(e.Cache, e.Bounds)
            Try
                Using fnt As New Font(e.Item.ToString, 9)
                    e.Graphics.DrawString(e.Item.ToString, fnt, Brushes.Black, CType(e.Bounds, RectangleF))
                End Using
            Catch ex As Exception
                Try
                    Using fnt As New Font(e.Item.ToString, 9, FontStyle.Bold)
                        e.Graphics.DrawString(e.Item.ToString, fnt, Brushes.Black, CType(e.Bounds, RectangleF))
                    End Using
                Catch ex1 As Exception
                    Using fnt As New Font(e.Item.ToString, 9, FontStyle.Italic)
                        e.Graphics.DrawString(e.Item.ToString, fnt, Brushes.Black, CType(e.Bounds, RectangleF))
                    End Using
                End Try
            End Try
            e.Handled = True
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cbFontDim_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFontDim.SelectedIndexChanged
        Try
            ' Same guard and space/backspace sequence as the font name handler, applied to
            ' FontSize with the combo's selected value.
            If docHTML.body Is Nothing Then Exit Sub
            If NTSCStr(Me.cbFontDim.SelectedValue).Trim = "" _
            Or Me.cbFontDim.SelectedValue = NTSCStr(docHTML.queryCommandValue("FontSize")) Then
                Exit Sub
            End If
            If Me.docHTML.selection.type = "None" Then
                WebBrows.Document.Body.Focus()
                NTSSendKeys.Send(0, " ")
                Me.docHTML.execCommand("FontSize", False, Me.cbFontDim.SelectedValue)
                NTSSendKeys.Send(0, "{BS}")
            Else
                WebBrows.Document.Body.Focus()
                Me.docHTML.execCommand("FontSize", False, Me.cbFontDim.SelectedValue)
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub tmTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmTimer.Tick
    End Sub

    Public Overridable Sub StartEdit()
        Try
            ' Does nothing if editing is already active. docHTML is set here, and the editing
            ' handlers rely on it, so StartEdit must run before them.
            If pnEdit.Visible = False Then
                pnEdit.Visible = True
                lbFindInPage.Visible = False
                WebBrows.IsWebBrowserContextMenuEnabled = True
                ' Navigation is blocked while in design mode, so clicking a link cannot leave the
                ' page being edited.
                WebBrows.AllowNavigation = False
                docHTML = WebBrows.Document.DomDocument

                ' lbPage keeps the local file path, which cmdEditor_Click later opens in the
                ' external editor.
                lbPage.Text = WebBrows.Url.LocalPath
                docHTML.designMode = "On"
                pnLeft.Enabled = False
                pnTop.Enabled = False
                Try
                    ' A failure loading the options does not stop the editor from starting.
                    CaricaOpzioni()
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub CaricaOpzioni()
        Try
            ' Builds a three-column table named OPZIONI. ReadXml matches elements by table name,
            ' so renaming it would stop rows from loading. If the file is absent the table stays
            ' empty.
            dttXmlOpzio = New DataTable
            dttXmlOpzio.Columns.Add("xx_name", GetType(String))
            dttXmlOpzio.Columns.Add("xx_opzione", GetType(String))
            dttXmlOpzio.Columns.Add("xx_testo", GetType(String))
            dttXmlOpzio.TableName = "OPZIONI"
            If System.IO.File.Exists("\\srv01.example\Utenti\Rossi\guida\Script\" & "opzioni.xml") Then
                dttXmlOpzio.ReadXml("\\srv01.example\Utenti\Rossi\guida\Script\" & "opzioni.xml")
            End If
            ' Marks any loaded rows as unchanged.
            dttXmlOpzio.AcceptChanges()
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditor.Click
        Dim fi As FileInfo
        Try
            fi = New FileInfo(lbPage.Text)
            If fi.Exists Then
                ' Reads the editor program from the user's BS--HELP settings and falls back to
                ' notepad. cmdConfig_Click writes the same key.
                strEditor = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "Editor", "notepad", " ", "notepad")
                NTSProcessStart(strEditor, lbPage.Text)
            Else
                ' When the edited file does not exist on disk, the user can choose to generate the
                ' htm template from the source named in the call parameters.
                If oApp.MsgBoxInfoYesNo_DefYes("Il file attualmente in editing non esiste, vuoi provare a creare il file htm template da sorgente?") = DialogResult.Yes Then
                    Me.LeggiSorgente(oCallParams.strParam)
                End If
            End If
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

    Public Overridable Sub cmdConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfig.Click
        Try
            Dim od As NTSOpenFileDialog = New NTSOpenFileDialog
            od.Filter = "Applicazione|*.exe"
            od.InitialDirectory = oApp.Dir
            od.oMenu = oMenu
            ' Stores the chosen executable under the same BS--HELP / RECENT / USER / Editor key
            ' that cmdEditor_Click reads. Cancelling leaves the setting unchanged.
            If od.ShowDialog() = DialogResult.OK Then oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "Editor", od.FileName, " ", "NNS", "...", "...")
        Catch ex As Exception
            Dim strErr As String = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
End Class
