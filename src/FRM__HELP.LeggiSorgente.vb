' Builds an HTML help page for one form by scanning its source files. It reads the designer file
' and the code-behind file, plus two optional companion files, joins the first two into one text
' file on disk, and reads that file three times line by line. The first pass collects control
' names by type, the module constants and the AddRange lists. The second pass builds a DataTable
' of bar items with order, shortcut and image. The third pass reads captions inside
' InitializeComponent and turns them into anchored HTML, which is written to the path in
' lbPage.Text.
Imports System.IO

Partial Public Class FRM__HELP
    Inherits SytaVan.FRM__CHIL
    Public Overridable Function LeggiSorgente(ByVal strPage As String) As Boolean
        ' True only while the third pass is between the "Sub InitializeComponent(" line and the
        ' next line containing "End Sub". Captions outside that range are ignored.
        Dim bInitializeComponent As Boolean

        Dim Sorgente As String
        Dim s As StreamReader = Nothing

        ' Collects "+value" pieces, one for each module constant line found. The whole string goes
        ' to DecodStrModuli for the "Moduli richiesti" line.
        Dim slog_strMod_P As String = ""

        ' ArrComando keeps the bar item names in AddRange order, and ArrMText keeps the grid view
        ' and column names. Each element is later replaced in place by its HTML paragraph.
        Dim ArrComando() As String = Nothing
        Dim ArrMText() As String = Nothing

        Dim slog_strBarButt As String = ""
        Dim slog_strBarMenu As String = ""
        Dim slog_strBarSub As String = ""
        Dim slog_strGridCol As String = ""
        Dim slog_strGridView As String = ""

        Dim slog_strButt As String = ""
        Dim slog_strCheckB As String = ""
        Dim slog_strGrpBox As String = ""
        Dim slog_strLabel As String = ""
        Dim slog_strRadioB As String = ""

        Dim slog_strTabP As String = ""

        'NTSBarManager
        Dim slog_strIts As String = ""

        'NTSGridControl
        Dim slog_strCols As String = ""

        ' HTML for buttons, check boxes, group boxes, labels, radio buttons and tab pages, in the
        ' order their captions appear.
        Dim slog_strCtrlHtml As String

        ' These three hold the full text of the main sources and the two optional companion files.
        ' They are used only to search for the options and reports keywords.
        Dim richFunct As String = ""
        Dim richF_Delte As String = ""
        Dim richF_Event As String = ""

        Try

            Try

                ' ''Apre strPage.Designer
                Sorgente = File.ReadAllText("c:\biz2012\bn" + strPage.Substring(2, 6).Replace("--", "__") + "\bn" + strPage.Substring(2, 6).Replace("--", "__") + ".Designer.vb", System.Text.Encoding.Default)

                ' ''Aggiunge strPage
                s = New StreamReader("c:\biz2012\bn" + strPage.Substring(2, 6).Replace("--", "__") + "\bn" + strPage.Substring(2, 6).Replace("--", "__") + ".vb", System.Text.Encoding.Default)
                ' The code-behind text goes after the designer text on a new line, so both are
                ' scanned as one source.
                Sorgente += vbCrLf + s.ReadToEnd
                s.Close()
                s.Dispose()

                ' The "be" and "bd" files are optional. If reading fails, the string stays empty
                ' and only the keyword search loses that text.
                Try

                    ' ''Aggiunge datab e delta
                    richF_Delte = File.ReadAllText("c:\biz2012\be" + strPage.Substring(2, 6).Replace("--", "__") + "\be" + strPage.Substring(2, 6).Replace("--", "__") + ".vb", System.Text.Encoding.Default)

                Catch ex As Exception

                End Try

                Try

                    ' ''Aggiunge datab e delta
                    richF_Event = File.ReadAllText("c:\biz2012\bd" + strPage.Substring(2, 6).Replace("--", "__") + "\bd" + strPage.Substring(2, 6).Replace("--", "__") + ".vb", System.Text.Encoding.Default)

                Catch ex As Exception

                End Try

                ' The joined source overwrites bn.txt on every call. The writer is closed before
                ' the file is reopened for reading, so the whole text is on disk first.
                Dim ss As New StreamWriter("c:\biz2012\bn.txt", False, System.Text.Encoding.Default)
                ss.Write(Sorgente)
                ss.Close()
                ss.Dispose()

                richFunct = Sorgente

                s = New StreamReader("c:\biz2012\bn.txt", System.Text.Encoding.Default)

            Catch ex As Exception
                Return False
            End Try

            ' First pass. Each line is tested against every pattern independently, so one line can
            ' feed several lists.
            Do While Not s.EndOfStream

                Sorgente = s.ReadLine

                ' The match ignores case and covers six constant names. A line such as "...
                ' Moduli_P As Integer = 5" adds "+5".
                If Sorgente.ToLower.Contains("Moduli_P As Integer = ".ToLower) Or Sorgente.ToLower.Contains("ModuliExt_P As Integer = ".ToLower) Or Sorgente.ToLower.Contains("ModuliSup_P As Integer = ".ToLower) Or Sorgente.ToLower.Contains("ModuliSupExt_P As Integer = ".ToLower) Or Sorgente.ToLower.Contains("ModuliPtn_P As Integer = ".ToLower) Or Sorgente.ToLower.Contains("ModuliPtnExt_P As Integer = ".ToLower) Then

                    ' Split("="c)(1) takes only the text between the first and second "=", and all
                    ' spaces are removed.
                    slog_strMod_P &= "+" & Sorgente.Split("="c)(1).Replace(" ", "")

                End If

                ' Every list below pads each name with a space on both sides. That way the later
                ' Contains(" " + name + " ") tests match whole names only, never a name that is
                ' the start of a longer one. The name is the text before " = New ...", so
                ' "Me.tlbSalva = New SytaVan.NTSBarButtonItem" gives "tlbSalva".
                If Sorgente.Contains("Me.") Then
                    If Sorgente.Contains(" = New SytaVan.NTSBarButtonItem") Then
                        slog_strBarButt = slog_strBarButt + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSBarButtonItem")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSBarMenuItem") Then
                        slog_strBarMenu = slog_strBarMenu + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSBarMenuItem")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSBarSubItem") Then
                        slog_strBarSub = slog_strBarSub + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSBarSubItem")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSGridColumn") Then
                        slog_strGridCol = slog_strGridCol + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSGridColumn")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSGridView") Then
                        slog_strGridView = slog_strGridView + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSGridView")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSButton") Then
                        slog_strButt = slog_strButt + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSButton")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSCheckBox") Then
                        slog_strCheckB = slog_strCheckB + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSCheckBox")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSGroupBox") Then
                        slog_strGrpBox = slog_strGrpBox + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSGroupBox")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSLabel") Then
                        slog_strLabel = slog_strLabel + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSLabel")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSRadioButton") Then
                        slog_strRadioB = slog_strRadioB + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSRadioButton")).Replace("Me.", "").Trim + " "
                    End If

                    If Sorgente.Contains(" = New SytaVan.NTSTabPage") Then
                        slog_strTabP = slog_strTabP + " " + Sorgente.Substring(0, Sorgente.IndexOf(" = New SytaVan.NTSTabPage")).Replace("Me.", "").Trim + " "
                    End If

                End If

                ' The bar manager's item list, for example "{Me.tlbA, Me.tlbB})", becomes "tlbA
                ' tlbB" and is added to slog_strIts. This keeps the toolbar order.
                If Sorgente.Contains("New DevExpress.XtraBars.BarItem() {Me.") Then
                    slog_strIts = slog_strIts + " " + Sorgente.Substring(Sorgente.IndexOf("New DevExpress.XtraBars.BarItem() {Me.") + "New DevExpress.XtraBars.BarItem() {Me.".Length).Replace("})", "").Replace(", ", ",").Replace("Me.", "").Trim.Replace(",", " ").Trim
                End If

                ' Replace leaves the owner in front, so "Me.grvA.Columns.AddRange(New
                ' ...GridColumn() {Me.col1, Me.col2})" becomes "grvA col1 col2". Each view name
                ' therefore comes before its own columns in ArrMText.
                If Sorgente.Contains(".Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.") Then
                    slog_strCols = slog_strCols + " " + Sorgente.Replace(".Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.", ",").Replace("})", "").Replace(", ", ",").Replace("Me.", "").Trim.Replace(",", " ").Trim
                End If

            Loop

            ' The reader is closed here because bn.txt is opened again for the second pass.
            s.Close()
            s.Dispose()

            ' If the source has no item list, Split on an empty string gives one empty element, so
            ' these arrays are not Nothing.
            ArrComando = slog_strIts.Trim.Split(" "c)
            ArrMText = slog_strCols.Trim.Split(" "c)

            Try
                s = New StreamReader("c:\biz2012\bn.txt", System.Text.Encoding.Default)
            Catch ex As Exception
                Return False
            End Try

            ' All six columns are strings, and ID holds numbers as text. One row is added for each
            ' bar item, keyed by cod, which is the control name.
            Dim mdt As New DataTable
            mdt.Columns.Add("cod", System.Type.GetType("System.String"))
            mdt.Columns.Add("ID", System.Type.GetType("System.String"))
            mdt.Columns.Add("type", System.Type.GetType("System.String"))
            mdt.Columns.Add("image", System.Type.GetType("System.String"))
            mdt.Columns.Add("shortcut", System.Type.GetType("System.String"))
            mdt.Columns.Add("name", System.Type.GetType("System.String"))

            ' Each bar item starts as NTSBarButtonItem. It becomes a menu or sub item if its
            ' padded name is in that list, and the sub list is checked last.
            For Each var As String In slog_strIts.Trim.Split(" "c)

                Dim mType As String = "NTSBarButtonItem"

                If slog_strBarMenu.Contains(" " + var + " ") Then
                    mType = "NTSBarMenuItem"
                End If

                If slog_strBarSub.Contains(" " + var + " ") Then
                    mType = "NTSBarSubItem"
                End If

                ' ID "0" marks an item that no link list has placed yet.
                mdt.Rows.Add(var, "0", mType, "", "", "")

            Next

            mdt.AcceptChanges()

            ' The next free position number. It starts at 1 because 0 means not placed.
            Dim mListIndex As Integer = 1

            ' Second pass. It builds menu ordering, shortcuts and images in mdt.
            Do While Not s.EndOfStream

                Sorgente = s.ReadLine

                If Sorgente.Contains(".LinksPersistInfo.AddRange") Then

                    ' "{New ...LinkPersistInfo(Me.tlbA), New ...LinkPersistInfo(Me.tlbB, True)}"
                    ' becomes "tlbA,tlbB". Removing ", True" and ", False" keeps only the names.
                    Dim slog_strMenKey As String = Sorgente.Split("{"c)(1).Split("}"c)(0).Replace(", True", "").Replace(", False", "").Replace("New DevExpress.XtraBars.LinkPersistInfo(Me.", "").Replace(" ", "").Replace(")", "")
                    Dim slog_stCodMen As String = Sorgente.Substring(0, Sorgente.IndexOf(".LinksPersistInfo.AddRange")).Replace("Me.", "").Trim
                    Dim slog_IndexMen As Integer = 0

                    ' The owner's current ID is taken only if mdt has a row for it. Otherwise
                    ' slog_IndexMen stays 0 and nothing is shifted.
                    If mdt.Select("cod=" + CStrSQL(slog_stCodMen)).Length > 0 Then
                        slog_IndexMen = NTSCInt(mdt.Select("cod=" + CStrSQL(slog_stCodMen))(0)("ID"))
                    End If

                    Dim slog_IndexOld As Integer = 0

                    ' This pushes rows placed after the owner forward by the child count plus 5.
                    ' For example, with tlbA, tlbM, tlbC at 1, 2, 3 and mListIndex 4, tlbM's two
                    ' children move tlbC to 10. The children then get 4 and 5, and mListIndex
                    ' becomes 11.
                    For Each r As DataRow In mdt.Rows
                        If slog_IndexMen > 0 AndAlso NTSCInt(r("ID")) > slog_IndexMen AndAlso NTSCInt(r("ID")) < mListIndex Then
                            r("ID") = NTSCInt(r("ID")) + slog_strMenKey.Split(","c).Length + 5
                            slog_IndexOld = NTSCInt(r("ID"))
                        End If
                    Next

                    ' Each child name gives the next position to the first row whose cod is equal
                    ' to it. Names with no row use up no number.
                    For Each strMenKey As String In slog_strMenKey.Split(","c)
                        For Each rw As DataRow In mdt.Rows
                            If rw("cod").ToString = strMenKey Then
                                rw("ID") = mListIndex
                                mListIndex = mListIndex + 1
                                Exit For
                            End If
                        Next
                    Next

                    ' slog_IndexOld is the last shifted ID in table order. New positions continue
                    ' after it.
                    If slog_IndexOld > 0 Then
                        mListIndex = slog_IndexOld + 1
                    End If

                End If


                ' ''Shortcut
                If Sorgente.Contains(".ItemShortcut =") Then
                    ' The first row, in table order, whose cod appears anywhere in the line gets
                    ' the shortcut. "...BarShortcut((System.Windows.Forms.Keys.Control Or
                    ' System.Windows.Forms.Keys.S))" becomes "Ctrl+S".
                    For Each rw As DataRow In mdt.Rows
                        If Sorgente.Contains(rw("cod").ToString) Then
                            rw("shortcut") = Sorgente.Split("="c)(1).Replace(" Or ", "+").Replace("New DevExpress.XtraBars.BarShortcut", "").Replace(" ", "").Replace("(", "").Replace(")", "").Replace("System.Windows.Forms.Keys.", "").Replace("Control", "Ctrl")
                            Exit For
                        End If
                    Next
                End If

                ' ''immagine
                If Sorgente.Contains(".GlyphPath = (") Then
                    ' The image is the text after the first backslash, with quotes and closing
                    ' parentheses removed. For example, ("\save.gif") gives save.gif.
                    For Each rw As DataRow In mdt.Rows
                        If Sorgente.Contains(rw("cod").ToString) Then
                            rw("image") = Sorgente.Split("\"c)(1).Replace("""", "").Replace(")", "")
                            Exit For
                        End If
                    Next
                End If

            Loop

            mdt.AcceptChanges()

            s.Close()
            s.Dispose()

            bInitializeComponent = False

            Dim mCodice As String = ""
            Dim mNome As String = ""
            slog_strCtrlHtml = ""
            Dim strTitoloForm As String = ""

            Try
                s = New StreamReader("c:\biz2012\bn.txt", System.Text.Encoding.Default)
            Catch ex As Exception
                Return False
            End Try

            ' Third pass. mCodice and mNome are reset on every line, so only a caption on the
            ' current line produces output.
            Do While Not s.EndOfStream

                Sorgente = s.ReadLine

                mCodice = ""
                mNome = ""

                If Sorgente.Contains("Sub InitializeComponent(") Then
                    bInitializeComponent = True
                End If

                If bInitializeComponent Then

                    ' The "End Sub" test comes first, but the flag is checked only on the next
                    ' line, so the closing line is still looked at.
                    If Sorgente.Contains("End Sub") Then
                        bInitializeComponent = False
                    End If

                    If Sorgente.Contains("Me.") Then

                        If Sorgente.Contains(".Caption = ") Then

                            ' For example, Me.chkA.Properties.Caption = "Attivo" gives mCodice
                            ' "chkA" and mNome "Attivo". mNome is the text after the first "=",
                            ' with all double quotes removed.
                            If Sorgente.Contains(".Properties.Caption = ") Then
                                mCodice = Sorgente.Substring(0, Sorgente.IndexOf(".Properties.Caption = ")).Replace("Me.", "").Trim
                                mNome = Sorgente.Substring(Sorgente.IndexOf("=") + 1).Trim.Replace("""", "")
                            Else
                                mCodice = Sorgente.Substring(0, Sorgente.IndexOf(".Caption = ")).Replace("Me.", "").Trim
                                mNome = Sorgente.Substring(Sorgente.IndexOf("=") + 1).Trim.Replace("""", "")
                            End If

                        End If


                        ' A ".Text = " line replaces whatever a ".Caption = " match set on the
                        ' same line.
                        If Sorgente.Contains(".Text = ") Then
                            mCodice = Sorgente.Substring(0, Sorgente.IndexOf(".Text = ")).Replace("Me.", "").Trim
                            mNome = Sorgente.Substring(Sorgente.IndexOf("=") + 1).Trim.Replace("""", "")
                        End If

                        ' For the form's own "Me.Text = " line, mCodice becomes "Me". That name is
                        ' in no list, so only the title is set.
                        If Sorgente.Contains("Me.Text = ") Then
                            strTitoloForm = Sorgente.Substring(Sorgente.IndexOf("=") + 1).Trim.Replace("""", "")
                        End If

                        ' Each anchor is named after the control, so a link can point to
                        ' #controlName. Toolbar and grid entries keep their AddRange order in
                        ' ArrComando and ArrMText. All other controls are appended to
                        ' slog_strCtrlHtml in the order their captions appear in
                        ' InitializeComponent.
                        If mCodice <> "" Then

                            ' Copies the caption into every mdt row whose cod equals mCodice.
                            For Each rwF As DataRow In mdt.Rows
                                If rwF("cod").ToString = mCodice Then
                                    rwF("name") = mNome
                                End If
                            Next

                            mdt.AcceptChanges()

                            '--------------------------------

                            If slog_strBarMenu.Contains(" " + mCodice + " ") Then
                                ' Each array element equal to the code is replaced by its HTML.
                                ' After that it no longer equals the code, so a later caption line
                                ' for the same control leaves it as it is. Elements that never get
                                ' a caption stay as bare names in the page.
                                For intCont = 0 To ArrComando.Length - 1
                                    If ArrComando(intCont) = mCodice Then
                                        ArrComando(intCont) = "<ul><li><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome + "</a></b></li></ul>"
                                    End If
                                Next
                            End If

                            '--------------------------------

                            If slog_strBarButt.Contains(" " + mCodice + " ") Then
                                For intCont = 0 To ArrComando.Length - 1
                                    If ArrComando(intCont) = mCodice Then
                                        ArrComando(intCont) = "<p><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome + "</a></b></p>"
                                    End If
                                Next
                            End If

                            '--------------------------------

                            If slog_strBarSub.Contains(" " + mCodice + " ") Then
                                For intCont = 0 To ArrComando.Length - 1
                                    If ArrComando(intCont) = mCodice Then
                                        ArrComando(intCont) = "<p><b class=""nomecampo""><u><a name=""" + mCodice + """>" + mNome + "</a></u></b></p>"
                                    End If
                                Next
                            End If

                            '--------------------------------

                            If slog_strGridView.Contains(" " + mCodice + " ") Then
                                ' Grid views are underlined and in italics, so each view stands
                                ' out as a heading above the columns that follow it in ArrMText.
                                For intCont = 0 To ArrMText.Length - 1
                                    If ArrMText(intCont) = mCodice Then
                                        ArrMText(intCont) = "<p><b class=""nomecampo""><u><i><a name=""" + mCodice + """>" + mNome + "</a></i></u></b></p>"
                                    End If
                                Next
                            End If

                            '--------------------------------

                            If slog_strGridCol.Contains(" " + mCodice + " ") Then
                                For intCont = 0 To ArrMText.Length - 1
                                    If ArrMText(intCont) = mCodice Then
                                        ArrMText(intCont) = "<p><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome + "</a></b></p>"
                                    End If
                                Next
                            End If

                            '--------------------------------

                            If slog_strButt.Contains(" " + mCodice + " ") Then
                                ' Removing "&" drops the mnemonic marker, so "&Salva" shows as
                                ' "Salva". Labels and group boxes keep theirs. Each caption line
                                ' for these controls appends another paragraph.
                                slog_strCtrlHtml = slog_strCtrlHtml + "<p><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome.Replace("&", "") + "</a></b></p>"
                            End If

                            If slog_strCheckB.Contains(" " + mCodice + " ") Then
                                slog_strCtrlHtml = slog_strCtrlHtml + "<p><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome.Replace("&", "") + "</a></b></p>"
                            End If

                            If slog_strGrpBox.Contains(" " + mCodice + " ") Then
                                slog_strCtrlHtml = slog_strCtrlHtml + "<p><b class=""nomecampo""><u><a name=""" + mCodice + """>" + mNome + "</a></u></b></p>"
                            End If

                            If slog_strLabel.Contains(" " + mCodice + " ") Then
                                slog_strCtrlHtml = slog_strCtrlHtml + "<p><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome + "</a></b></p>"
                            End If

                            If slog_strRadioB.Contains(" " + mCodice + " ") Then
                                slog_strCtrlHtml = slog_strCtrlHtml + "<p><b class=""nomecampo""><a name=""" + mCodice + """>" + mNome.Replace("&", "") + "</a></b></p>"
                            End If

                            If slog_strTabP.Contains(" " + mCodice + " ") Then
                                slog_strCtrlHtml = slog_strCtrlHtml + "<p><b class=""nomecampo""><u><i><a name=""" + mCodice + """>" + mNome.Replace("&", "") + "</a></i></u></b></p>"
                            End If
                        End If
                    End If

                End If

            Loop

            s.Close()

            ' The form title must not be empty. Substring(0, 1) on an empty strTitoloForm throws, the
            ' outer Catch takes over, and the method returns False without writing a page. For
            ' example, "ANAGRAFICA CLIENTI" becomes "Anagrafica clienti".
            strTitoloForm = strTitoloForm.Substring(0, 1).ToUpper + strTitoloForm.Substring(1).ToLower

            ' The page is built in a fixed order: header, title, program name, modules, optional
            ' options and reports links, image, control paragraphs, grid entries, and the toolbar
            ' section.
            Dim strHtml As String = ""

            strHtml += "      <!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">" + vbCrLf

            strHtml += "<html>" + vbCrLf

            strHtml += "<head>" + vbCrLf

            strHtml += "  <meta http-equiv=""Content-Type"" content=""text/html; charset=iso-8859-1"">" + vbCrLf

            strHtml += "  <title>" + strTitoloForm + "</title>" + vbCrLf

            strHtml += "  <link rel=""stylesheet"" type=""text/css"" href=""style_topic.css"">" + vbCrLf

            strHtml += "</head>" + vbCrLf

            strHtml += "<BODY lang=it topMargin=3>" + vbCrLf

            strHtml += "<TABLE border=0 width=""100%"">" + vbCrLf

            strHtml += "  <TBODY>" + vbCrLf

            strHtml += "  <TR>" + vbCrLf

            strHtml += "    <TD vAlign=top align=right>" + vbCrLf

            strHtml += "      <P align=right><FONT size=2><CODE>Data ultimo aggiornamento: <A " + vbCrLf
            ' The current date in dd/MM/yyyy format sits between two named empty anchors.
            strHtml += "      name=hINIeDATlAGGp></A>" + Format(Date.Now, "dd/MM/yyyy") + "<A name=hFINeDATlAGGp></A> " + vbCrLf
            strHtml += "      </CODE></FONT></P></TD></TR>" + vbCrLf

            strHtml += "  <TR>" + vbCrLf

            strHtml += "    <TD vAlign=top align=right><A href=""http://www.softwarehouse.example""><IMG " + vbCrLf
            strHtml += "      class=calone border=0 alt="""" src=""../images/help_ntslogo.gif""></A> " + vbCrLf
            strHtml += "  </TD></TR></TBODY></TABLE>" + vbCrLf

            strHtml += "  <h4>" + strTitoloForm + "</h4>" + vbCrLf

            ' The program name is "bn" plus characters 3 to 8 of strPage, in upper case. For
            ' example, "BNMG--XX" gives "BNMG__XX.DLL".
            strHtml += "  <p><b class=""nomecampo"">Nome programma: " + ("bn" + strPage.Substring(2, 6).Replace("--", "__")).ToUpper + ".DLL</b><br>" + vbCrLf
            strHtml += "<b class=""nomecampo"">Moduli richiesti: " + DecodStrModuli(slog_strMod_P) + "</b>" + vbCrLf


            ' The search is on all three sources in upper case, and the keyword must directly
            ' follow a double quote. The anchor is the first 8 characters of strPage in upper
            ' case.
            If (richFunct + richF_Delte + richF_Event).ToUpper.Contains("""OPZIONI") Then
                strHtml += "<div class=""par"">Opzioni programma: <a href=""ampers07.htm#" + strPage.Substring(0, 8).ToUpper + """>vai alle opzioni</a></div>" + vbCrLf
            End If

            If (richFunct + richF_Delte + richF_Event).ToUpper.Contains("""REPORTS") Then
                strHtml += "<div class=""rep"">Report programma: <a href=""ampers08.htm#" + strPage.Substring(0, 8).ToUpper + """>vai ai report</a></div>" + vbCrLf
            End If

            strHtml += "  </p>" + vbCrLf

            strHtml += "  <p>...</p>" + vbCrLf

            strHtml += "  <p><img src=""../images/help_" + ("bn" + strPage.Substring(2, 6).Replace("--", "__")).ToLower + "_01.gif"" alt="""" class=""calone""></p>" + vbCrLf

            ' A line break is put after each paragraph, so each control is on its own line in the
            ' file.
            strHtml += slog_strCtrlHtml.Replace("</p>", "</p>" + vbCrLf)

            If Not ArrMText Is Nothing Then
                For intCont = 0 To ArrMText.Length - 1
                    strHtml += ArrMText(intCont) + vbCrLf
                Next
            End If


            If Not ArrComando Is Nothing Then

                strHtml += "<p><b class=""nomecampo""><u><i><a name=""toolbar"">ToolBar</a></i></u></b></p>" + vbCrLf

                For intCont = 0 To ArrComando.Length - 1
                    strHtml += ArrComando(intCont) + vbCrLf
                Next
            End If


            strHtml += "</body>" + vbCrLf

            strHtml += "</html>" + vbCrLf

            ' ''====================================================================================================================================

            Dim objWriter As StreamWriter = Nothing

            ' The page overwrites the file named in lbPage.Text and uses the system default
            ' encoding.
            objWriter = New StreamWriter(lbPage.Text, False, System.Text.Encoding.Default)
            objWriter.Write(strHtml)
            objWriter.Close()

            ' The writer is closed before this call, so the whole page is on disk first.
            WebBrows.Refresh()

            Return True

        Catch ex As Exception

            Dim strMsgErr As String
            ' Errors anywhere in the outer block, including an empty form title, go to
            ' CLN__STD.GestError. Then any open reader is closed and the method returns False.
            strMsgErr = CLN__STD.GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
            If Not s Is Nothing Then s.Close()

        End Try

        Return False

    End Function

End Class
