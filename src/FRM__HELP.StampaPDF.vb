' Builds a single printable HTML page from the help topic tree and manages the list of PDF files
' offered in the help form. CreaStampa reads the root topic, walks its children through the
' recursive CreaStampaNode, and writes the combined text to a per-user file. Both methods append
' to the shared builder strStampa. The PDF side keeps its list in the dttFilePDF table:
' LeggiFilePDF fills it from a shared list and a per-user list, InserisciFilePDF adds to it,
' SaveFilePDF stores the user part, and CaricaPDF turns it into nodes of trPDF.
#Region " Imports "
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Text
Imports System.Web

Imports microsoft.mshtml

Imports SytaVan.CLN__STD
Imports SytaVan.FrameWork
Imports SytaVan.CLN__CLI
Imports SytaVan.CLN_HELP
#End Region

Partial Public Class FRM__HELP
    Inherits SytaVan.FRM__CHIL

#Region " Dati Membro "

    'variabili per la creazione della stampa

    'Gestione file PDF

#End Region

#Region "Creazione stampa"

    ''' <summary>
    ''' Returns True once the page is written. On any exception it logs and returns the Boolean
    ''' default False, and it also returns False as soon as a direct child's CreaStampaNode reports
    ''' failure.
    ''' </summary>
    Public Overridable Function CreaStampa(ByRef nodeTree As TreeNode) As Boolean

        Dim objRead As StreamReader = Nothing
        Dim objWrite As StreamWriter = Nothing
        Dim nodeT As TreeNode
        Try
            ' strStampa is reset here, so every print starts from an empty buffer that
            ' CreaStampaNode then appends to.
            strStampa = New StringBuilder
            ' The node's Tag holds a path relative to strMainDir, so a node whose Tag is Nothing
            ' throws and ends in the Catch.
            objRead = New StreamReader(strMainDir & nodeTree.Tag.ToString, System.Text.Encoding.Default)
            ' Removes the fixed banner table and the closing body/html tags from the root page, so
            ' the pages that follow can be appended inside one body.
            strStampa.Append(objRead.ReadToEnd.Replace("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.erpvendor.example""><IMG border=0 alt=""Clicca per accedere al sito di Esempio Software"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>", "").Replace("</body></html>", ""))
            objRead.Close()

            ' Only the direct children are visited here, since CreaStampaNode recurses into deeper
            ' levels itself.
            For Each nodeT In nodeTree.Nodes
                If Not CreaStampaNode(nodeT) Then
                    Return False
                End If
            Next
            ' Puts the banner back once at the very end and closes the body and html that were
            ' stripped from every page read.
            strStampa.Append("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.erpvendor.example""><IMG border=0 alt=""Clicca per accedere al sito di Esempio Software"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE></body></html>")
            'prepara il file e lo stile
            Dim infoFile As New FileInfo(oApp.Dir & "\stampa_" & oApp.User.Nome & ".htm")
            ' A read-only leftover from an earlier print would make Delete fail, so the flag is
            ' cleared first.
            If infoFile.Exists Then
                infoFile.IsReadOnly = False
                infoFile.Delete()
            End If
            ' The stylesheet copy in oApp.Dir is made writable so the overwriting CopyTo below
            ' does not fail on a read-only file.
            infoFile = New FileInfo(oApp.Dir & "\style_topic.css")
            If infoFile.Exists Then infoFile.IsReadOnly = False
            infoFile = New FileInfo(strHelpDirectoryLocal & "\Help\html\style_topic.css")
            ' Copied only when the local help folder has it, which leaves any older copy in
            ' oApp.Dir in place otherwise.
            If infoFile.Exists Then infoFile.CopyTo(oApp.Dir & "\style_topic.css", True)


            ' Append is False, so the file is always rewritten in the Default (ANSI) encoding used
            ' for reading.
            objWrite = New StreamWriter(oApp.Dir & "\stampa_" & oApp.User.Nome & ".htm", False, System.Text.Encoding.Default)
            objWrite.Write(strStampa.Replace("../images/help_", "file:///" & strHelpDirectoryLocal.Replace("\", "/") & "/Help/images/help_"))

            objWrite.Close()

            Return True
        Catch Err As Exception
            ' The reader or writer may still be Nothing, or already closed, at this point, so each
            ' Close has its own empty Try.
            Try
                objRead.Close()
            Catch ex As Exception
            End Try

            Try
                objWrite.Close()
            Catch ex As Exception

            End Try

            ' Logging is the only reaction, and the function falls through to its default result
            ' of False.
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)

        End Try
    End Function


    ''' <summary>
    ''' Appends one topic page to strStampa and then recurses into its children. It returns False
    ''' only when this node's own read or parse throws. The recursive calls' results are ignored, so
    ''' a failure below the first level does not stop the print.
    ''' </summary>
    Public Overridable Function CreaStampaNode(ByRef nodeTree As TreeNode) As Boolean
        Dim objRead As StreamReader = Nothing
        Dim strStr As String = ""
        Dim node As TreeNode
        Try
            objRead = New StreamReader(strMainDir & nodeTree.Tag.ToString, System.Text.Encoding.Default)
            ' Removes the same banner and closing tags as CreaStampa, so only the page body and
            ' content remain to be spliced in.
            strStr = objRead.ReadToEnd.Replace("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/software-retail-negozi/""><IMG border=0 src=""../images/help_home_01_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/controllo-di-gestione/""><IMG border=0 src=""../images/help_home_02_Controlla.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/crm/""><IMG border=0 src=""../images/help_home_03_Fidelizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/analisi-dati-datawarehouse/""><IMG border=0 src=""../images/help_home_04_DWH.gif""></A></TD><TD vAlign=center width=169 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/project-management/""><IMG border=0 src=""../images/help_home_05_Gestisci.gif""></A></TD><TD vAlign=center width=146 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_up.gif""></TD></TR><TR><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/logistica/""><IMG border=0 src=""../images/help_home_06_Organizza.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/customer-service/""><IMG border=0 src=""../images/help_home_07_Gestisci.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/produzione/""><IMG border=0 src=""../images/help_home_08_Pianifica.gif""></A></TD><TD vAlign=center width=168 align=middle><A href=""http://www.erpvendor.example/software-erp-medie-imprese/software-erp/archiviazione-documenti/""><IMG border=0 src=""../images/help_home_09_Archivia.gif""></A></TD><TD vAlign=center width=169 align=right><IMG border=0 src=""../images/help_home_SOLNONEX_logo_down1.gif""></TD><TD vAlign=center width=146 align=right><A href=""http://www.erpvendor.example""><IMG border=0 alt=""Clicca per accedere al sito di Esempio Software"" src=""../images/help_home_SOLNONEX_logo_down2.gif""></A></TD></TR><TR><TD width=987 colSpan=6><IMG border=0 src=""../images/help_home_Line.gif""></TD></TR></TABLE>", "").Replace("</body></html>", "")
            objRead.Close()


            ' Section index pages that contain one of these two introductory paragraphs add no
            ' text. Their children are still processed below.
            If strStr.Contains("<p>In questa sezione (Argomenti e Moduli)") Or strStr.Contains("<p>In questa sezione (Guida Analitica)") Then
            Else
                ' When the page has the coloured title font, it opens a new table row with a blue
                ' cell and copies the text from the title onward. Everything before the title in
                ' the page is dropped.
                If strStr.IndexOf("<FONT class=title color=white size=6>") > -1 Then
                    strStampa.Append("<TABLE border=0 cellSpacing=0 cellPadding=0><TR><TD bgColor=#009ee2 height=53 vAlign=center width=987 colSpan=4 align=left><p>" & strStr.Substring(strStr.IndexOf("<FONT class=title color=white size=6>")))
                Else
                    ' Otherwise it keeps what follows the first ">" after "<BODY", found
                    ' case-insensitively through ToUpper. A page without "<BODY" makes the search
                    ' start at -1, which throws and lands in the Catch, so this node returns
                    ' False.
                    strStampa.Append(strStr.Substring((strStr.IndexOf(">", strStr.ToUpper.IndexOf("<BODY")) + 1)))
                End If
            End If

            ' Children are visited in tree order, which gives depth-first, pre-order output: each
            ' parent's text comes before its descendants' text.
            If nodeTree.GetNodeCount(False) > 0 Then
                For Each node In nodeTree.Nodes
                    CreaStampaNode(node)
                Next
            End If
            Return True
        Catch Err As Exception
            Try
                objRead.Close()
            Catch ex As Exception
            End Try

            ' The logged context includes the full path of the page that failed, and the function
            ' returns False.
            Dim strMsgErr As String = GestError(Err, Me, strMainDir & nodeTree.Tag.ToString, oApp.InfoError, oApp.ErrorLogFile, True)


        End Try
    End Function

    ''' <summary>
    ''' The selected node's Name holds the full PDF path set by CaricaPDF. Exceptions, including the
    ''' one raised when nothing is selected, are swallowed without a message.
    ''' </summary>
    Public Overridable Sub cmdOpenPdf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOpenPdf.Click
        Try
            If File.Exists(trPDF.SelectedNode.Name) Then
                NTSProcessStart(trPDF.SelectedNode.Name, "")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick a PDF and add it to their list. It then persists the list, rebuilds the
    ''' tree and selects the new entry.
    ''' </summary>
    Public Overridable Sub cmdSfogliaPdf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSfogliaPdf.Click
        Dim dlgPdf As New NTSOpenFileDialog
        Dim dirPdf As String = ""
        Try
            dlgPdf.Filter = "PDF|*.pdf"

            ' Reads the last folder the user browsed, falling back to oApp.NetDir when no setting
            ' exists.
            dirPdf = oMenu.GetSettingBus("BS--HELP", "RECENT", "USER", "PDFDir", oApp.NetDir, ".", oApp.NetDir)

            ' A remembered folder that no longer exists is replaced by oApp.NetDir so the dialog
            ' still opens somewhere valid.
            If Directory.Exists(dirPdf) Then
                dlgPdf.InitialDirectory = dirPdf
            Else
                dlgPdf.InitialDirectory = oApp.NetDir
            End If

            dlgPdf.oMenu = oMenu
            If dlgPdf.ShowDialog = DialogResult.OK Then
                If Not File.Exists(dlgPdf.FileName) Then Exit Sub
                Dim fiPdf As New FileInfo(dlgPdf.FileName)
                ' The extension check is case-insensitive because of ToUpper, so "x.Pdf" is
                ' accepted.
                If fiPdf.Extension.ToUpper = ".PDF" Then
                    ' Stores the chosen folder so the next browse opens there.
                    oMenu.SaveSettingBus("BS--HELP", "RECENT", "USER", "PDFDir", fiPdf.DirectoryName, " ", "NNS", "...", "...")
                    ' The order matters. The row must be in the table before SaveFilePDF stores
                    ' it, and CaricaPDF must build the nodes before TreeNodePDFValidate can find
                    ' and select the new one.
                    InserisciFilePDF(fiPdf.FullName)
                    SaveFilePDF()
                    CaricaPDF()
                    TreeNodePDFValidate(fiPdf.FullName)
                End If
            End If
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub

