' Keeps two per-user histories for the help form: the recent searches offered as suggestions under
' the search box, and the list of pages visited in WebBrows. Suggestions are read from business
' settings into the lsbProposta list by MostraAutoComposizione, and AutoRecents writes new ones.
' Picking one copies it into edTrova and replays Enter through FRM__HELP_KeyDown. Page history
' lives in the shared dttCronologia table. LeggiCronologia must build that table before
' InserisciCronologia, SaveCronologia or the tree view touch it. It round-trips through a single
' setting string of fixed-width records, and tsHelp_SelectedPageChanged shows it as a tree grouped
' by age.
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Web

Imports DevExpress.Utils.Paint
Imports DevExpress.Utils.Win
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Drawing

Imports SytaVan.CLN__STD
Imports SytaVan.CLN__OFF
Imports SytaVan.CLE__CLDP
Imports SytaVan.NTSDataset
Imports SytaVan.CLE__APP
Imports SytaVan.SO__FRWK

Partial Public Class FRM__HELP
    Inherits FRM__CHIL

    Public Overridable Sub edTrova_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles edTrova.Leave
        Try
            ' Focus moving from the search box into the suggestion list must not hide the list, or
            ' it could not be clicked or navigated. Leave can come before the list has focus, when
            ' the form's ActiveControl already is the list.
            If lsbProposta.Focused = False And Not ActiveControl Is lsbProposta Then lsbProposta.Visible = False
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub lsbProposta_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbProposta.Leave
        ' Once focus has left the list, for example to another control or back to edTrova, the
        ' suggestions are hidden.
        Try
            lsbProposta.Visible = False
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub lsbProposta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lsbProposta.KeyDown
        Try
            Select Case e.KeyCode
                ' Enter accepts the highlighted suggestion. The text goes into edTrova and focus
                ' returns there, and then a synthetic Enter is passed to FRM__HELP_KeyDown with a
                ' Nothing sender. This follows the same path as pressing Enter on the form.
                Case Keys.Enter
                    edTrova.Text = lsbProposta.SelectedValue.ToString
                    edTrova.Focus()
                    FRM__HELP_KeyDown(Nothing, New System.Windows.Forms.KeyEventArgs(Keys.Enter))
                    Return
                ' Backspace sends focus back to the search box so the user can keep editing the
                ' text. Moving focus there also fires lsbProposta_Leave, which hides the list.
                Case Keys.Back
                    edTrova.Focus()
            End Select
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub lsbProposta_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbProposta.DoubleClick
        ' A double-click accepts the selected suggestion in the same way as Enter in
        ' lsbProposta_KeyDown.
        Try
            edTrova.Text = lsbProposta.SelectedValue.ToString
            edTrova.Focus()
            FRM__HELP_KeyDown(Nothing, New System.Windows.Forms.KeyEventArgs(Keys.Enter))
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub MostraAutoComposizione(ByVal strTesto As String)
        ' The list is always hidden first, so it stays hidden when the search box is empty or
        ' nothing matches.
        Try
            Dim dttStorico As DataTable
            Dim ir As Integer
            lsbProposta.Visible = False
            ' The suggestion items are rebuilt from scratch each time, so no matches are kept from
            ' an earlier call.
            If edTrova.Text.Length > 0 Then
                ' refresh list of names
                lsbProposta.Items.Clear()
                dttStorico = New DataTable
                ' This loads the current user's entries under BS--HELP/RECENT for the current
                ' ditta into dttStorico. AutoRecents writes to the same section, using the
                ' lowercased user name.
                CType(CType(CType(oMenu.oCleComm, CLELBMENU).oCldComm, CLD__BASE).oLbBase, CLDLBBASE).GetSettingBusDitt(oApp.Ditta, "BS--HELP", "RECENT", oApp.User.Nome.ToLower, " ", dttStorico)
                For ir = 0 To dttStorico.Rows.Count - 1
                    ' Matching is a plain StartsWith against the lowercased search text.
                    ' AutoRecents stores its text trimmed and lowercased, so typed capitals still
                    ' match those entries.
                    If NTSCStr(dttStorico.Rows(ir)("rp_nomprop")).StartsWith(edTrova.Text.ToLower) = True Or edTrova.Text.ToLower = "" Then
                        lsbProposta.Items.Add(NTSCStr(dttStorico.Rows(ir)("rp_nomprop")))
                    End If
                Next ir
                ' The list is placed directly under the search box, 2 pixels in and overlapping
                ' its bottom border by one pixel. It stretches to the right edge of pnCerca.
                lsbProposta.Left = edTrova.Left + 2
                lsbProposta.Top = edTrova.Top + edTrova.Height - 1
                lsbProposta.Width = pnCerca.Width - lsbProposta.Left
                ' Each row is taken as 15 pixels plus 1, so the list shows at most five rows
                ' before scrolling: 5 × 15 + 1 = 76. With 3 matches the height is 3 × 15 + 1 = 46.
                If lsbProposta.Items.Count > 5 Then
                    lsbProposta.Height = 76
                Else
                    lsbProposta.Height = (lsbProposta.Items.Count * 15) + 1
                End If
                If lsbProposta.ItemCount > 0 Then lsbProposta.Visible = True
            End If
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub AutoRecents()
        ' This records the current search text so it can be offered later as a suggestion.
        Dim strRicerca As String = ""
        Dim strTime As String = ""
        Dim datNow As Date = Now
        Try
            ' The text is trimmed and lowercased here because MostraAutoComposizione compares
            ' against lowercased input.
            strRicerca = edTrova.Text.Trim.ToLower
            strTime = datNow.Year.ToString & datNow.Month.ToString & datNow.Day.ToString & datNow.Hour.ToString & datNow.Minute.ToString & datNow.Second.ToString & Format(datNow.Millisecond, "000")
            strRicerca = CStrSQL(strRicerca)
            ' CStrSQL yields a quoted literal, which is also how InserisciCronologia uses it in a
            ' Select filter. Dropping the first and last characters keeps only the escaped text
            ' inside the quotes.
            strRicerca = strRicerca.Substring(1, strRicerca.Length - 2)
            ' The lowercased user name is the third key, matching the filter used when
            ' MostraAutoComposizione reads the list back.
            oMenu.SaveSettingBus("BS--HELP", "RECENT", oApp.User.Nome.ToLower, strRicerca, strTime, " ", "...", "...", "...")
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the table is built, even if it is empty. Returns False only when an
    ''' exception is caught. In that case dttCronologia may hold the rows parsed before the failing
    ''' record.
    ''' </summary>
    Public Overridable Function LeggiCronologia() As Boolean
        Try
            Dim strCronologia As String
            Dim strRiga As String
            ' The table is rebuilt on every call, so any unsaved in-memory history is discarded.
            dttCronologia = New DataTable
            dttCronologia.TableName = "CRONOLOGIA"
            dttCronologia.Columns.Add("time", GetType(String))
            dttCronologia.Columns.Add("title", GetType(String))
            dttCronologia.Columns.Add("url", GetType(String))
            ' All page history is stored in one setting value. Records are separated by § and each
            ' has a fixed layout: a 17-character timestamp, a 50-character padded title, then the
            ' URL to the end of the record. SaveCronologia writes the same layout.
            strCronologia = oMenu.GetSettingBus("BS--HELP", "RECENT", "CRONOLOGIA", oApp.User.Nome, "", " ", "")
            If strCronologia.Trim <> "" Then
                If strCronologia.Contains("§") Then
                    Dim strDati() As String = strCronologia.Split(New Char() {"§"c})
                    Dim ir As Integer
                    For ir = 0 To strDati.Length - 1
                        strRiga = strDati(ir)
                        ' For each record, characters 0–16 become time, 17–66 become title and
                        ' everything from 67 on becomes url. A record shorter than 67 characters
                        ' makes Substring raise, and the Catch then sends the method to return
                        ' False.
                        dttCronologia.Rows.Add(strRiga.Substring(0, 17), strRiga.Substring(17, 50), strRiga.Substring(67, strRiga.Length - 67))
                    Next
                Else
                    dttCronologia.Rows.Add(strCronologia.Substring(0, 17), strCronologia.Substring(17, 50), strCronologia.Substring(67, strCronologia.Length - 67))
                End If
            End If
            Return True
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
        Return False
    End Function
    Public Overridable Sub InserisciCronologia()
        Dim datNow As Date = Now
        Dim strUrl As String = ""
        Dim strTitle As String = ""
        Dim strTime As String = ""
        Try
            ' With no loaded document there is no URL to record, so the call does nothing.
            If WebBrows.Document Is Nothing = True Then Return
            strUrl = WebBrows.Document.Url.AbsoluteUri
            ' The title is padded or cut to exactly 50 characters. This keeps it the fixed width
            ' that LeggiCronologia expects when it splits records.
            strTitle = WebBrows.Document.Title.PadRight(50).Substring(0, 50)
            ' When a page has a blank title, its URL stands in as the title, again forced to
            ' exactly 50 characters.
            If strTitle.Trim = "" Then
                If WebBrows.Document.Url.AbsoluteUri.Length > 50 Then
                    strTitle = WebBrows.Document.Url.AbsoluteUri.Substring(0, 50)
                Else
                    strTitle = WebBrows.Document.Url.AbsoluteUri.PadRight(50)
                End If
            End If
            ' Every part is zero-padded into a 17-digit yyyyMMddHHmmssfff string. Because of this,
            ' string order equals chronological order for the "time desc" sorts and the day-prefix
            ' comparisons.
            strTime = datNow.Year.ToString("0000") & datNow.Month.ToString("00") & datNow.Day.ToString("00") & datNow.Hour.ToString("00") & datNow.Minute.ToString("00") & datNow.Second.ToString("00") & datNow.Millisecond.ToString("000")
            ' Each URL is kept once. Revisiting a page only refreshes the time and title of the
            ' first matching row, so the page moves to the top of the newest-first order.
            If dttCronologia.Select("url=" & CStrSQL(strUrl)).Length > 0 Then
                dttCronologia.Select("url=" & CStrSQL(strUrl))(0).Item("time") = strTime
                dttCronologia.Select("url=" & CStrSQL(strUrl))(0).Item("title") = strTitle
            Else
                dttCronologia.Rows.Add(strTime, strTitle, strUrl)
            End If
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub SaveCronologia()
        Dim strCronologia As String = ""
        Dim myRow As DataRow
        Try
            ' Rows are written newest first, with no separator inside a record. Each record relies
            ' on the fixed widths of time and title so it can be split again.
            If dttCronologia.Rows.Count > 0 Then
                For Each myRow In dttCronologia.Select("", "time desc")
                    If strCronologia = "" Then
                        strCronologia = myRow.Item("time").ToString & myRow.Item("title").ToString & myRow.Item("url").ToString
                    Else
                        strCronologia = strCronologia & "§" & myRow.Item("time").ToString & myRow.Item("title").ToString & myRow.Item("url").ToString
                    End If
                Next
            End If
            ' The setting is written even when the table is empty. Saving after
            ' cmdCancellaCronologia_Click therefore stores an empty string, and LeggiCronologia
            ' then builds an empty table.
            oMenu.SaveSettingBus("BS--HELP", "RECENT", "CRONOLOGIA", oApp.User.Nome, strCronologia, " ", "...", "...", "...")
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub tsHelp_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tsHelp.SelectedPageChanged
        Dim n2 As TreeNode = Nothing
        Dim n1 As TreeNode = Nothing
        Dim datNowT As Date = Now
        Dim datNow As Date = Now
        Dim strOggi As String = ""
        Dim strIeri As String = ""
        Dim strUltimi7 As String = ""
        Dim strUltimi30 As String = ""
        Dim strOlder As String = ""
        Dim bOggi As Boolean = False
        Dim bIeri As Boolean = False
        Dim bUltimi7 As Boolean = False
        Dim bUltimi30 As Boolean = False
        Dim bOlder As Boolean = False
        Dim strGiorno As String = ""
        Try
            ' The tree is cleared on every call. A Nothing argument, as sent by
            ' cmdCancellaCronologia_Click, leaves it empty.
            trCronologia.Nodes.Clear()
            If e Is Nothing Then Return
            If e.Page.Name = TabPage1.Name Then
                ' Cutoff days are built as yyyyMMdd strings for today, today−1, today−2, today−8
                ' and today−30. They are later compared with the first 8 characters of each
                ' timestamp.
                strOggi = datNowT.Year.ToString("0000") & datNowT.Month.ToString("00") & datNowT.Day.ToString("00")
                datNow = datNowT.AddDays(-1)
                strIeri = datNow.Year.ToString("0000") & datNow.Month.ToString("00") & datNow.Day.ToString("00")
                datNow = datNowT.AddDays(-2)
                strUltimi7 = datNow.Year.ToString("0000") & datNow.Month.ToString("00") & datNow.Day.ToString("00")
                datNow = datNowT.AddDays(-8)
                strUltimi30 = datNow.Year.ToString("0000") & datNow.Month.ToString("00") & datNow.Day.ToString("00")
                datNow = datNowT.AddDays(-30)
                strOlder = datNow.Year.ToString("0000") & datNow.Month.ToString("00") & datNow.Day.ToString("00")
                If dttCronologia.Rows.Count > 0 Then
                    ' Rows are visited newest first, so the buckets are met in the order Oggi,
                    ' Ieri, Ultimi 7 giorni, Ultimi 30 giorni, Meno recente. Each bucket's folder
                    ' node is created once, on its first row, and n1 stays pointed at it while
                    ' that bucket's rows follow.
                    For Each myRow As DataRow In dttCronologia.Select("", "time desc")
                        ' A day equal to or later than today goes into Oggi. Fixed-width digit
                        ' strings compare correctly as text.
                        If strOggi <= myRow.Item("time").ToString.Substring(0, 8) Then
                            If bOggi = False Then
                                n1 = New TreeNode
                                ' Folders use image 1 and Tag "dir", while pages use image 0 and
                                ' Tag "page". Each page node's Name carries its URL.
                                n1.ImageIndex = 1
                                n1.SelectedImageIndex = 1
                                n1.Text = "Oggi"
                                n1.Tag = "dir"
                                n1.Name = "Oggi"
                                trCronologia.Nodes.Add(n1)
                                bOggi = True
                            End If
                            n2 = New TreeNode
                            n2.ImageIndex = 0
                            n2.SelectedImageIndex = 0
                            ' Today's entries show only HH:mm and the trimmed title, since the
                            ' date is implied by the folder.
                            n2.Text = myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                            n2.Tag = "page"
                            n2.Name = myRow.Item("url").ToString
                            n1.Nodes.Add(n2)
                        ElseIf strIeri = myRow.Item("time").ToString.Substring(0, 8) Then
                            If bIeri = False Then
                                n1 = New TreeNode
                                n1.ImageIndex = 1
                                n1.SelectedImageIndex = 1
                                n1.Text = "Ieri"
                                n1.Tag = "dir"
                                n1.Name = "Ieri"
                                trCronologia.Nodes.Add(n1)
                                bIeri = True
                            End If
                            n2 = New TreeNode
                            n2.ImageIndex = 0
                            n2.SelectedImageIndex = 0
                            ' strGiorno holds the last day that was shown with a full date. Only
                            ' the first entry of each day gets a dd/MM/yyyy prefix, and later
                            ' entries on the same day show just the time. The value is shared
                            ' across buckets, and the day always changes at a bucket boundary.
                            If strGiorno <> myRow.Item("time").ToString.Substring(0, 8) Then
                                n2.Text = myRow.Item("time").ToString.Substring(6, 2) & "/" & myRow.Item("time").ToString.Substring(4, 2) & "/" & myRow.Item("time").ToString.Substring(0, 4) & " " & myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                                strGiorno = myRow.Item("time").ToString.Substring(0, 8)
                            Else
                                n2.Text = myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                            End If
                            n2.Tag = "page"
                            n2.Name = myRow.Item("url").ToString
                            n1.Nodes.Add(n2)
                        ElseIf NTSCLng(strUltimi7) >= NTSCLng(myRow.Item("time").ToString.Substring(0, 8)) And NTSCLng(strUltimi30) < NTSCLng(myRow.Item("time").ToString.Substring(0, 8)) Then
                            If bUltimi7 = False Then
                                n1 = New TreeNode
                                n1.ImageIndex = 1
                                n1.SelectedImageIndex = 1
                                n1.Text = "Ultimi 7 giorni"
                                n1.Tag = "dir"
                                n1.Name = "Ultimi 7 giorni"
                                trCronologia.Nodes.Add(n1)
                                bUltimi7 = True
                            End If
                            n2 = New TreeNode
                            n2.ImageIndex = 0
                            n2.SelectedImageIndex = 0
                            If strGiorno <> myRow.Item("time").ToString.Substring(0, 8) Then
                                n2.Text = myRow.Item("time").ToString.Substring(6, 2) & "/" & myRow.Item("time").ToString.Substring(4, 2) & "/" & myRow.Item("time").ToString.Substring(0, 4) & " " & myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                                strGiorno = myRow.Item("time").ToString.Substring(0, 8)
                            Else
                                n2.Text = myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                            End If
                            n2.Tag = "page"
                            n2.Name = myRow.Item("url").ToString
                            n1.Nodes.Add(n2)
                        ElseIf NTSCLng(strUltimi30) >= NTSCLng(myRow.Item("time").ToString.Substring(0, 8)) And NTSCLng(strOlder) < NTSCLng(myRow.Item("time").ToString.Substring(0, 8)) Then
                            If bUltimi30 = False Then
                                n1 = New TreeNode
                                n1.ImageIndex = 1
                                n1.SelectedImageIndex = 1
                                n1.Text = "Ultimi 30 giorni"
                                n1.Tag = "dir"
                                n1.Name = "Ultimi 30 giorni"
                                trCronologia.Nodes.Add(n1)
                                bUltimi30 = True
                            End If
                            n2 = New TreeNode
                            n2.ImageIndex = 0
                            n2.SelectedImageIndex = 0
                            If strGiorno <> myRow.Item("time").ToString.Substring(0, 8) Then
                                n2.Text = myRow.Item("time").ToString.Substring(6, 2) & "/" & myRow.Item("time").ToString.Substring(4, 2) & "/" & myRow.Item("time").ToString.Substring(0, 4) & " " & myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                                strGiorno = myRow.Item("time").ToString.Substring(0, 8)
                            Else
                                n2.Text = myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                            End If
                            n2.Tag = "page"
                            n2.Name = myRow.Item("url").ToString
                            n1.Nodes.Add(n2)
                        Else
                            If bOlder = False Then
                                n1 = New TreeNode
                                n1.ImageIndex = 1
                                n1.SelectedImageIndex = 1
                                n1.Text = "Meno recente"
                                n1.Tag = "dir"
                                n1.Name = "Meno recente"
                                trCronologia.Nodes.Add(n1)
                                bOlder = True
                            End If
                            n2 = New TreeNode
                            n2.ImageIndex = 0
                            n2.SelectedImageIndex = 0
                            If strGiorno <> myRow.Item("time").ToString.Substring(0, 8) Then
                                n2.Text = myRow.Item("time").ToString.Substring(6, 2) & "/" & myRow.Item("time").ToString.Substring(4, 2) & "/" & myRow.Item("time").ToString.Substring(0, 4) & " " & myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                                strGiorno = myRow.Item("time").ToString.Substring(0, 8)
                            Else
                                n2.Text = myRow.Item("time").ToString.Substring(8, 2) & ":" & myRow.Item("time").ToString.Substring(10, 2) & " " & myRow.Item("title").ToString.Trim
                            End If
                            n2.Tag = "page"
                            n2.Name = myRow.Item("url").ToString
                            n1.Nodes.Add(n2)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub cmdComprimiCronologia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdComprimiCronologia.Click
        Try
            trCronologia.CollapseAll()
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
    Public Overridable Sub cmdCancellaCronologia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancellaCronologia.Click
        Try
            ' This empties only the in-memory table. The stored setting changes only when
            ' SaveCronologia writes it.
            dttCronologia.Clear()
            dttCronologia.AcceptChanges()
            ' Passing Nothing makes the handler clear the tree and return, without rebuilding from
            ' the now-empty table.
            Me.tsHelp_SelectedPageChanged(Nothing, Nothing)
        Catch ex As Exception
            Dim strMsg As String = GestError(ex, Me, "", oApp.InfoError, oApp.ErrorLogFile, True)
        End Try
    End Sub
End Class
