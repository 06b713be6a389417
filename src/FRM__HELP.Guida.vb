' Drives a help window that shows a contents tree, pages and a search index, taken either from a
' local help folder or from a remote SOAP service. Changing cbTipo resets strMainDir, hides the
' browsing controls and rebuilds the tree through Load_CaricaLocale or Load_CaricaRemoto. Only
' when that load succeeds are the controls shown again and the last page reopened through GoPage.
' Both loaders parse the same line format, so tree nesting follows the <UL> and </UL> markers.
' Remote calls go through CallWebService, which builds a proxy from the service WSDL once and then
' invokes its methods by name, while CreaTable keeps a page index cached in help.xml.
Imports System
Imports System.IO
Imports SytaVan.CLN__STD
Imports SytaVan.CLE__APP
Imports SytaVan.CLE__CLDP
Imports SytaVan.CLN__PATCH

Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports System.Security.AccessControl
Imports mshtml
Imports DevExpress.Utils

Imports System.Windows.Forms
Imports SytaVan.CLN__STD.Finestra


Imports System.Reflection
Imports System.Web.Services
Imports System.Web.Services.Description
Imports System.Xml
Imports Microsoft.VisualBasic

Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.Net



Partial Public Class FRM__HELP
   Inherits FRM__CHIL



   ''' <summary>
   ''' Value "N" selects the local help folder and any other value selects the remote service, whose
   ''' address comes from the HelpRemotoURL setting, with a built-in default used when the setting
   ''' comes back as ".".
   ''' </summary>
   Public Overridable Sub cbTipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbTipo.SelectedIndexChanged
      Try
         If cbTipo.SelectedValue = "N" Then
            strMainDir = (strHelpDirectoryLocal & "\Help\")
            strSep = "\"
         Else
            strMainDir = oMenu.GetSettingBus("OPZIONI", ".", ".", "HelpRemotoURL", ".", " ", ".")
            If strMainDir = "." Then
               strMainDir = "https://help.example/BusHelpWs/BusHelpWs.asmx"
            End If
            strSep = "/"
         End If
         ' Everything is hidden first, so if the load below exits early the form is left with no
         ' navigation controls over an empty tree.
         cmdHome.Visible = False
         cmdPrec.Visible = False
         cmdSuc.Visible = False
         cmdFind.Visible = False
         cmdPrint.Visible = False
         cmdPrintArgomento.Visible = False
         cmdShowHideSummary.Visible = False
         cmdAppunti.Visible = False
         tsAppunti.Visible = False
         tsHelp.Visible = False
         pnFill.Visible = False
         cmdEditorNTS.Visible = False
         NtsSplitter1.Visible = False
         NtsSplitter3.Visible = False
         trContenuto.Visible = False
         trContenuto.Nodes.Clear()
         ' A failed load may itself change cbTipo.SelectedValue, which raises this handler again
         ' for the other source; the outer call then leaves here without showing anything.
         If cbTipo.SelectedValue = "N" Then
            Load_CaricaLocale()

            If Not bHelpLocalExist Then
               Exit Sub
            End If
         Else
            Load_CaricaRemoto()
            If Not bHelpOnlineExist Then
               Exit Sub
            End If
         End If
         cmdHome.Visible = True
         cmdPrec.Visible = True
         cmdSuc.Visible = True
         cmdFind.Visible = True
         cmdPrint.Visible = True
         cmdPrintArgomento.Visible = True
         cmdShowHideSummary.Visible = True
         cmdAppunti.Visible = True
         tsAppunti.Visible = True
         tsHelp.Visible = True
         pnFill.Visible = True
         cmdEditorNTS.Visible = True
         NtsSplitter1.Visible = True
         NtsSplitter3.Visible = True
         trContenuto.CollapseAll()
         trContenuto.Visible = True
         ' A pending search text is run again after the reload.
         If edTrova.Text.Trim() <> "" Then
            cmdCerca_Click(Nothing, Nothing)
         End If
         ' An empty strLastHTM falls back to business.htm inside GoPage, which also maps the value
         ' to a local path or a remote page name according to the current source.
         GoPage(strLastHTM)
      Catch ex As Exception
         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
      End Try
   End Sub
   ''' <summary>
   ''' Builds trContenuto from sommario.hhc. Each &lt;LI&gt; line must be followed by two lines
   ''' whose value attributes give the caption and then the page path. A &lt;UL&gt; makes the last
   ''' node created the parent of the items that follow, and a &lt;/UL&gt; climbs back one level.
   ''' </summary>
   Public Overridable Sub Load_CaricaLocale()
      Dim sr As StreamReader = Nothing
      Try
         Me.Cursor = Cursors.WaitCursor
         Dim strLine As String = ""
         Dim nodCorr As TreeNode = Nothing
         Dim nodUltimo As TreeNode = Nothing
         ' When the contents file is missing, answering Yes hands over to the remote source
         ' through the cbTipo change handler, and answering No closes the form; in both cases
         ' bHelpLocalExist stays False.
         If Not IO.File.Exists((strMainDir & "sommario.hhc")) Then
            lbAvviso.Visible = False
            bHelpLocalExist = False
            If oApp.MsgBoxInfoYesNo_DefYes("Guida non installata in locale! Voi utilizzare la guida online?") = DialogResult.Yes Then
               cbTipo.SelectedValue = "S"
            Else
               Me.Close()
            End If
            Exit Sub
         End If
         lbAvviso.Visible = True
         sr = New StreamReader(strMainDir & "sommario.hhc", System.Text.Encoding.Default)
         Do While Not (sr.EndOfStream)
            strLine = sr.ReadLine()
            If strLine.IndexOf("<LI>") > -1 Then
               nodCorr = New TreeNode
               nodCorr.ImageIndex = 0
               nodCorr.SelectedImageIndex = 0

               strLine = sr.ReadLine()
               ' For the line <param name="Name" value="Intro">, the cut keeps value="Intro">, and
               ' Substring(7, 14 - 9) drops the seven characters of value=" and the closing "> to
               ' leave Intro.
               strLine = strLine.Substring(strLine.IndexOf("value="""))
               strLine = strLine.Substring(7, strLine.Length - 9)
               nodCorr.Text = ReplaceText(strLine)

               strLine = sr.ReadLine()
               strLine = strLine.Substring(strLine.IndexOf("value="""))
               strLine = strLine.Substring(7, strLine.Length - 9)
               nodCorr.Tag = strLine
               ' Tag keeps the relative path, such as html\intro.htm, for navigation, while Name
               ' holds only the file name, intro.htm.
               nodCorr.Name = strLine.Replace("html\", "")

               ' With no open parent the node goes to the root; otherwise it is added under the
               ' parent, which is switched to image 1 while leaves keep image 0.
               If nodUltimo Is Nothing Then
                  trContenuto.Nodes.Add(nodCorr)
               Else
                  nodUltimo.Nodes.Add(nodCorr)
                  nodUltimo.ImageIndex = 1
                  nodUltimo.SelectedImageIndex = 1
               End If
            End If
            ' The very first <UL> of the file comes before any item, so nodUltimo becomes Nothing
            ' and top-level items land at the root; a later <UL> nests the following items under
            ' the item just read.
            If strLine.IndexOf("<UL>") > -1 Then
               nodUltimo = nodCorr
            End If
            If strLine.IndexOf("</UL>") > -1 Then
               ' The parent of a top-level node is Nothing, which sends later items back to the
               ' root, and the guard stops an extra </UL> from throwing.
               If Not nodUltimo Is Nothing Then
                  nodUltimo = nodUltimo.Parent
               End If
            End If

         Loop
         sr.Close()
         lbAvviso.Visible = False
      Catch ex As Exception
         Dim sErr = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
         ' On failure only the reader is closed, and whatever part of the tree was built stays in
         ' trContenuto.
         If Not sr Is Nothing Then sr.Close()
      Finally
         Me.Cursor = Cursors.Default
      End Try
   End Sub
   ''' <summary>
   ''' Asks the service method GetMenu, with version and key as arguments, for the contents as one
   ''' string with § between lines, and builds trContenuto by the same rules as Load_CaricaLocale.
   ''' It also fills dttElencoHtml with the file name of every node, in tree order.
   ''' </summary>
   Public Overridable Sub Load_CaricaRemoto()


      Dim intCont As Integer = 0
      Dim strRisultato() As String
      Dim strHTML As String = ""
      Dim nodCorr As TreeNode = Nothing


      Dim nodUltimo As TreeNode = Nothing
      Dim objResultWs As Object
      Dim params(1) As Object
      params(0) = strBusVer
      params(1) = strBusKey

      Dim strErrWS As String = ""
      Try
         Me.Cursor = Cursors.WaitCursor
         objResultWs = CallWebService(strMainDir & "?WSDL", "BusHelpWs", "BusHelpWs", "GetMenu", params, strErrWS)

         ' Nothing covers an unreachable service, a proxy that could not be built and an *ERR*
         ' reply, and strErrWS carries the details. The form falls back to local help only if that
         ' had loaded before.
         If objResultWs Is Nothing Then
            lbAvviso.Visible = False
            oApp.MsgBoxErr(oApp.Tr(Me, 129640271083671875, "Guida online non disponibile! Non è stato possibile raggiungere il WebService." + strErrWS))
            bHelpOnlineExist = False
            If bHelpLocalExist Then
               cbTipo.SelectedValue = "N"
            End If
            Exit Sub
         End If

         bHelpOnlineExist = True
         lbAvviso.Visible = True

         strRisultato = objResultWs.ToString().Split("§"c)
         dttElencoHtml = New DataTable
         dttElencoHtml.Columns.Add("xx_html", GetType(String))
         For intCont = 0 To strRisultato.Length - 1
            strHTML = strRisultato(intCont)
            If strHTML.IndexOf("<LI>") > -1 Then
               nodCorr = New TreeNode
               nodCorr.ImageIndex = 0
               nodCorr.SelectedImageIndex = 0

               ' The loop index is moved forward by hand to consume the caption and path entries,
               ' so the For resumes after them. A reply that ends right after <LI> raises an index
               ' error, which is caught below.
               intCont = intCont + 1
               strHTML = strRisultato(intCont)
               strHTML = strHTML.Substring(strHTML.IndexOf("value="""))
               strHTML = strHTML.Substring(7, strHTML.Length - 9)
               nodCorr.Text = ReplaceText(strHTML)

               intCont = intCont + 1
               strHTML = strRisultato(intCont)
               strHTML = strHTML.Substring(strHTML.IndexOf("value="""))
               strHTML = strHTML.Substring(7, strHTML.Length - 9)
               nodCorr.Tag = strHTML
               nodCorr.Name = strHTML.Replace("html\", "")

               dttElencoHtml.Rows.Add(New Object() {nodCorr.Name})

               If nodUltimo Is Nothing Then
                  trContenuto.Nodes.Add(nodCorr)
               Else
                  nodUltimo.Nodes.Add(nodCorr)
                  nodUltimo.ImageIndex = 1
                  nodUltimo.SelectedImageIndex = 1
               End If
            End If
            If strHTML.IndexOf("<UL>") > -1 Then
               nodUltimo = nodCorr
            End If

            If strHTML.IndexOf("</UL>") > -1 Then
               If Not nodUltimo Is Nothing Then
                  nodUltimo = nodUltimo.Parent
               End If
            End If
         Next
         lbAvviso.Visible = False
      Catch ex As Exception
         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
      Finally
         Me.Cursor = Cursors.Default
      End Try

   End Sub

   ''' <summary>
   ''' Only these five lowercase grave-accent entities become characters, and any other entity stays
   ''' in the caption as written.
   ''' </summary>
   Public Overridable Function ReplaceText(ByVal strIn As String) As String

      Dim strOut As String
      strOut = strIn
      strOut = strOut.Replace("&egrave;", "è")
      strOut = strOut.Replace("&agrave;", "à")
      strOut = strOut.Replace("&ugrave;", "ù")
      strOut = strOut.Replace("&igrave;", "ì")
      strOut = strOut.Replace("&ograve;", "ò")
      Return strOut
   End Function
   ''' <summary>
   ''' Locally the page is opened from the html folder in the embedded browser. Remotely the service
   ''' method GetPage returns a path that is joined to the service base address. strLastPage records
   ''' the requested page even when the remote call fails.
   ''' </summary>
   Public Overridable Sub GoPage(ByVal strPage As String)
      Dim intPosPage As Integer = 0
      Dim objResultWs As Object
      Dim params(2) As Object
      params(0) = strBusVer
      params(1) = strBusKey
      Dim strUrl As String
      Dim strErrWS As String = ""

      Try
         Me.Cursor = Cursors.WaitCursor
         If strPage = "" Then
            strPage = "business.htm"
         End If

         If cbTipo.SelectedValue = "N" Then
            ' A path that already contains strMainDir, as trContenuto_AfterSelect passes, is used
            ' as it is, while a bare name such as intro.htm becomes strMainDir & "html\intro.htm".
            If Not strPage.Trim.ToUpper.Contains(strMainDir.Trim.ToUpper) Then
               strPage = (strMainDir & "html\" & strPage)
            End If
            NTSScriptExec("GoPage", strPage, Nothing)

            WebBrows.Navigate(strPage)

         Else
            ' Only the file name is sent to the service: html\intro.htm becomes html/intro.htm,
            ' and the loop drops everything up to each slash to leave intro.htm.
            strPage = strPage.Replace("\", "/")
            intPosPage = strPage.IndexOf("/")
            Do While intPosPage > -1
               strPage = strPage.Substring(intPosPage + 1)
               intPosPage = strPage.IndexOf("/")
            Loop
            params(2) = strPage
            objResultWs = CallWebService(strMainDir & "?WSDL", "BusHelpWs", "BusHelpWs", "GetPage", params, strErrWS)
            If Not objResultWs Is Nothing Then
               ' Removing the last 15 characters takes /BusHelpWs.asmx off the default address,
               ' leaving the base to which the returned path is appended.
               strUrl = strMainDir.Substring(0, strMainDir.Length - 15) & objResultWs.ToString()
               WebBrows.Navigate(strUrl)
            Else
               ' The message is shown only on the first failure. After that, the flag stays False
               ' until GetMenu answers again.
               If bHelpOnlineExist Then
                  oApp.MsgBoxErr(oApp.Tr(Me, 129640272349013672, "Guida online non disponibile! Non è stato possibile raggiungere il WebService." + strErrWS))
               End If
               bHelpOnlineExist = False
               If bHelpLocalExist Then
                  cbTipo.SelectedValue = "N"
               End If
            End If
         End If
         strLastPage = strPage
      Catch ex As Exception
         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
      Finally
         Me.Cursor = Cursors.Default
      End Try
   End Sub

   ''' <summary>
   ''' strCercaUrl is read by list position, so it must hold one address per liTrova item in the
   ''' same order.
   ''' </summary>
   Public Overridable Sub liTrova_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles liTrova.DoubleClick
      Try
         If liTrova.SelectedItem Is Nothing Then
            Exit Sub
         End If
         GoPage(strCercaUrl(liTrova.SelectedIndex))
      Catch ex As Exception
         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
      End Try

   End Sub
   Public Overridable Sub trContenuto_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trContenuto.AfterSelect
      Try
         ' Selections made from code report TreeViewAction.Unknown and are ignored, so only user
         ' clicks navigate.
         If e.Action = TreeViewAction.Unknown Then
            Exit Sub
         End If
         ' Joining strMainDir to the Tag lets GoPage recognise a local path and leave it as it is,
         ' while remotely the result is cut down to the file name.
         GoPage((strMainDir & trContenuto.SelectedNode.Tag.ToString()))
         trPDF.SelectedNode = Nothing
      Catch ex As Exception
         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
      End Try

   End Sub
   Public Overridable Sub trCronologia_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trCronologia.AfterSelect
      Try
         If e.Action = TreeViewAction.Unknown Then
            Exit Sub
         End If
         ' Only nodes tagged "page" navigate, using the node Name as the address. They bypass
         ' GoPage, so strLastPage does not change.
         If trCronologia.SelectedNode.Tag.ToString() = "page" Then
            WebBrows.Navigate(trCronologia.SelectedNode.Name)
         End If
      Catch ex As Exception
         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)
      End Try
   End Sub

   ''' <summary>
   ''' Builds or reuses the proxy, finds the method strNomeFunzione on it by reflection and invokes
   ''' it with params. It returns the result, or Nothing with the reason in strErrWS when the call
   ''' cannot be made or the reply is an error.
   ''' </summary>
   Private Function CallWebService(strUrl As String, strServiceName As String, strTypeName As String, _
                                 strNomeFunzione As String, params() As Object, ByRef strErrWS As String) As Object
      Dim mi As MethodInfo
      Dim result As Object = Nothing

      Try
         If InizializzaWebService(strUrl, strServiceName, strTypeName, strNomeFunzione, params, strErrWS) Then

            mi = proxyInstance.GetType.GetMethod(strNomeFunzione)
            If params IsNot Nothing AndAlso params.Length > 0 Then
               result = mi.Invoke(proxyInstance, params)
            Else
               result = mi.Invoke(proxyInstance, Nothing)
            End If
            If result IsNot Nothing Then
               ' PadRight(5) keeps Substring from throwing on replies shorter than five
               ' characters. A reply beginning *ERR* is turned into a message and Nothing is
               ' returned, so callers see the same outcome as for an unreachable service.
               If result.ToString.PadRight(5).Substring(0, 5) = "*ERR*" Then
                  strErrWS = vbCrLf & oApp.Tr(Me, 129641102092792969, _
                                 "Si è verificato un errore in esecuzione procedura nel WebService." & vbCrLf & "Errore: ") & _
                                 vbCrLf & result.ToString()
               Else
                  Return (result)
               End If

            End If
         End If

         Return Nothing

      Catch TIEx As System.Reflection.TargetInvocationException
         strErrWS = vbCrLf & TIEx.Message & _
            vbCrLf & "Unable to invoke the requested method." & _
            vbCrLf & "Ensure the service is available or the service configuration information is correct"
         Return Nothing
      End Try

   End Function

   ''' <summary>
   ''' Reads the WSDL, checks that it declares strServiceName, generates SOAP client code from it
   ''' and compiles that code in memory, then creates strTypeName from the compiled assembly. It
   ''' returns True once proxyInstance exists.
   ''' </summary>
   Private Function InizializzaWebService(ByVal strUrl As String, ByVal strServiceName As String, _
                                         ByVal strTypeName As String, strNomeFunzione As String, ByVal params() As Object, _
                                         ByRef strErrWS As String _
                                         ) As Boolean
      Try
         ' The proxy is built only while proxyInstance is Nothing. Once it exists, every later
         ' call reuses it and strUrl is no longer read.
         If proxyInstance Is Nothing Then

            ' This switch applies to the whole process, not only to this service.
            System.Net.ServicePointManager.Expect100Continue = False
            Dim xtr As XmlReader
            Try
               xtr = XmlReader.Create(strUrl)
            Catch exAltro1 As Exception
               Try
                  ' When the first address fails, strWeb is tried, and strMainDir is switched to
                  ' it so later page addresses are built from the same base.
                  xtr = XmlReader.Create(strWeb & "?WSDL")
                  strMainDir = strWeb
               Catch exAltro As Exception
                  strErrWS = vbCrLf & exAltro1.Message & vbCrLf & "URL non disponibile " & strUrl
                  Return (False)
               End Try
            End Try
            Dim sdWSDL As ServiceDescription
            sdWSDL = ServiceDescription.Read(xtr)
            xtr.Close()
            Dim srv As Service
            Dim bFlagService As Boolean
            bFlagService = False
            For Each srv In sdWSDL.Services
               If srv.Name.Equals(strServiceName) Then
                  bFlagService = True
                  Exit For
               End If
            Next
            If Not bFlagService Then
               strErrWS = vbCrLf & "Invalid Service Name."
               Return (False)
            End If

            Dim sd As New ServiceDescriptionImporter
            sd.ProtocolName = "Soap"

            sd.AddServiceDescription(sdWSDL, String.Empty, String.Empty)
            Dim ns As New CodeNamespace
            Dim ccu As New CodeCompileUnit
            ccu.Namespaces.Add(ns)

            Dim swi As ServiceDescriptionImportWarnings
            swi = sd.Import(ns, ccu)

            Dim cr As CompilerResults = Nothing, a As [Assembly] = Nothing
            ' Code is compiled only when the import reports no warnings; otherwise cr stays
            ' Nothing, no proxy is created and the function returns False.
            If swi = 0 Then
               Dim cp As New Microsoft.VisualBasic.VBCodeProvider
               Dim cprms As New CompilerParameters

               With cprms
                  .GenerateExecutable = False
                  .GenerateInMemory = True
                  .IncludeDebugInformation = False
                  .ReferencedAssemblies.Add("System.dll")
                  .ReferencedAssemblies.Add("System.Data.dll")
                  .ReferencedAssemblies.Add("System.Web.Services.dll")
                  .ReferencedAssemblies.Add("System.XML.dll")
               End With
               cr = cp.CompileAssemblyFromDom(cprms, ccu)
               cp.Dispose()
            End If

            If Not cr Is Nothing Then
               a = cr.CompiledAssembly
               ' The type name is matched without regard to case.
               If Not a Is Nothing Then proxyInstance = a.CreateInstance(strTypeName, True)
            End If
         End If

         If proxyInstance Is Nothing Then Return (False)

         Return True
      Catch ex As Exception
         ' The function then ends without a Return, so the caller receives False.
         strErrWS = vbCrLf & ex.Message
      End Try

   End Function
   ''' <summary>
   ''' Fills dttPage with one row per help page: its path, its title and its lowercased body. The
   ''' rows are reused from help.xml when that file is up to date and rebuilt from the html folder
   ''' when it is not. Returns True on success and False after any failure.
   ''' </summary>
   Public Overridable Function CreaTable() As Boolean
      Dim bResult As Boolean
      Dim sr As StreamReader = Nothing
      Dim strHTM As String = ""
      Dim strHeader As String = ""
      Dim strTitolo As String = ""
      Dim strBody As String = ""
      Dim intIni As Integer = 0
      Dim intLen As Integer = 0
      Dim bCreazione As Boolean = False
      Dim LastDate As DateTime = Date.MinValue
      Try

         dttPage.Clear()
         dttPage.TableName = "PAGINE"
         dttPage.Columns.Clear()
         dttPage.Columns.Add("name", GetType(String))
         dttPage.Columns.Add("title", GetType(String))
         dttPage.Columns.Add("page", GetType(String))

         ' The cache is stale when any .htm page was written after help.xml, and a missing cache
         ' always forces a rebuild.
         If IO.File.Exists(oApp.Dir & "\help.xml") Then
            Dim strFile As String() = Directory.GetFiles((strMainDir & "html"), "*.htm")
            For i As Integer = 0 To (strFile.Length - 1)
               strHTM = strFile(i)
               If IO.File.GetLastWriteTime(strHTM).CompareTo(IO.File.GetLastWriteTime(oApp.Dir & "\help.xml")) > 0 Then
                  bCreazione = True
                  Exit For
               End If

            Next

            If Not bCreazione Then
               dttPage.ReadXml(oApp.Dir & "\help.xml")
            End If
         Else
            bCreazione = True
         End If

         ' A rebuild also happens when help.xml was read but gave no rows.
         If bCreazione Or dttPage.Rows.Count = 0 Then
            lbAvviso.Text = "Creazione indice di ricerca in corso ..."
            lbAvviso.Visible = True
            lbAvviso.Refresh()
            Dim strFile As String() = Directory.GetFiles((strMainDir & "html"), "*.htm")

            For i As Integer = 0 To (strFile.Length - 1)
               strHTM = strFile(i)
               ' chiavescaduta.htm and section index pages, recognised by their "In questa
               ' sezione" line, are left out of the index; only indexed pages count toward
               ' LastDate.
               If Not strHTM.ToLower.Contains("chiavescaduta.htm") Then
                  If IO.File.GetLastWriteTime(strHTM).CompareTo(LastDate) > 0 Then
                     LastDate = IO.File.GetLastWriteTime(strHTM)
                  End If
                  sr = New StreamReader(strHTM, System.Text.Encoding.Default)
                  strHeader = sr.ReadToEnd()
                  sr.Close()
                  If Not (strHeader.ToLower.Contains("<p>In questa sezione (Argomenti e Moduli):</p>".ToLower) Or strHeader.ToLower.Contains("<p>In questa sezione (Guida Analitica):</p>".ToLower)) Then
                     ' Adding 7 skips the "<title>" tag itself, and the length runs up to the next
                     ' "</title>", case-insensitively.
                     intIni = strHeader.IndexOf("<title>", StringComparison.OrdinalIgnoreCase) + 7
                     intLen = strHeader.IndexOf("</title>", intIni, StringComparison.OrdinalIgnoreCase) - intIni
                     strTitolo = strHeader.Substring(intIni, intLen)

                     intIni = 0

                     intIni = strHeader.IndexOf("<body", StringComparison.OrdinalIgnoreCase)

                     ' The stored body runs from "<body" to the end of the file and is lowercased,
                     ' so the page column holds lowercase text only.
                     strBody = strHeader.Substring(intIni)

                     dttPage.Rows.Add(New Object() {strHTM, strTitolo, strBody.ToLower})

                  End If
               End If
            Next
            dttPage.WriteXml(oApp.Dir & "\help.xml")
            ' Stamping help.xml with the newest page time, not the build time, makes the next
            ' staleness check compare page against page.
            ' Nine ticks more round the stamp up where the file system keeps whole microseconds only, so
            ' it is never older than the newest page it was built from.
            IO.File.SetLastWriteTime(oApp.Dir & "\help.xml", LastDate.AddTicks(9))
            lbAvviso.Visible = False
            lbAvviso.Text = "Creazione indice in corso ..."
         End If

         dttPage.AcceptChanges()

         bResult = True

      Catch ex As Exception
         lbAvviso.Visible = False
         lbAvviso.Text = "Creazione indice in corso ..."

         ' A failed rebuild deletes help.xml, so the next call rebuilds from scratch rather than
         ' trusting a partial file.
         If IO.File.Exists(oApp.Dir & "\help.xml") Then
            IO.File.Delete(oApp.Dir & "\help.xml")
         End If

         Dim ris As String = GestError(ex, Me, , oApp.InfoError, oApp.ErrorLogFile)

      End Try

      Return bResult
   End Function
End Class