#End Region

#Region "Gestione PDF"

    ''' <summary>
    ''' Rebuilds dttFilePDF from scratch, with shared files first and then the current user's files.
    ''' Paths whose file no longer exists are skipped. It returns True, or False after logging an
    ''' error.
    ''' </summary>
    Public Overridable Function LeggiFilePDF() As Boolean
        Dim strRet As String = ""
        Dim singleFile As String
        Try
            dttFilePDF = New DataTable
            dttFilePDF.TableName = "FilePDF"
            dttFilePDF.Columns.Add("percorso", GetType(String))
            dttFilePDF.Columns.Add("NomePDF", GetType(String))
            'prima legge i file condivisi
            strRet = oMenu.GetSettingBus("BS--HELP", "OPZIONI", ".", "ElencoFilePDFCondivisi", "", " ", "")
            If strRet.Trim <> "" Then
                If strRet.Contains("§") Then
                    For Each singleFile In strRet.Split("§"c)
                        If File.Exists(singleFile) Then
                            ' A path repeated in the shared list is added only once.
                            If dttFilePDF.Select("percorso=" & CStrSQL(singleFile)).Length <= 0 Then
                                Dim fiPdf As New FileInfo(singleFile)
                                dttFilePDF.Rows.Add(singleFile, fiPdf.Name)
                            End If
                        End If
                    Next
                Else
                    If File.Exists(strRet) Then
                        If dttFilePDF.Select("percorso=" & CStrSQL(strRet)).Length <= 0 Then
                            Dim fiPdf As New FileInfo(strRet)
                            dttFilePDF.Rows.Add(strRet, fiPdf.Name)
                        End If
                    End If
                End If
            End If

            'poi legge quello dell'utente 
            strRet = oMenu.GetSettingBus("BS--HELP", "RECENT", "FilePDF", oApp.User.Nome, "", " ", "")
            If strRet.Trim <> "" Then
                If strRet.Contains("§") Then
                    For Each singleFile In strRet.Split("§"c)
                        ' Unlike the shared pass, user paths are not checked against rows already
                        ' present, so a path found in both lists appears twice.
                        If File.Exists(singleFile) Then
                            Dim fiPdf As New FileInfo(singleFile)
                            dttFilePDF.Rows.Add(singleFile, fiPdf.Name)
                        End If
                    Next
                Else
                    If File.Exists(strRet) Then
                        Dim fiPdf As New FileInfo(strRet)
                        dttFilePDF.Rows.Add(strRet, fiPdf.Name)
                    End If
                End If
            End If


            Return True
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Function

    ''' <summary>
    ''' Adds one path to dttFilePDF, only if it is not listed yet and the file exists. A duplicate
    ''' or a missing file leaves the table unchanged.
    ''' </summary>
    Public Overridable Sub InserisciFilePDF(ByVal strPDF As String)
        Try
            ' Paths are matched through a DataTable filter, with CStrSQL used to quote the value
            ' for the expression.
            If dttFilePDF.Select("percorso=" & CStrSQL(strPDF)).Length > 0 Then Exit Sub
            If File.Exists(strPDF) Then
                Dim fiPdf As New FileInfo(strPDF)
                If dttFilePDF.Select("percorso=" & CStrSQL(strPDF)).Length = 0 Then
                    dttFilePDF.Rows.Add(strPDF, fiPdf.Name)
                End If
            End If
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try

    End Sub

    ''' <summary>
    ''' Writes back only the user part of dttFilePDF. Paths that are also in the shared list are
    ''' left out, so shared files are not duplicated in the user setting.
    ''' </summary>
    Public Overridable Sub SaveFilePDF()
        Dim dttCondivisi As DataTable
        Dim singlefile As String
        Dim strUtente As String = ""
        Dim strCondivisi As String = ""

        Try
            dttCondivisi = New DataTable
            dttCondivisi.Columns.Add("percorso", GetType(String))
            ' The shared list is reloaded here rather than taken from dttFilePDF, so the exclusion
            ' follows the setting's current value.
            strCondivisi = oMenu.GetSettingBus("BS--HELP", "OPZIONI", ".", "ElencoFilePDFCondivisi", "", " ", "")
            If strCondivisi.Trim <> "" Then
                If strCondivisi.Contains("§") Then
                    For Each singlefile In strCondivisi.Split("§"c)
                        dttCondivisi.Rows.Add(singlefile)
                    Next
                Else
                    dttCondivisi.Rows.Add(strCondivisi)
                End If
            End If

            If dttFilePDF.Rows.Count > 0 Then
                For Each drw As DataRow In dttFilePDF.Rows
                    With drw
                        'se sta già nella lista condivisa, non lo salva tra gli oggetti dell'utente
                        If strUtente = "" Then
                            If dttCondivisi.Select("percorso=" & CStrSQL(.Item("percorso").ToString)).Length = 0 Then strUtente = .Item("percorso").ToString
                        Else
                            If dttCondivisi.Select("percorso=" & CStrSQL(.Item("percorso").ToString)).Length = 0 Then strUtente &= "§" & .Item("percorso").ToString
                        End If
                    End With

                Next
            End If
            ' With no user rows, an empty string is saved, which clears the user's stored list.
            oMenu.SaveSettingBus("BS--HELP", "RECENT", "FilePDF", oApp.User.Nome, strUtente, " ", "...", "...", "...")
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Selects the trPDF node whose Name matches the path, ignoring case, and shows that PDF in the
    ''' browser. It returns True if found or already selected, and False for an empty tree, no
    ''' match, or an error.
    ''' </summary>
    Public Function TreeNodePDFValidate(ByRef strPDF As String) As Boolean
        Try
            If trPDF.Nodes.Count > 0 Then
                If trPDF.SelectedNode Is Nothing Then
                    Dim nodo As TreeNode
                    For Each nodo In trPDF.Nodes
                        If nodo.Name.ToUpper = strPDF.ToUpper Then
                            ' Setting SelectedNode from code raises AfterSelect with
                            ' TreeViewAction.Unknown, which trPDF_AfterSelect ignores. That is why
                            ' navigation is done here explicitly.
                            trPDF.SelectedNode = nodo
                            WebBrows.Navigate(trPDF.SelectedNode.Name)
                            ' Clearing the content tree's selection leaves only the PDF selected
                            ' while the browser shows it.
                            trContenuto.SelectedNode = Nothing
                            Return True
                        End If
                    Next
                Else
                    ' When the wanted node is already selected, it returns without navigating
                    ' again.
                    If trPDF.SelectedNode.Name.ToUpper = strPDF.ToUpper Then Return True
                    Dim nodo As TreeNode
                    For Each nodo In trPDF.Nodes
                        If nodo.Name.ToUpper = strPDF.ToUpper Then
                            trPDF.SelectedNode = nodo
                            WebBrows.Navigate(trPDF.SelectedNode.Name)
                            trContenuto.SelectedNode = Nothing
                            Return True
                        End If
                    Next
                End If
            End If
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Function

    ''' <summary>
    ''' Recreates all trPDF nodes from dttFilePDF, sorted by file name. Any previous selection is
    ''' lost because the nodes are cleared first.
    ''' </summary>
    Public Overridable Sub CaricaPDF()
        Dim nodoPDF As TreeNode = Nothing
        Dim rowPDF As DataRow
        Try
            trPDF.Nodes.Clear()

            If dttFilePDF.Rows.Count > 0 Then
                For Each rowPDF In dttFilePDF.Select("", "NomePDF asc")
                    nodoPDF = New TreeNode
                    ' The label drops the last four characters of the file name, so "Manuale.pdf"
                    ' is shown as "Manuale".
                    nodoPDF.Text = rowPDF.Item("NomePDF").ToString.Trim.Substring(0, rowPDF.Item("NomePDF").ToString.Trim.Length - 4)
                    nodoPDF.Tag = "pdf"
                    ' The full path is kept in Name. cmdOpenPdf_Click, TreeNodePDFValidate and
                    ' trPDF_AfterSelect all read it from there.
                    nodoPDF.Name = rowPDF.Item("percorso").ToString
                    trPDF.Nodes.Add(nodoPDF)
                Next
            End If
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)

        End Try
    End Sub

    ''' <summary>
    ''' Reacts only to selections made by mouse or keyboard. Programmatic selections report
    ''' TreeViewAction.Unknown and return early, leaving navigation to the caller.
    ''' </summary>
    Public Overridable Sub trPDF_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trPDF.AfterSelect
        Try
            If e.Action = TreeViewAction.Unknown Then Return
            WebBrows.Navigate(trPDF.SelectedNode.Name)
            trContenuto.SelectedNode = Nothing
        Catch Err As Exception
            Dim strMsgErr As String = GestError(Err, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub

End Class
